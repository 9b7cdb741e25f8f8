/*
 * Wraps a single settable string property, url, with no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class DocumentUrl
    {
        public string url { get; set; }
    }
}
