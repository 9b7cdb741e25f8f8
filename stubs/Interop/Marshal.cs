// Stand-in for the COM member of System.Runtime.InteropServices.Marshal that a C# part calls
// (ReleaseComObject on an Office object): compiled into the part, this class is used before the
// framework's (warning CS0436). The Office applications here are the stand-ins of stubs/Office, not
// COM objects, so there is no COM reference to release.
namespace System.Runtime.InteropServices
{
    internal static class Marshal
    {
        /// <summary>Releases an Office object: nothing but the garbage collector holds a stand-in.</summary>
        public static int ReleaseComObject(object o) => o == null ? throw new ArgumentException("Value cannot be null.", nameof(o)) : 0;
    }
}
