/*
 * Plain data holder of two settable string properties; no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Collabo
    {
        public string col_code { get; set; }
        public string col_name { get; set; }
    }
}
