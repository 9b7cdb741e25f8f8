/*
 * Plain data holder of fifteen settable properties with no logic: two booleans and thirteen
 * strings. The booleans read false and the strings read null until set, so readers must handle
 * unset values.
 */
namespace Miridor.Addins.OutlookV2
{
    public class User
    {
        public string sys_Dep { get; set; }
        public string col_Code { get; set; }
        public string lg_Code { get; set; }
        public string sys_Year { get; set; }
        public string col_Lg { get; set; }
        public bool mailAutoSave { get; set; }
        public bool isPrestation { get; set; }
        public string refMail { get; set; }
        public string defaultWordTree { get; set; }
        public string defaultExcelTree { get; set; }
        public string defaultOutlookInTree { get; set; }
        public string defaultOutlookOutTree { get; set; }
        public string defaultPowerPTree { get; set; }
        public string defaultPdfTree { get; set; }
        public string pathAttachements { get; set; }
    }
}
