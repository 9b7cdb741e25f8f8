/*
 * Creates a case with one file in its outgoing-mail folder and a matching Intradoc row, then opens
 * a new mail. The test answers the document dialog by choosing the case, the folder and the file,
 * and checks that the mail then holds one attachment with that file's name and content.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using OutlookInterop = Microsoft.Office.Interop.Outlook;

namespace Miridor.Addins.OutlookV2.Tests
{
    [Collection("Outlook")]
    public class OpenFromStoreTests
    {
        private readonly OutlookHost outlook;

        public OpenFromStoreTests(OutlookHost outlook) => this.outlook = outlook;

        [Fact]
        public void DocumentTickedInAFolderOfTheCaseIsAttachedToTheOpenMail()
        {
            string code = OutlookHost.NewCase(), root = OutlookHost.StoreRoot;
            Directory.CreateDirectory(Path.Combine(root, code, "Courrier", "Sortant"));
            File.WriteAllText(Path.Combine(root, code, "Courrier", "Sortant", "Lettre.docx"), "Lettre de " + code);
            OutlookHost.Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, dCreate, dUpdate) values (@p0, @p1, 'Lettre.docx', 'envoyée', now(), now())",
                code, root + "\\" + code + "\\Courrier\\Sortant\\");
            var mail = outlook.NewMail("Lettre");
            outlook.Outlook.Open(mail);


            // The answer is set up before the ribbon click, because the click waits in ShowDialog
            // while the timer runs it.
            OutlookHost.WhenShown<OpenDocMails>(dialog =>
            {
                OutlookHost.Find<ComboBox>(dialog, "ddlbEntity").Text = "affaire";
                var caseCode = OutlookHost.Find<TextBox>(dialog, "txtAffaire");

                caseCode.Text = code;
                // Calls OnLostFocus, as leaving the field would, once the case code is typed.
                OutlookHost.Raise(caseCode, "OnLostFocus", System.EventArgs.Empty);
                var folders = OutlookHost.Find<TreeView>(dialog, "intradocTree");
                // T_OUT is the node key that NewCase gives the Sortant folder.
                folders.SelectedNode = folders.Nodes.Find("T_OUT", true).Single();

                var grid = OutlookHost.Find<DataGridView>(dialog, "dgvFilesGed");
                OutlookHost.Raise(grid, "OnCellClick", new DataGridViewCellEventArgs(0, 0));
                OutlookHost.Find<Button>(dialog, "btnAdd").PerformClick();
            });
            outlook.Host.Click("btnOpenIntradoc");
            outlook.Outlook.Open(null);

            var attachment = mail.Attachments.Cast<OutlookInterop.Attachment>().Single();
            Assert.Equal("Lettre.docx", attachment.FileName);
            // A fresh random name under the temp folder keeps runs from reading each other's
            // files.
            string saved = Path.Combine(Path.GetTempPath(), OutlookHost.NewKey());
            attachment.SaveAsFile(saved);
            Assert.Equal("Lettre de " + code, File.ReadAllText(saved));
        }
    }
}
