// The namespace that offlineForm.cs uses; nothing of it is called.
namespace smacCreation
{
}
