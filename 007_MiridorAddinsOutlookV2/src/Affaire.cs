/*
 * Plain data holder of four settable string properties, with no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Affaire
    {
        public string aff_code { get; set; }
        public string aff_name { get; set; }
        public string aff_display { get; set; }
        public string key { get; set; }
    }
}
