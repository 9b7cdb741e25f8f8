/*
 * Plain data holder of two settable string properties, with no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class MethodTarif
    {
        public string dd_code { get; set; }
        public string dd_label { get; set; }
    }
}
