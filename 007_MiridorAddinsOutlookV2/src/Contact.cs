/*
 * Plain data holder of five settable string properties, including a key, with no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Contact
    {
        public string co_code { get; set; }
        public string co_last_name { get; set; }
        public string co_first_name { get; set; }
        public string co_display { get; set; }
        public string key { get; set; }
    }
}
