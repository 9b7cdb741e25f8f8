/*
 * Builds the filing dialog from values already held on the add-in object: mails, attachments, case
 * code, mode, the user's default folders and the comment. The user can change the case through
 * Search and the folder through searchTree, and Save writes then uploads each file in turn. The
 * add-in object is the state these forms share: values are put on it just before another dialog is
 * created, and SaveAll stores the case, the comment and the tick states back on it.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// Files the mails of ThisAddIn.mails, and the attachments of ThisAddIn.mailAttachements that
    /// stay ticked, into a folder of a case of the store: each is written into gedPath, then sent
    /// to the web API. The case comes from the mail's subject (filteredAffCode) or the search, the
    /// folder from the user's default for mails in or out (mode "OI"/"OO") or the folder tree.
    /// When the user enters services, the services form follows. Also the add-in's log (the file
    /// that Log writes).
    /// </summary>
    public partial class SaveMails : Form
    {
        private readonly ListBox lstMails = new ListBox { Name = "lstMails", Dock = DockStyle.Fill };
        /// <summary>
        /// Items are added in the order of addIn.mailAttachements, and SaveAll maps each tick back
        /// to that list by index, so the two orders must stay the same.
        /// </summary>
        private readonly CheckedListBox lstAttachments = new CheckedListBox { Name = "lstAttachments", Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly TextBox txtAffaire = new TextBox { Name = "txtAffaire", Dock = DockStyle.Fill };
        private readonly Button btnSearch = new Button { Name = "btnSearch", Text = "Rechercher", Dock = DockStyle.Fill };
        private readonly TextBox txtFolder = new TextBox { Name = "txtFolder", Dock = DockStyle.Fill, ReadOnly = true };
        private readonly Button btnFolder = new Button { Name = "btnFolder", Text = "Dossier", Dock = DockStyle.Fill };
        private readonly TextBox txtComment = new TextBox { Name = "txtComment", Dock = DockStyle.Fill };
        private readonly Button btnSave = new Button { Name = "btnSave", Text = "Sauver", Dock = DockStyle.Fill };
        private readonly Button btnCancel = new Button { Name = "btnCancel", Text = "Annuler", Dock = DockStyle.Fill };

        public SaveMails()
        {
            ThisAddIn addIn = Globals.ThisAddIn;
            Text = "Sauver dans la GED";
            Size = new System.Drawing.Size(520, 420);
            var layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 3 };
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 100));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 100));
            // Adds one row: a label, the control, then either the button in the third column or,
            // with no button, a span of two columns for the control. The table fills its cells in
            // the order they are added, so the call order below sets the layout; the two lists get
            // 90 pixels, other rows 30.
            void Row(string label, Control control, Control button = null, float height = 30)
            {
                layout.RowStyles.Add(new RowStyle(SizeType.Absolute, height));
                layout.Controls.Add(new Label { Text = label, Dock = DockStyle.Fill });
                layout.Controls.Add(control);
                layout.SetColumnSpan(control, button == null ? 2 : 1);
                if (button != null) layout.Controls.Add(button);
            }
            Row("Emails", lstMails, null, 90);
            Row("Pièces jointes", lstAttachments, null, 90);
            Row("Affaire", txtAffaire, btnSearch);
            Row("Dossier", txtFolder, btnFolder);
            Row("Commentaire", txtComment);
            Row("", btnSave, btnCancel);
            Controls.Add(layout);
            AcceptButton = btnSave;
            CancelButton = btnCancel;

            // Shows subjects only; the selection has no effect, because SaveAll files every mail
            // of addIn.mails.
            lstMails.Items.AddRange(addIn.mails.Select(m => (object)m.id_mailsubject).ToArray());
            foreach (MailAttachement attachement in addIn.mailAttachements) lstAttachments.Items.Add(attachement.attachement, attachement.toSave);
            txtAffaire.Text = addIn.filteredAffCode;
            // Mode "OI" takes the default folder for incoming mails and any other mode the one for
            // outgoing mails; a null default becomes empty, so Save then asks for a folder.
            txtFolder.Text = (addIn.mode == "OI" ? addIn.user.defaultOutlookInTree : addIn.user.defaultOutlookOutTree) ?? string.Empty;
            txtComment.Text = addIn.comment;

            // openEntite and searchTxt are set before Search is created, because its constructor
            // takes searchTxt and its lookup reads openEntite; the code found replaces the case
            // text only on OK.
            btnSearch.Click += (s, e) =>
            {
                addIn.openEntite = "affaire";
                addIn.searchTxt = txtAffaire.Text.Trim();
                var search = new Search();
                if (search.ShowDialog() == DialogResult.OK) txtAffaire.Text = search.code;
            };
            // The current case text and the type "AFF" go onto the add-in before the tree dialog
            // is created; the folder text changes only on OK.
            btnFolder.Click += (s, e) =>
            {
                addIn.aff_code = txtAffaire.Text.Trim();
                addIn.typeEntite = "AFF";
                var tree = new searchTree();
                if (tree.ShowDialog() == DialogResult.OK) txtFolder.Text = tree.path;
            };
            btnSave.Click += (s, e) => SaveAll();
            btnCancel.Click += (s, e) => Close();
        }

        private void SaveAll()
        {
            ThisAddIn addIn = Globals.ThisAddIn;
            // Nothing is written unless both the case and the folder are non-blank. An exception
            // while saving or sending is not caught here, so files already sent stay sent and the
            // dialog stays open.
            if (txtAffaire.Text.Trim().Length == 0 || txtFolder.Text.Trim().Length == 0)
            {
                MessageBox.Show("Choisissez l'affaire et le dossier de la GED.");
                return;
            }
            addIn.aff_code = txtAffaire.Text.Trim();
            addIn.comment = txtComment.Text;
            // File names are appended to gedPath with no separator, so gedPath must end with one;
            // CreateDirectory leaves an existing folder as it is.
            Directory.CreateDirectory(addIn.gedPath);
            foreach (MailData data in addIn.mails)
            {
                var mail = (Outlook.MailItem)addIn.Application.Session.GetItemFromID(data.mailid);
                // Invalid file-name characters become '_', so "Re: devis 3/4" gives "Re_ devis
                // 3_4.msg"; two mails whose cleaned subjects match share one file name.
                string name = string.Concat(data.id_mailsubject.Trim().Select(c => Path.GetInvalidFileNameChars().Contains(c) || c == '\\' ? '_' : c)) + ".msg";
                mail.SaveAs(addIn.gedPath + name, Outlook.OlSaveAsType.olMSG);
                Send(addIn.gedPath + name, name, data);
            }
            for (int i = 0; i < addIn.mailAttachements.Count; i++)
            {
                MailAttachement attachement = addIn.mailAttachements[i];
                // The tick is written back to toSave for every attachment, including those left
                // unticked.
                attachement.toSave = lstAttachments.GetItemChecked(i);
                if (!attachement.toSave) continue;
                attachement.path = addIn.gedPath + attachement.attachement;
                attachement.att.SaveAsFile(attachement.path);
                Send(attachement.path, attachement.attachement, null);
            }
            // DialogResult is set before Close so a caller waiting in ShowDialog gets OK;
            // Prestation is shown only after this form has closed.
            DialogResult = DialogResult.OK;
            Close();
            if (addIn.user.isPrestation) new Prestation().ShowDialog();
        }

        /// <summary>Sends a file written into gedPath to the store, into the case and folder chosen.</summary>
        private void Send(string file, string name, MailData data)
        {
            ThisAddIn addIn = Globals.ThisAddIn;
            // All values go as form fields of one POST. The file travels as Base64, so every 3
            // bytes become 4 characters and a 3000-byte file sends 4000.
            var values = new NameValueCollection
            {
                { "affcode", addIn.aff_code }, { "idfolder", txtFolder.Text.Trim() }, { "filename", name }, { "comment", addIn.comment },
                { "user", addIn.user.col_Code }, { "mail", data == null ? string.Empty : JsonConvert.SerializeObject(data) },
                { "content", Convert.ToBase64String(File.ReadAllBytes(file)) },
            };
            using (WebClient client = new WebClient())
            {
                client.Headers.Add("x-token", addIn.token);
                // UploadValues posts the fields form-encoded and throws WebException on an error
                // status; the answer's existing flag picks the wording of the log entry.
                var answer = JsonConvert.DeserializeObject<responseSave>(Encoding.UTF8.GetString(client.UploadValues(addIn.smacUrl + "api/miridor/saveDocument", "POST", values)));
                Log((answer.existing ? "Document remplacé dans la GED : " : "Document sauvé dans la GED : ") + name + " (" + answer.document_uuid + ")");
            }
        }

        public static void Log(string message) => Globals.ThisAddIn.Log(message);

        public static void LogException(Exception ex) => Log(ex.GetType().FullName + ": " + ex.Message + Environment.NewLine + ex.StackTrace);
    }
}
