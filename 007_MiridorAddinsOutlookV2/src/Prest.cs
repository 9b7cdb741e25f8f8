/*
 * Plain data holder of eighteen settable string properties, with no logic. Even the values named
 * as dates, quantities, amounts and flags are stored as strings, so any conversion or validation
 * happens wherever the object is filled or read.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Prest
    {
        public string sys_Dep { get; set; }
        public string sys_Year { get; set; }
        public string aff_Code { get; set; }
        public string co_code { get; set; }
        public string co_Full { get; set; }
        public string col_Code { get; set; }
        public string pre_Date { get; set; }
        public string tar_Code { get; set; }
        public string tar_Name { get; set; }
        public string tar_Unit { get; set; }
        public string pre_Method_Tarif { get; set; }
        public string pre_Method_Tarif_Lock { get; set; }
        public string pre_Tarif { get; set; }
        public string pre_Urgent { get; set; }
        public string pre_Qty { get; set; }
        public string pre_Amount { get; set; }
        public string pre_Memo { get; set; }
        public string pre_to_Bill { get; set; }
    }
}
