using System;
using System.Windows.Forms;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// The filing dialog of mails into the store, and the add-in's log (the file that Log2 writes).
    /// </summary>
    public partial class SaveMails : Form
    {
        public static void Log(string message) => Globals.ThisAddIn.Log2(message);

        public static void LogException(Exception ex) => Log(ex.GetType().FullName + ": " + ex.Message + Environment.NewLine + ex.StackTrace);
    }
}
