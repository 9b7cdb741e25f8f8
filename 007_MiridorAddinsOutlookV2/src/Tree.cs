/*
 * Plain data holder of three settable string properties, no logic.
 */
namespace Miridor.Addins.OutlookV2
{
    public class Tree
    {
        public string idt_Code { get; set; }
        public string idt_Relation { get; set; }
        public string idt_Lib { get; set; }
    }
}
