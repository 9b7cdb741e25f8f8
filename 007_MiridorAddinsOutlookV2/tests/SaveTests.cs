/*
 * Three end-to-end tests of filing. In each, a ribbon click or a send opens the filing dialog,
 * WhenShown timers answer it and the dialogs it opens, and the results are read from Intradoc and
 * the store folder. Each test makes its own case. Tests that change the user's GedUser row restore
 * it in finally and load the ribbon again, because all the tests share one host.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace Miridor.Addins.OutlookV2.Tests
{
    [Collection("Outlook")]
    public class SaveTests
    {
        private readonly OutlookHost outlook;

        public SaveTests(OutlookHost outlook) => this.outlook = outlook;

        /// <summary>
        /// Lists the file names recorded for a case and folder, sorted by name; the location is
        /// built as root\code\folder\ with the trailing backslash.
        /// </summary>
        private static List<string> Filed(string code, string folder) =>
            OutlookHost.Column("select id_filename from Intradoc where aff_code = @p0 and id_location = @p1 order by id_filename",
                code, OutlookHost.StoreRoot + "\\" + code + "\\" + folder + "\\");

        [Fact]
        public void SelectedMailAndItsTickedAttachmentAreFiledIntoTheCaseOfItsSubjectAndTheFolderChosen()
        {
            string code = OutlookHost.NewCase();
            // The subject carries the marker "REF:" and the case code, and the two attachments are
            // listed in this order.
            var mail = outlook.NewMail("Offre REF: " + code + " suite", "Offre.pdf", "Brouillon.docx");
            outlook.Outlook.ActiveExplorer().Select(mail);
            string caseShown = null;

            OutlookHost.WhenShown<SaveMails>(dialog =>
            {
                caseShown = OutlookHost.Find<TextBox>(dialog, "txtAffaire").Text;
                // Index 1 is Brouillon.docx, so only Offre.pdf stays ticked.
                OutlookHost.Find<CheckedListBox>(dialog, "lstAttachments").SetItemChecked(1, false);
                // Set up before btnFolder is clicked, because that click waits in the tree's
                // ShowDialog.
                OutlookHost.WhenShown<searchTree>(tree =>
                {
                    var folders = OutlookHost.Find<TreeView>(tree, "intradocTree");
                    folders.SelectedNode = folders.Nodes.Find("T_IN", true).Single();
                    OutlookHost.Find<Button>(tree, "btnSelect").PerformClick();
                });
                OutlookHost.Find<Button>(dialog, "btnFolder").PerformClick();
                OutlookHost.Find<Button>(dialog, "btnSave").PerformClick();
            });
            outlook.Host.Click("btnSaveIntradoc");

            Assert.Equal(code, caseShown);
            // Brouillon.docx is absent because it was unticked, and the sort puts .msg before
            // .pdf.
            Assert.Equal(new[] { "Offre.msg", "Offre.pdf" }, Filed(code, "Courrier\\Entrant"));
            Assert.Equal("content of Offre.pdf", File.ReadAllText(Path.Combine(OutlookHost.StoreRoot, code, "Courrier", "Entrant", "Offre.pdf")));
        }

        [Fact]
        public void ServicesAreEnteredAfterTheFilingWhenTheUserEntersServices()
        {
            string code = OutlookHost.NewCase();
            OutlookHost.Execute("insert into Tarif (tar_Code, tar_Name, tar_Unit, tar_Price) values (@p0, 'Consultation', 'heure', 50)", "TAR" + code);
            // With isPrestation set, SaveAll opens the services form after filing; the ribbon is
            // loaded again so it takes the change.
            OutlookHost.Execute("update GedUser set isPrestation = 1 where col_Code = 'JSMITH'");
            outlook.Host.LoadRibbon();
            outlook.Outlook.ActiveExplorer().Select(outlook.NewMail("Rendez-vous REF: " + code + " x"));
            var totals = new List<string>();
            int linesAfterDelete = -1;
            bool enabledAfterFailedLookup = false;

            OutlookHost.WhenShown<SaveMails>(dialog =>
            {
                // The folder is set directly, bypassing the tree.
                OutlookHost.Find<TextBox>(dialog, "txtFolder").Text = "Courrier\\Entrant\\";
                OutlookHost.WhenShown<Prestation>(services =>
                {
                    var tariff = OutlookHost.Find<TextBox>(services, "txtPrest");
                    // A tariff lookup that the web API refuses leaves the form usable.
                    tariff.Text = "TAR/" + code;
                    // Raise calls the method by reflection, so an exception from the lookup
                    // arrives wrapped in TargetInvocationException; it is caught so that the next
                    // line can read Enabled.
                    try { OutlookHost.Raise(tariff, "OnLostFocus", System.EventArgs.Empty); } catch (System.Reflection.TargetInvocationException) { }
                    enabledAfterFailedLookup = services.Enabled;
                    tariff.Text = "TAR" + code;
                    OutlookHost.Raise(tariff, "OnLostFocus", System.EventArgs.Empty);
                    OutlookHost.Find<Button>(services, "btnAdd").PerformClick();
                    var lines = OutlookHost.Find<DataGridView>(services, "dataGridPrest");
                    // A tariff at 50 and one added line are expected to give "50.00" in the cell
                    // at index 8.
                    totals.AddRange(lines.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[8].Value.ToString()));
                    OutlookHost.Find<Button>(services, "btnDelete").PerformClick();
                    linesAfterDelete = lines.Rows.Count;
                    services.Close();
                });
                OutlookHost.Find<Button>(dialog, "btnSave").PerformClick();
            });
            // finally resets isPrestation even if the click throws, so the other tests on the
            // shared host see a user without services.
            try
            {
                outlook.Host.Click("btnSaveIntradoc");
            }
            finally
            {
                OutlookHost.Execute("update GedUser set isPrestation = 0 where col_Code = 'JSMITH'");
                outlook.Host.LoadRibbon();
            }

            Assert.True(enabledAfterFailedLookup);
            Assert.Equal(new[] { "50.00" }, totals);
            Assert.Equal(0, linesAfterDelete);
        }

        [Fact]
        public void SentMailGoesThroughTheFilingDialog()
        {
            string code = OutlookHost.NewCase();
            var mail = outlook.NewMail("Réponse REF: " + code + " x");
            var shown = new List<string>();
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                // Closes every filing dialog it finds, recording the first mail entry and the case
                // text joined by '|'.
                foreach (var dialog in Application.OpenForms.OfType<SaveMails>().ToList())
                {
                    shown.Add(OutlookHost.Find<ListBox>(dialog, "lstMails").Items[0] + "|" + OutlookHost.Find<TextBox>(dialog, "txtAffaire").Text);
                    dialog.Close();
                }
            };
            timer.Start();
            // The user's marker written with a space after it.
            OutlookHost.Execute("update GedUser set refMail = 'REF: ' where col_Code = 'JSMITH'");
            outlook.Host.LoadRibbon();
            try
            {
                mail.Send();
                // A subject that ends with the marker names no case.
                outlook.NewMail("Relance REF:").Send();
            }
            finally
            {
                OutlookHost.Execute("update GedUser set refMail = 'REF:' where col_Code = 'JSMITH'");
                outlook.Host.LoadRibbon();
            }

            timer.Stop();
            // Expects the entry to be the subject up to the marker, with its trailing space, and
            // the case to be the code that follows the marker.
            Assert.Contains("Réponse |" + code, shown);
            // Only the start is checked, so the case field may hold anything.
            Assert.Contains(shown, s => s.StartsWith("Relance |"));
        }
    }
}
