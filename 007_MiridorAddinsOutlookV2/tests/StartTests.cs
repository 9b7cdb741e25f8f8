/*
 * Runs the add-in inside the shared Outlook host and checks three startup cases: the ribbon shows
 * three buttons and takes its user from the store, a database password read from the ini may
 * contain "=", and a store that gives no answer leaves no ribbon and shows the offline alert. The
 * third test changes the registry and the add-in's offline flag, so its finally block puts back
 * the URL, clears the flag and reloads the ribbon for the tests that follow.
 */
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace Miridor.Addins.OutlookV2.Tests
{
    [Collection("Outlook")]
    public class StartTests
    {
        private readonly OutlookHost outlook;

        public StartTests(OutlookHost outlook) => this.outlook = outlook;

        [Fact]
        public void RibbonShowsWithTheUserThatTheStoreGives()
        {
            Assert.Equal(new[] { "btnSaveIntradoc", "btnOpenIntradoc", "btnOpenhelp" }, outlook.Host.Controls.Select(c => c.Id));
            Assert.Equal("JSMITH", outlook.AddIn.user.col_Code);
        }

        [Fact]
        public void PasswordOfTheIniMayHoldAnEqualsSign()
        {
            string ini = System.IO.Path.GetTempFileName();
            // LogPass=a=b only passes if the value is taken from everything after the first "="
            // rather than cut again at the second.
            System.IO.File.WriteAllLines(ini, new[] { "[Settings]", "DataBase=DatabaseProd", "[DatabaseProd]", "ServerName=srv01", "LogId=avjsmith", "LogPass=a=b" });
            Assert.Equal("a=b", new ConfigParser(ini).Databases.Single().LogPass);
        }

        [Fact]
        public void StoreThatDoesNotAnswerGivesNoRibbonAndTheOfflineAlertUntilItIsTurnedOff()
        {
            string url = (string)Registry.GetValue(OutlookHost.GedKey, "url", null);
            // Removing the value lets the offline alert appear; the ?. covers a missing key, and
            // false stops DeleteValue from throwing when the value is absent.
            Registry.CurrentUser.OpenSubKey(@"Software\Top System", true)?.DeleteValue("showOfflineAlertGed", false);
            try
            {
                Registry.SetValue(OutlookHost.GedKey, "url", "http://localhost:9/");
                outlook.Host.LoadRibbon();
                Assert.Null(outlook.Host.Ribbon);

                // The handler is registered before Startup so that it is in place when the alert
                // opens; ticking chkDisable and closing is what should make Startup store "False".
                OutlookHost.WhenShown<FormOffline>(alert =>
                {
                    OutlookHost.Find<CheckBox>(alert, "chkDisable").Checked = true;
                    alert.Close();
                });
                outlook.Host.Startup();
                Assert.Equal("False", Registry.GetValue(@"HKEY_CURRENT_USER\Software\Top System", "showOfflineAlertGed", null));
            }
            finally
            {
                Registry.SetValue(OutlookHost.GedKey, "url", url);
                outlook.AddIn.offline = false;
                outlook.Host.LoadRibbon();
            }
        }
    }
}
