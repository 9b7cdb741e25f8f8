/*
 * Plain data holder of one boolean flag and one string property.
 */
namespace Miridor.Addins.OutlookV2
{
    public class responseSave
    {
        public bool existing { get; set; }
        public string document_uuid { get; set; }
    }
}
