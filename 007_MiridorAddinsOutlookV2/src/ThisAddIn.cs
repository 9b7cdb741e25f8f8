/*
 * Collects the metadata and the supported attachments of Outlook mails into two shared lists,
 * mails and mailAttachements, and then opens the SaveMails dialog. Mails are collected in two
 * ways: automatically when a mail reaches the sent folder (hooked at Startup), or from the
 * ribbon's save button, which reads the explorer selection and then, if an inspector is active,
 * the opened item. When a subject contains the user's refMail tag, the text before the tag becomes
 * the stored subject and the first word after it goes into filteredAffCode. Ribbon creation checks
 * the server, reads the token and URL from the registry and fetches the user; a network failure
 * sets offline, no ribbon is returned, and Startup then shows the offline dialog. After every save
 * dialog closes, the files in gedPath are deleted.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Microsoft.Office.Tools.Outlook;
using Outlook = Microsoft.Office.Interop.Outlook;
using Office = Microsoft.Office.Core;
using System.Windows.Forms;
using System.Data;
using Microsoft.Win32;
using Newtonsoft.Json;
using Miridor.Addins.OutlookV2.Properties;
using System.Net;
using System.IO;

namespace Miridor.Addins.OutlookV2
{
    [global::Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)]
    [global::System.Security.Permissions.PermissionSetAttribute(global::System.Security.Permissions.SecurityAction.Demand, Name = "FullTrust")]
    public sealed partial class ThisAddIn : global::Microsoft.Office.Tools.Outlook.OutlookAddInBase
    {
        /// <summary>
        /// Both are filled only by getValuesFromRegistry from the registry values "token" and
        /// "url". The token goes into the x-token request header, and the user path is appended to
        /// smacUrl with no separator, so the stored URL has to end with a slash.
        /// </summary>
        internal string token = string.Empty; internal string smacUrl = string.Empty;
        /// <summary>The user of the document store, as api/miridor/user gives him at start.</summary>
        public User user;
        /// <summary>
        /// Working folder that is emptied after each save dialog closes. Every file directly inside
        /// it is deleted; subfolders are left alone.
        /// </summary>
        public string gedPath = "C:\\Addins\\";
        public string openEntite = "affaire";

        public string searchTxt = string.Empty;
        public string entitydata = string.Empty;
        public string aff_code = string.Empty;

        /// <summary>
        /// Set to the first space-separated word after the user's refMail tag whenever a processed
        /// subject contains that tag. Nothing in this file resets it, so a mail without the tag
        /// leaves the code from an earlier mail in place. With several tagged mails selected, the
        /// last one processed wins.
        /// </summary>
        public string filteredAffCode = string.Empty;
        /// <summary>
        /// "OO" when the mail's folder name matches one of the fixed sent-folder names, "OI"
        /// otherwise. Only the ribbon save path sets it; the automatic sent-mail path leaves
        /// whatever value it already had, starting from "OO".
        /// </summary>
        public string mode = "OO";
        public string typeEntite = "AFF";
        /// <summary>
        /// Both lists are cleared and refilled before each SaveMails dialog opens, so they only
        /// ever describe the current batch. Each attachment entry holds the live Outlook attachment
        /// object rather than a copy of its content.
        /// </summary>
        public List<MailData> mails = new List<MailData>();
        public List<MailAttachement> mailAttachements = new List<MailAttachement>();
        public string comment = string.Empty;


        /// <summary>
        /// Set to true only when fetching the user record throws a WebException during ribbon
        /// creation. In that case the ribbon is not built and Startup shows the offline dialog.
        /// </summary>
        public bool offline = false;
        /// <summary>
        /// Only the directory part of this path is used, created during ribbon creation so that
        /// later appends do not fail on a missing folder. Log rebuilds the same path itself.
        /// </summary>
        private string logFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Miridor", "log.txt");

        /// <summary>
        /// Shows FormOffline modally unless the named value exists under the current user's key.
        /// Registry.GetValue returns the null default both when the key is missing and when the
        /// value is missing, so any stored value, whatever its content, suppresses the dialog. Any
        /// exception, including one thrown from the form, is swallowed.
        /// </summary>
        private void showOfflineAlert()
        {
            string registryKeyPath = @"HKEY_CURRENT_USER\Software\Top System";
            string valueName = "showOfflineAlertGed";

            try
            {
                object registryValue = Registry.GetValue(registryKeyPath, valueName, null);

                if (registryValue == null)
                {
                    FormOffline fo = new FormOffline();
                    fo.ShowDialog();
                }
            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Runs for each item added to the sent folder's Items collection. It builds one MailData
        /// for the sent mail, keeps only attachments whose extension is in the fixed list, releases
        /// the mail's COM reference, and opens the SaveMails dialog on the result. After the dialog
        /// closes it empties the gedPath folder.
        /// </summary>
        private void SentEmail_ItemAdd(object Item)
        {
            Outlook.MailItem m = Item as Outlook.MailItem;
            // A meeting request or another item that is not a mail is not filed.
            if (m == null) return;
            // Earlier batches are dropped so that the dialog opened below sees only this sent
            // mail.
            mails.Clear();
            mailAttachements.Clear();

            MailData emailData = new MailData();
            emailData.id_mailfolderpath = "";


            emailData.id_mailto = "";
            if (m.To != null)
            {
                emailData.id_mailto = m.To;
            }

            emailData.id_mailcc = "";
            if (m.CC != null)
            {
                emailData.id_mailcc = m.CC;
            }

            emailData.id_mailbcc = "";
            if (m.BCC != null)
            {
                emailData.id_mailbcc = m.BCC;
            }

            emailData.id_mailsendername = "";
            if (m.Sender != null && m.Sender.Name != null)
            {
                emailData.id_mailsendername = m.Sender.Name;
            }

            emailData.id_mailsenderemailaddress = "";
            if (m.SenderEmailAddress != null)
            {
                emailData.id_mailsenderemailaddress = m.SenderEmailAddress;
            }

            emailData.id_mailsubject = "";
            if (m.Subject != null)
            {
                // The tag is trimmed at every use, so surrounding spaces in refMail do not stop a
                // match. The match looks for the tag anywhere in the subject, and the last
                // occurrence is the one split on.
                if (m.Subject.Contains(Globals.ThisAddIn.user.refMail.Trim()))
                {

                    // The start index is one past the end of the tag, to skip the separating
                    // space, and is capped at the subject length. Example: refMail "REF:" and
                    // subject "Offer REF: A123 draft": the tag is at index 6, 6+4+1 = 11, the
                    // remaining text is "A123 draft", and parts[0] is "A123". For "Offer REF:"
                    // (length 10) the start is min(11,10) = 10, which gives "" and an empty code.
                    string[] parts = (m.Subject.Substring(Math.Min(m.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1, m.Subject.Length))).Split(' ');
                    Globals.ThisAddIn.filteredAffCode = parts[0];

                    // The stored subject keeps only the text before the last tag, trailing space
                    // included. In the example above that is "Offer ".
                    emailData.id_mailsubject = m.Subject.Substring(0, m.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()));
                }
                else
                {
                    emailData.id_mailsubject = m.Subject;
                }

            }
            emailData.id_mailconversation = "";


            // The three timestamps use a 24-hour, sortable text format, for example "2023-01-05
            // 14:07:00", rather than the culture's default format.
            emailData.id_mailreceivedtime = m.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
            emailData.id_mailsenton = m.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
            emailData.id_mailcreationtime = m.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");


            emailData.id_mailsize = m.Size;
            // This counts every attachment, including those rejected by the extension filter
            // below. The count stored on the mail can therefore be higher than the number of
            // entries added to mailAttachements.
            int attachmentCount = m.Attachments.Count;
            emailData.id_mailattachmentscount = attachmentCount;
            emailData.mailid = m.EntryID;


            mails.Add(emailData);
            if (m.Attachments.Count > 0)
            {
                foreach (Outlook.Attachment att in m.Attachments)
                {
                    // Path.GetExtension returns the last extension with its dot, and the
                    // comparison is done in lower case. "Report.PDF" therefore qualifies, while
                    // "scan.pdf.zip" and a name with no extension do not.
                    if (Path.GetExtension(att.FileName).ToLower() == ".doc" ||
                        Path.GetExtension(att.FileName).ToLower() == ".docx" ||
                        Path.GetExtension(att.FileName).ToLower() == ".xls" ||
                        Path.GetExtension(att.FileName).ToLower() == ".xlsx" ||
                        Path.GetExtension(att.FileName).ToLower() == ".ppt" ||
                        Path.GetExtension(att.FileName).ToLower() == ".pptx" ||
                        Path.GetExtension(att.FileName).ToLower() == ".pdf" ||
                        Path.GetExtension(att.FileName).ToLower() == ".msg" ||
                        Path.GetExtension(att.FileName).ToLower().Trim() == ".jpg" ||
                        Path.GetExtension(att.FileName).ToLower().Trim() == ".png" ||
                        Path.GetExtension(att.FileName).ToLower().Trim() == ".jpeg"
                        )
                    {
                        // Each accepted attachment starts marked for saving, with an empty path.
                        // The Outlook attachment object itself is stored for later use by the
                        // dialog.
                        MailAttachement attachement = new MailAttachement
                        {
                            attachement = att.FileName,
                            ext = Path.GetExtension(att.FileName).ToLower(),
                            toSave = true,
                            path = "",
                            att = att
                        };
                        mailAttachements.Add(attachement);
                    }
                }

            }

            if (m != null)
            {
                // The mail's COM reference is released before the modal dialog opens; m must not
                // be used after this point.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(m);
                m = null;
            }


            // The dialog blocks until it is closed. The folder cleanup below runs whatever result
            // it returns.
            var fa = new SaveMails();
            DialogResult result = fa.ShowDialog();

            // Cleanup of the working folder. A file that cannot be deleted, for example because it
            // is still open, is silently left in place and the loop moves on.
            bool exists = System.IO.Directory.Exists(gedPath);
            if (exists)
            {
                string[] files = System.IO.Directory.GetFiles(Globals.ThisAddIn.gedPath);
                foreach (string filePath in files)
                {
                    try
                    {
                        System.IO.File.Delete(filePath);

                    }
                    catch (Exception ex) { }
                }

            }
        }

        /// <summary>The sent mails' folder, kept so that its ItemAdd stays hooked.</summary>
        private Outlook.Items sentItems;

        /// <summary>
        /// Tells the user when the store did not answer at start, and sends each mail that reaches
        /// the sent folder through the filing dialog.
        /// </summary>
        private void ThisAddIn_Startup(object sender, EventArgs e)
        {
            // offline can only be true here if ribbon creation hit a network error while fetching
            // the user.
            if (offline) showOfflineAlert();
            sentItems = Application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items;
            sentItems.ItemAdd += SentEmail_ItemAdd;
        }

        private void ThisAddIn_Shutdown(object sender, EventArgs e)
        {

        }

        #region Open GED

        /// <summary>
        /// Ribbon callback dispatched on the control's Id: open a document for the current mail,
        /// file mails, or open help. Unknown ids do nothing. Any exception escaping a branch is
        /// logged and reported to the user in three message boxes.
        /// </summary>
        public void OnAction(Microsoft.Office.Core.IRibbonControl control)
        {
            try
            {
                switch (control.Id)
                {
                    case "btnOpenIntradoc":
                        // ActiveWindow returns either an Inspector or an Explorer. The
                        // open-document dialog is shown only when an inspector is active and its
                        // item is a mail; otherwise the button does nothing.
                        object insp = this.Application.ActiveWindow();

                        if (insp is Outlook.Inspector)
                        {
                            Outlook.Inspector ai = this.Application.ActiveInspector();
                            if (ai.CurrentItem is Outlook.MailItem)
                            {
                                Outlook.MailItem mailItem = (ai.CurrentItem as Outlook.MailItem);
                                var fa = new OpenDocMails();
                                fa.mailItem = mailItem;

                                DialogResult result = fa.ShowDialog();


                            }
                        }

                        break;
                    // Order matters in this branch. The mode is set from the explorer's folder,
                    // then the explorer selection is collected, and then, if the active window is
                    // an inspector, both lists are cleared and refilled from the opened item,
                    // which also resets the mode. An open inspector therefore takes precedence
                    // over any explorer selection.
                    case "btnSaveIntradoc":

                        SaveMails.Log("Bouton Sauver dans la GED");
                        SaveMails.Log("Récuperation des emails à sauver");
                        object window = this.Application.ActiveWindow();

                        Outlook.Explorer explorer = this.Application.ActiveExplorer();
                        // The lower-cased folder name is compared against a fixed set of French,
                        // English and Dutch sent-folder names. A renamed folder, or a sent folder
                        // in another language, is treated as "OI".
                        string currentFolderName = explorer.CurrentFolder.Name.ToLower();
                        if (currentFolderName == "éléments envoyés" || currentFolderName == "sent" || currentFolderName == "eléments envoyés" || currentFolderName == "messages envoyés" || currentFolderName == "sent items" || currentFolderName == "verzonden items" || currentFolderName == "Verzonden items")
                        {
                            Globals.ThisAddIn.mode = "OO";
                        }
                        else
                        {
                            Globals.ThisAddIn.mode = "OI";
                        }

                        if (explorer != null && explorer.Selection != null && explorer.Selection.Count > 0)
                        {

                            SaveMails.Log("Email à sauver depuis l'explorer Outlook");
                            mails.Clear();
                            mailAttachements.Clear();
                            SaveMails.Log("explorer Outlook - etape 1");
                            // Only ReportItem and MailItem selections produce entries;
                            // appointments, contacts and other item types are skipped without a
                            // message. Every selected mail is appended, so one dialog can receive
                            // several mails.
                            foreach (object selectedItem in explorer.Selection)
                            {
                                SaveMails.Log("explorer Outlook - etape 2");
                                // A report item yields only a subject, creation time, size,
                                // attachment count and entry id. Its recipient, sender and date
                                // fields stay empty, and its attachments are not collected.
                                if (selectedItem is Outlook.ReportItem)
                                {
                                    SaveMails.Log("explorer Outlook - etape 3 is report");
                                    Outlook.ReportItem reportItem = (Outlook.ReportItem)selectedItem;

                                    MailData emailData = new MailData();

                                    emailData.id_mailfolderpath = "";
                                    emailData.id_mailto = "";
                                    emailData.id_mailcc = "";
                                    emailData.id_mailbcc = "";
                                    emailData.id_mailsendername = "";
                                    emailData.id_mailsenderemailaddress = "";
                                    emailData.id_mailsubject = "";
                                    if (reportItem.Subject != null)
                                    {
                                        if (reportItem.Subject.Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                        {
                                            string[] parts = (reportItem.Subject.Substring(Math.Min(reportItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1, reportItem.Subject.Length))).Split(' ');

                                            Globals.ThisAddIn.filteredAffCode = parts[0];
                                            emailData.id_mailsubject = reportItem.Subject.Substring(0, reportItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()));
                                        }
                                        else
                                        {
                                            emailData.id_mailsubject = reportItem.Subject;
                                        }


                                    }
                                    emailData.id_mailconversation = "";
                                    emailData.id_mailreceivedtime = "";
                                    emailData.id_mailsenton = "";
                                    emailData.id_mailcreationtime = reportItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    emailData.id_mailsize = reportItem.Size;
                                    int attachmentCount = reportItem.Attachments.Count;
                                    emailData.id_mailattachmentscount = attachmentCount;
                                    emailData.mailid = reportItem.EntryID;
                                    mails.Add(emailData);
                                    SaveMails.Log("explorer Outlook - etape 3 fin is report");
                                }
                                if (selectedItem is Outlook.MailItem)
                                {
                                    SaveMails.Log("explorer Outlook - etape 4  is mailItem");
                                    Outlook.MailItem mailItem = selectedItem as Outlook.MailItem;
                                    MailData emailData = new MailData();
                                    SaveMails.Log("explorer Outlook - etape 4  is mailItem 1");
                                    emailData.id_mailfolderpath = "";
                                    emailData.id_mailto = "";
                                    SaveMails.Log("explorer Outlook - etape 4  is mailItem 2");
                                    if (mailItem.To != null)
                                    {
                                        emailData.id_mailto = mailItem.To;
                                    }

                                    emailData.id_mailcc = "";
                                    if (mailItem.CC != null)
                                    {
                                        emailData.id_mailcc = mailItem.CC;
                                    }

                                    emailData.id_mailbcc = "";
                                    if (mailItem.BCC != null)
                                    {
                                        emailData.id_mailbcc = mailItem.BCC;
                                    }

                                    emailData.id_mailsendername = "";
                                    if (mailItem.Sender != null && mailItem.Sender.Name != null)
                                    {
                                        emailData.id_mailsendername = mailItem.Sender.Name;
                                    }

                                    emailData.id_mailsenderemailaddress = "";
                                    if (mailItem.SenderEmailAddress != null)
                                    {
                                        emailData.id_mailsenderemailaddress = mailItem.SenderEmailAddress;
                                    }

                                    emailData.id_mailsubject = "";
                                    if (mailItem.Subject != null)
                                    {
                                        if (mailItem.Subject.Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                        {

                                            string[] parts = (mailItem.Subject.Substring(Math.Min(mailItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1, mailItem.Subject.Length))).Split(' ');

                                            Globals.ThisAddIn.filteredAffCode = parts[0];
                                            emailData.id_mailsubject = mailItem.Subject.Substring(0, mailItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()));
                                        }
                                        else
                                        {
                                            emailData.id_mailsubject = mailItem.Subject;
                                        }

                                    }
                                    SaveMails.Log("explorer Outlook - etape 4  is mailItem 3");
                                    emailData.id_mailconversation = "";
                                    emailData.id_mailreceivedtime = mailItem.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    emailData.id_mailsenton = mailItem.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
                                    emailData.id_mailcreationtime = mailItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    emailData.id_mailsize = mailItem.Size;
                                    int attachmentCount = mailItem.Attachments.Count;
                                    SaveMails.Log("explorer Outlook - etape 4  is mailItem 4");
                                    emailData.id_mailattachmentscount = attachmentCount;
                                    emailData.mailid = mailItem.EntryID;

                                    SaveMails.Log("MailId : " + emailData.mailid);

                                    SaveMails.Log("Nombre de piéces joints dans l'email : " + mailItem.Attachments.Count);
                                    // The mail is added before its attachments are read. If the
                                    // attachment step fails below, the mail is still filed, with
                                    // no attachments listed.
                                    mails.Add(emailData);


                                    // === DÉBUT TRAITEMENT ATTACHMENTS AVEC GESTION SÉCURITÉ ===
                                    SaveMails.Log("=== DEBUT TRAITEMENT ATTACHMENTS (EXPLORER) ===");
                                    SaveMails.Log("Type objet: " + selectedItem.GetType().Name);
                                    SaveMails.Log("MailItem.Class: " + mailItem.Class);

                                    // There are two levels of error handling. A failure on one
                                    // attachment is only logged and the loop continues with the
                                    // next one. A failure on the collection itself is logged and
                                    // also shown to the user, and the remaining attachments of
                                    // that mail are skipped.
                                    try
                                    {
                                        int attCount = mailItem.Attachments.Count;
                                        SaveMails.Log("Nombre d'attachments détecté: " + attCount);

                                        // An empty collection is only logged as a warning and does
                                        // not stop the save.
                                        if (attCount > 0)
                                        {
                                            foreach (Outlook.Attachment att in mailItem.Attachments)
                                            {
                                                try
                                                {
                                                    SaveMails.Log("Attachment trouvé - Nom: " + att.FileName);
                                                    SaveMails.Log("Attachment - DisplayName: " + att.DisplayName);
                                                    SaveMails.Log("Attachment - Type: " + att.Type.ToString());
                                                    SaveMails.Log("Attachment - Size: " + att.Size.ToString());

                                                    if (Path.GetExtension(att.FileName).ToLower() == ".doc" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".docx" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".xls" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".xlsx" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".ppt" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".pptx" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".pdf" ||
                                                        Path.GetExtension(att.FileName).ToLower() == ".msg" ||
                                                        Path.GetExtension(att.FileName).ToLower().Trim() == ".jpg" ||
                                                        Path.GetExtension(att.FileName).ToLower().Trim() == ".png" ||
                                                        Path.GetExtension(att.FileName).ToLower().Trim() == ".jpeg"
                                                        )
                                                    {
                                                        MailAttachement attachement = new MailAttachement
                                                        {
                                                            attachement = att.FileName,
                                                            ext = Path.GetExtension(att.FileName).ToLower(),
                                                            toSave = true,
                                                            path = "",
                                                            att = att
                                                        };

                                                        mailAttachements.Add(attachement);
                                                        SaveMails.Log("Attachment ajouté à la liste: " + att.FileName);
                                                    }
                                                    else
                                                    {
                                                        SaveMails.Log("Attachment ignoré (extension non supportée): " + att.FileName + " - Extension: " + Path.GetExtension(att.FileName).ToLower());
                                                    }
                                                }
                                                catch (System.Runtime.InteropServices.COMException comEx)
                                                {
                                                    // ErrorCode is a signed HRESULT printed as
                                                    // hexadecimal. For example, -2147467259 is logged as
                                                    // "80004005".
                                                    SaveMails.Log("ERREUR COM lors accès attachment: " + comEx.ErrorCode.ToString("X"));
                                                    SaveMails.LogException(comEx);
                                                }
                                                catch (Exception attEx)
                                                {
                                                    SaveMails.Log("ERREUR lors traitement attachment: " + attEx.Message);
                                                    SaveMails.LogException(attEx);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            SaveMails.Log("ATTENTION: MailItem.Attachments.Count = 0 (peut indiquer blocage sécurité)");
                                        }
                                    }
                                    catch (System.Runtime.InteropServices.COMException comEx)
                                    {
                                        SaveMails.Log("ERREUR COM lors accès Attachments collection: " + comEx.ErrorCode.ToString("X"));
                                        SaveMails.Log("Message: " + comEx.Message);
                                        SaveMails.LogException(comEx);
                                        MessageBox.Show("Erreur d'accès aux pièces jointes. Voir log pour détails.\nCode erreur: " + comEx.ErrorCode.ToString("X"));
                                    }
                                    catch (Exception attEx)
                                    {
                                        SaveMails.Log("ERREUR lors accès Attachments: " + attEx.Message);
                                        SaveMails.LogException(attEx);
                                        MessageBox.Show("Erreur lors de la récupération des pièces jointes: " + attEx.Message);
                                    }

                                    SaveMails.Log("Nombre total d'attachments ajoutés à mailAttachements: " + mailAttachements.Count);
                                    SaveMails.Log("=== FIN TRAITEMENT ATTACHMENTS (EXPLORER) ===");


                                    // Each selected mail's COM reference is released at the end of
                                    // its loop pass, before the next item is read.
                                    if (mailItem != null)
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(mailItem);
                                        mailItem = null;
                                    }
                                }
                            }

                        }



                        // window was captured before the explorer part ran. When it is an
                        // inspector, the explorer results gathered above are discarded.
                        if (window is Outlook.Inspector)
                        {
                            SaveMails.Log("Email à sauver depuis l'inspecteur Outlook");
                            mails.Clear();
                            mailAttachements.Clear();

                            Outlook.Inspector insp1 = this.Application.ActiveInspector();
                            if (insp1.CurrentItem is Outlook.ReportItem)
                            {
                                Outlook.ReportItem reportItem = (Outlook.ReportItem)insp1.CurrentItem;

                                MailData emailData = new MailData();

                                emailData.id_mailfolderpath = "";
                                emailData.id_mailto = "";
                                emailData.id_mailcc = "";
                                emailData.id_mailbcc = "";
                                emailData.id_mailsendername = "";
                                emailData.id_mailsenderemailaddress = "";
                                emailData.id_mailsubject = "";
                                if (reportItem.Subject != null)
                                {
                                    if (reportItem.Subject.Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                    {
                                        string[] parts = (reportItem.Subject.Substring(Math.Min(reportItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1, reportItem.Subject.Length))).Split(' ');

                                        Globals.ThisAddIn.filteredAffCode = parts[0];
                                        emailData.id_mailsubject = reportItem.Subject.Substring(0, reportItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()));
                                    }
                                    else
                                    {
                                        emailData.id_mailsubject = reportItem.Subject;
                                    }


                                }
                                emailData.id_mailconversation = "";
                                emailData.id_mailreceivedtime = "";
                                emailData.id_mailsenton = "";
                                emailData.id_mailcreationtime = reportItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                emailData.id_mailsize = reportItem.Size;
                                int attachmentCount = reportItem.Attachments.Count;
                                emailData.id_mailattachmentscount = attachmentCount;
                                emailData.mailid = reportItem.EntryID;

                                mails.Add(emailData);
                            }



                            if (insp1.CurrentItem is Outlook.MailItem)
                            {
                                Outlook.MailItem mailItem = insp1.CurrentItem as Outlook.MailItem;
                                // In the inspector case the mode is recomputed from the mail's
                                // parent folder, overriding the value derived from the explorer's
                                // current folder.
                                Outlook.Folder rootFolder = mailItem.Parent;

                                string folderName = rootFolder.Name.ToLower();
                                if (folderName == "éléments envoyés" || folderName == "sent" || folderName == "eléments envoyés" || folderName == "messages envoyés" || folderName == "sent items" || folderName == "verzonden items" || folderName == "Verzonden items")
                                {
                                    Globals.ThisAddIn.mode = "OO";
                                }
                                else
                                {
                                    Globals.ThisAddIn.mode = "OI";
                                }


                                MailData emailData = new MailData();

                                emailData.id_mailfolderpath = "";
                                emailData.id_mailto = "";
                                if (mailItem.To != null)
                                {
                                    emailData.id_mailto = mailItem.To;
                                }

                                emailData.id_mailcc = "";
                                if (mailItem.CC != null)
                                {
                                    emailData.id_mailcc = mailItem.CC;
                                }

                                emailData.id_mailbcc = "";
                                if (mailItem.BCC != null)
                                {
                                    emailData.id_mailbcc = mailItem.BCC;
                                }

                                emailData.id_mailsendername = "";
                                if (mailItem.Sender != null && mailItem.Sender.Name != null)
                                {
                                    emailData.id_mailsendername = mailItem.Sender.Name;
                                }

                                emailData.id_mailsenderemailaddress = "";
                                if (mailItem.SenderEmailAddress != null)
                                {
                                    emailData.id_mailsenderemailaddress = mailItem.SenderEmailAddress;
                                }

                                emailData.id_mailsubject = "";
                                if (mailItem.Subject != null)
                                {
                                    if (mailItem.Subject.Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                    {

                                        string[] parts = (mailItem.Subject.Substring(Math.Min(mailItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1, mailItem.Subject.Length))).Split(' ');

                                        Globals.ThisAddIn.filteredAffCode = parts[0];
                                        emailData.id_mailsubject = mailItem.Subject.Substring(0, mailItem.Subject.LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()));
                                    }
                                    else
                                    {
                                        emailData.id_mailsubject = mailItem.Subject;
                                    }

                                }
                                emailData.id_mailconversation = "";
                                emailData.id_mailreceivedtime = mailItem.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
                                emailData.id_mailsenton = mailItem.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
                                emailData.id_mailcreationtime = mailItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                emailData.id_mailsize = mailItem.Size;
                                int attachmentCount = mailItem.Attachments.Count;
                                emailData.id_mailattachmentscount = attachmentCount;
                                emailData.mailid = mailItem.EntryID;

                                SaveMails.Log("MailId : " + emailData.mailid);

                                SaveMails.Log("Nombre de piéces joints dans l'email : " + mailItem.Attachments.Count);
                                mails.Add(emailData);


                                // === DÉBUT TRAITEMENT ATTACHMENTS AVEC GESTION SÉCURITÉ ===
                                SaveMails.Log("=== DEBUT TRAITEMENT ATTACHMENTS (INSPECTOR) ===");
                                SaveMails.Log("Type objet: " + insp1.CurrentItem.GetType().Name);
                                SaveMails.Log("MailItem.Class: " + mailItem.Class);

                                try
                                {
                                    int attCount = mailItem.Attachments.Count;
                                    SaveMails.Log("Nombre d'attachments détecté: " + attCount);

                                    if (attCount > 0)
                                    {
                                        foreach (Outlook.Attachment att in mailItem.Attachments)
                                        {
                                            try
                                            {
                                                SaveMails.Log("Attachment trouvé - Nom: " + att.FileName);
                                                SaveMails.Log("Attachment - DisplayName: " + att.DisplayName);
                                                SaveMails.Log("Attachment - Type: " + att.Type.ToString());
                                                SaveMails.Log("Attachment - Size: " + att.Size.ToString());

                                                if (Path.GetExtension(att.FileName).ToLower() == ".doc" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".docx" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".xls" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".xlsx" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".ppt" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".pptx" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".pdf" ||
                                                    Path.GetExtension(att.FileName).ToLower() == ".msg" ||
                                                    Path.GetExtension(att.FileName).ToLower().Trim() == ".jpg" ||
                                                    Path.GetExtension(att.FileName).ToLower().Trim() == ".png" ||
                                                    Path.GetExtension(att.FileName).ToLower().Trim() == ".jpeg"
                                                    )
                                                {
                                                    MailAttachement attachement = new MailAttachement
                                                    {
                                                        attachement = att.FileName,
                                                        ext = Path.GetExtension(att.FileName).ToLower(),
                                                        toSave = true,
                                                        path = "",
                                                        att = att
                                                    };

                                                    mailAttachements.Add(attachement);
                                                    SaveMails.Log("Attachment ajouté à la liste: " + att.FileName);
                                                }
                                                else
                                                {
                                                    SaveMails.Log("Attachment ignoré (extension non supportée): " + att.FileName + " - Extension: " + Path.GetExtension(att.FileName).ToLower());
                                                }
                                            }
                                            catch (System.Runtime.InteropServices.COMException comEx)
                                            {
                                                SaveMails.Log("ERREUR COM lors accès attachment: " + comEx.ErrorCode.ToString("X"));
                                                SaveMails.LogException(comEx);
                                            }
                                            catch (Exception attEx)
                                            {
                                                SaveMails.Log("ERREUR lors traitement attachment: " + attEx.Message);
                                                SaveMails.LogException(attEx);
                                            }
                                        }
                                    }
                                    else
                                    {
                                        SaveMails.Log("ATTENTION: MailItem.Attachments.Count = 0 (peut indiquer blocage sécurité)");
                                    }
                                }
                                catch (System.Runtime.InteropServices.COMException comEx)
                                {
                                    SaveMails.Log("ERREUR COM lors accès Attachments collection: " + comEx.ErrorCode.ToString("X"));
                                    SaveMails.Log("Message: " + comEx.Message);
                                    SaveMails.LogException(comEx);
                                    MessageBox.Show("Erreur d'accès aux pièces jointes. Voir log pour détails.\nCode erreur: " + comEx.ErrorCode.ToString("X"));
                                }
                                catch (Exception attEx)
                                {
                                    SaveMails.Log("ERREUR lors accès Attachments: " + attEx.Message);
                                    SaveMails.LogException(attEx);
                                    MessageBox.Show("Erreur lors de la récupération des pièces jointes: " + attEx.Message);
                                }

                                SaveMails.Log("Nombre total d'attachments ajoutés à mailAttachements: " + mailAttachements.Count);
                                SaveMails.Log("=== FIN TRAITEMENT ATTACHMENTS (INSPECTOR) ===");


                                if (mailItem != null)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(mailItem);
                                    mailItem = null;
                                }
                            }

                        }

                        // The dialog opens even when nothing was collected, in which case both
                        // lists are empty.
                        SaveMails.Log("Ouverture de la fenetre de sauvegarde");
                        var fb = new SaveMails();
                        DialogResult resultb = fb.ShowDialog();

                        // Same cleanup as after the automatic sent-mail dialog: every top-level
                        // file in gedPath is deleted, and failures are ignored.
                        bool exists = System.IO.Directory.Exists(gedPath);
                        if (exists)
                        {
                            string[] files = System.IO.Directory.GetFiles(Globals.ThisAddIn.gedPath);
                            foreach (string filePath in files)
                            {
                                try
                                {
                                    System.IO.File.Delete(filePath);

                                }
                                catch (Exception ex) { }
                            }

                        }



                        break;
                    case "btnOpenhelp":
                        // The help URL is built from the fixed key and the current user, which may
                        // be null if the user fetch was skipped. Process.Start hands the URL to
                        // the system's default handler.
                        Help h = new Help("addinOutlookGed");
                        string urlHelp = h.getUrlHelp(user);
                        try
                        {
                            System.Diagnostics.Process.Start(urlHelp);
                        }
                        catch (Exception ex)
                        {
                            System.Windows.Forms.MessageBox.Show(ex.Message);
                        }


                        break;
                    default:
                        break;
                }
            }
            catch (Exception ex)
            {

                // Besides the log entry, the user sees the message with source and stack, then the
                // full exception text, then the extracted line number.
                SaveMails.Log("Exception dans " + control.Id);
                SaveMails.LogException(ex);
                MessageBox.Show(ex.Message + ex.Source + ex.StackTrace);
                MessageBox.Show(ex.ToString());
                MessageBox.Show(GetLineNumber(ex));
            }
        }


        public string GetLineNumber(Exception ex)
        {

            int lineNumber = 0;
            const string lineSearch = ":line ";
            int index = ex.StackTrace.LastIndexOf(lineSearch);
            if (index != -1)
            {
                string lineNumberText = ex.StackTrace.Substring(index + lineSearch.Length);
                if (int.TryParse(lineNumberText, out lineNumber))
                {

                }
            }
            return lineNumber.ToString();
        }

        /// <summary>
        /// Reads the token and URL from a fixed subkey of the current user's registry hive. A
        /// missing key or missing values leave both fields as they were, empty by default. A value
        /// that is not a string becomes null through the as cast.
        /// </summary>
        private void getValuesFromRegistry()
        {
            RegistryKey key = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Top System\GED");
            if (key != null)
            {
                object tokenValue = key.GetValue("token");
                if (tokenValue != null)
                {
                    token = tokenValue as string;
                }

                object urlValue = key.GetValue("url");
                if (urlValue != null)
                {
                    smacUrl = urlValue as string;
                }
            }

        }

        /// <summary>
        /// Runs while the add-in starts and decides whether the ribbon appears at all. If the
        /// server check fails, null is returned with offline still false, so no ribbon is shown and
        /// no offline dialog appears. If the check succeeds but the URL or token is missing, the
        /// ribbon is built with user left null. If the user fetch throws a WebException, offline is
        /// set and null is returned. Other exceptions are not caught here.
        /// </summary>
        protected override Microsoft.Office.Core.IRibbonExtensibility CreateRibbonExtensibilityObject()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(this.logFilePath));
            // The ini file is read from a fixed vendor folder under the machine-wide common
            // application data folder (typically C:\ProgramData), not from the user's profile.
            var path = string.Format(@"{0}\Top System\Miridor\avo.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));
            var configParser = new ConfigParser(path);
            MiridorRuban Ruban = null;
            // The value 30000 is passed as given to the config parser's availability check; the
            // rest of this method depends only on its true or false result.
            if (configParser.IsServerAvailable(30000))
            {
                try
                {
                    getValuesFromRegistry();
                    if (!string.IsNullOrEmpty(smacUrl) && !string.IsNullOrEmpty(token))
                    {
                        // The Windows logon name is appended to the URL as-is, with no escaping.
                        string username = Environment.UserName;

                        // WebClient.DownloadData throws a WebException on connection failures and
                        // on non-success HTTP status codes. Both cases end in the offline path
                        // below.
                        using (WebClient client = new WebClient())
                        {
                            // Ajouter l'en-tête x-token avec la valeur du token
                            client.Headers.Add("x-token", this.token);

                            // Envoyer la requête GET
                            byte[] responseData = client.DownloadData(smacUrl + "api/miridor/user/" + username);

                            // Convertir la réponse en string
                            string responseString = Encoding.UTF8.GetString(responseData);
                            // The response is expected to be a JSON array of users, of which only
                            // the first is kept. An empty array leaves user null.
                            user = JsonConvert.DeserializeObject<List<User>>(responseString).FirstOrDefault();

                        }
                    }

                    // The ribbon is created only after the user step has either succeeded or been
                    // skipped for lack of a URL or token.
                    Ruban = new MiridorRuban();
                }
                catch (WebException ex)
                {
                    SaveMails.Log("Erreur de recuperation des données pour le user " + Environment.UserName);
                    SaveMails.LogException(ex);
                    offline = true;
                }
                if (offline) return null;
            }
            return Ruban;
        }

        /// <summary>
        /// Appends one timestamped line per call, opening and closing the file each time, to the
        /// same file that logFilePath points to. This is separate from SaveMails.Log, which the
        /// rest of this class uses. A write failure is shown to the user in a message box.
        /// </summary>
        public void Log(string message)
        {
            try
            {
                using (StreamWriter writer = new StreamWriter(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Miridor", "log.txt"), true))
                {
                    writer.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss} - {message}");
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Erreur lors de l'écriture du log : " + ex.Message);
            }
        }

        #region Code généré par le concepteur VSTO

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InternalStartup()
        {
            // Startup and shutdown handlers are wired here.
            this.Startup += new System.EventHandler(ThisAddIn_Startup);
            this.Shutdown += new System.EventHandler(ThisAddIn_Shutdown);
        }
        #endregion
        #endregion
    }
}
