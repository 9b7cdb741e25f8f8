/*
 * Plain data holder of five settable string properties, with no logic or validation.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Tarif
    {
        public string tar_code { get; set; }
        public string tar_name { get; set; }
        public string tar_display { get; set; }
        public string tar_type { get; set; }
        public string tar_unit { get; set; }
    }
}
