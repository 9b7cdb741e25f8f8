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
        public void DocumentTickedInTheDefaultFolderOfTheCaseIsAttachedToTheOpenMail()
        {
            string code = OutlookHost.NewKey(), root = Path.Combine(Path.GetTempPath(), "miridor-store");
            OutlookHost.Execute("replace into CabinetParam (sys_dep, cabp_section, cabp_code, lg_code, cabp_value) values ('000', 'Intradoc', 'PathRoot', 'NA', @p0), " +
                "('000', 'Intradoc', 'Path_Msg_oo', 'NA', 'Courrier\\Sortant')", root);
            OutlookHost.Execute("delete from idt where idt_Code in ('T_COUR', 'T_OUT', 'T_IN', 'T_ANX')");
            OutlookHost.Execute("insert into idt (idt_Code, idt_Relation, idt_Lib) values ('T_COUR', null, 'Courrier'), ('T_OUT', 'T_COUR', 'Sortant'), ('T_IN', 'T_COUR', 'Entrant')");
            OutlookHost.Execute("insert into Affaire (aff_Code, aff_Name) values (@p0, @p1)", code, "Case " + code);
            Directory.CreateDirectory(Path.Combine(root, code, "Courrier", "Sortant"));
            File.WriteAllText(Path.Combine(root, code, "Courrier", "Sortant", "Lettre.docx"), "Lettre de " + code);
            OutlookHost.Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, dCreate, dUpdate) values (@p0, @p1, 'Lettre.docx', 'envoyée', now(), now())",
                code, root + "\\" + code + "\\Courrier\\Sortant\\");
            var inbox = (OutlookInterop.Folder)outlook.Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderInbox);
            var mail = (OutlookInterop.MailItem)inbox.Items.Add(OutlookInterop.OlItemType.olMailItem);
            outlook.Outlook.Open(mail);

            OutlookHost.WhenShown<OpenDocMails>(dialog =>
            {
                var caseCode = OutlookHost.Find<TextBox>(dialog, "txtAffaire");
                caseCode.Text = code;
                OutlookHost.Raise(caseCode, "OnLostFocus", System.EventArgs.Empty);
                var grid = OutlookHost.Find<DataGridView>(dialog, "dgvFilesGed");
                OutlookHost.Raise(grid, "OnCellClick", new DataGridViewCellEventArgs(0, 0));
                OutlookHost.Find<Button>(dialog, "btnAdd").PerformClick();
            });
            outlook.Host.Click("btnOpenIntradoc");
            outlook.Outlook.Open(null);

            var attachment = mail.Attachments.Cast<OutlookInterop.Attachment>().Single();
            Assert.Equal("Lettre.docx", attachment.FileName);
            string saved = Path.Combine(Path.GetTempPath(), OutlookHost.NewKey());
            attachment.SaveAsFile(saved);
            Assert.Equal("Lettre de " + code, File.ReadAllText(saved));
        }
    }
}
