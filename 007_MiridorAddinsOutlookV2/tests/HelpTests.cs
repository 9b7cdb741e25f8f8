/*
 * Stores a help address for NL and one for FR, then expects the FR one, which is the language the
 * shared host gives the test user.
 */
using Xunit;

namespace Miridor.Addins.OutlookV2.Tests
{
    [Collection("Outlook")]
    public class HelpTests
    {
        private readonly OutlookHost outlook;

        public HelpTests(OutlookHost outlook) => this.outlook = outlook;

        [Fact]
        public void HelpAddressIsTheStoresOneInTheLanguageOfTheUser()
        {
            // replace into lets the test run again without adding duplicate rows.
            OutlookHost.Execute("replace into CabinetParam (sys_dep, cabp_section, cabp_code, lg_code, cabp_value) values " +
                "('000', 'GED', 'HelpUrl', 'NL', 'https://help.example/nl/outlook?page=ged&x=1'), ('000', 'GED', 'HelpUrl', 'FR', 'https://help.example/fr/outlook?page=ged&x=1')");

            Assert.Equal("https://help.example/fr/outlook?page=ged&x=1", new Help("addinOutlookGed").getUrlHelp(outlook.AddIn.user));
        }
    }
}
