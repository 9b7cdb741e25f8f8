using System;
using System.Collections.Generic;
using System.Diagnostics;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Office.Tools.Outlook;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.Win32;
using System.Net;
using Newtonsoft.Json;

namespace Miridor.Addins.OutlookV2
{
    [global::Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)]
    [global::System.Security.Permissions.PermissionSetAttribute(global::System.Security.Permissions.SecurityAction.Demand, Name = "FullTrust")]
    public sealed partial class ThisAddIn : Microsoft.Office.Tools.Outlook.OutlookAddInBase
    {
        string token = string.Empty;
        string smacUrl = string.Empty;
        /// <summary>
        /// Working folder for attachment files. Its contents are deleted after every save dialog,
        /// so nothing that must be kept may be placed there.
        /// </summary>
        string gedPath = @"C:\Addins\";
        string openEntite = "affaire";
        string searchTxt = string.Empty;
        string entitydata = string.Empty;
        string aff_code = string.Empty;
        public string filtredAffCode = string.Empty;
        /// <summary>
        /// Direction code read by the save dialog: "OO" for mails from a sent folder, "OI" for all
        /// others. It is reassigned on every save.
        /// </summary>
        public string mode = "OO";
        string typeEntite = "AFF";
        /// <summary>
        /// mails and mailAttachements are public because the SaveMails form reads them. They are
        /// rebuilt on every filing action.
        /// </summary>
        public List<MailData> mails = new List<MailData>();
        public List<MailAttachement> mailAttachements = new List<MailAttachement>();
        string comment = string.Empty;
        public bool offline = false;
        string logFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Miridor", "log.txt");

        /// <summary>
        /// The offline warning form appears only while the showOfflineAlertGed value is absent. Any
        /// stored value, whatever its content, suppresses it. A registry read error is swallowed
        /// and no form appears.
        /// </summary>
        private void showOfflineAlert()
        {
            string hivePath = @"HKEY_CURRENT_USER\Software\Fabrikam Works";
            string keyName = "showOfflineAlertGed";

            try
            {
                object value = Registry.GetValue(hivePath, keyName, null);
                if (value == null)
                {
                    FormOffline form = new FormOffline();
                    form.ShowDialog();
                }

            }
            catch (System.Exception ex)
            {
            }
        }

        /// <summary>
        /// Runs when an item lands in a watched folder and files that single sent mail, then opens
        /// the save dialog. A non-mail item arrives here as null after the cast.
        /// </summary>
        private void SentEmail_ItemAdd(object Item)
        {
            Microsoft.Office.Interop.Outlook.MailItem mailItem = Item as Microsoft.Office.Interop.Outlook.MailItem;
            
            // Both lists are shared with the SaveMails dialog and describe only the item being
            // filed now. Clearing them first keeps an earlier selection from being filed again.
            mails.Clear();
            mailAttachements.Clear();
            MailData mailData = new MailData();
            mailData.id_mailfolderpath = "";
            mailData.id_mailto = "";
            if (mailItem.To != null)
            {
                mailData.id_mailto = mailItem.To.ToString();
            }

            mailData.id_mailcc = "";
            if (mailItem.CC != null)
            {
                mailData.id_mailcc = mailItem.CC.ToString();
            }

            mailData.id_mailbcc = "";
            if (mailItem.BCC != null)
            {
                mailData.id_mailbcc = mailItem.BCC.ToString();
            }

            mailData.id_mailsendername = "";
            if(mailItem.Sender!=null && mailItem.Sender.Name!=null)
            {
                mailData.id_mailsendername = mailItem.Sender.Name.ToString();
            }
           

            mailData.id_mailsenderemailaddress = "";
            if (mailItem.SenderEmailAddress != null)
            {
                mailData.id_mailsenderemailaddress = mailItem.SenderEmailAddress;
            }

            mailData.id_mailsubject = "";
            if (mailItem.Subject != null)
            {
                // The subject is split on the last occurrence of refMail. Text before it becomes
                // the stored subject and the first space-separated word after the marker becomes
                // the case code, with one character after the marker skipped as a separator. For
                // example, with refMail "REF" and subject "Contract REF AB12 follow", the stored
                // subject is "Contract " and filtredAffCode is "AB12". If the marker ends the
                // subject, the start index passes the string end and Substring throws.
                if (mailItem.Subject.ToString().Contains(Globals.ThisAddIn.user.refMail.Trim()))
                {
                    // Before the marker, LastIndexOf searches for refMail untrimmed, while the
                    // other searches use the trimmed value. If refMail carries spaces, the two
                    // positions can differ.
                    string code = mailItem.Subject.ToString().Substring(0, mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail));
                    string[] afCodeArray = mailItem.Subject.ToString().Substring(mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1).Split(' ');
                    // filtredAffCode is add-in wide and is overwritten by every mail whose subject
                    // holds the marker, so after a multi-selection it holds the code of the last
                    // such mail.
                    Globals.ThisAddIn.filtredAffCode = afCodeArray[0];
                    mailData.id_mailsubject = code;
                }
                else
                {
                    mailData.id_mailsubject = mailItem.Subject.ToString();
                }
            }

            mailData.id_mailconversation = "";


            // Outlook dates are formatted with a fixed pattern so the stored text does not depend
            // on the user's culture.
            mailData.id_mailreceivedtime = mailItem.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
            mailData.id_mailsenton = mailItem.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
            mailData.id_mailcreationtime = mailItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
            
            mailData.id_mailsize = mailItem.Size;
            int attsCount = mailItem.Attachments.Count;
            mailData.id_mailattachmentscount = attsCount;
            mailData.mailid = mailItem.EntryID;

            mails.Add(mailData);

            // Boucle pour ajouter les PJ a sauvegarder
            if (mailItem.Attachments.Count > 0)
            {
                foreach (Attachment a in mailItem.Attachments)
                {
                    Debug.WriteLine(a.FileName + Path.GetExtension(a.FileName));
                    // Only Office documents, PDF, saved Outlook messages and JPEG/PNG images are
                    // offered for filing. Any other extension is left out, and so is a file name
                    // with no extension. The comparison is case-insensitive, so ".PDF" is kept.
                    if (Path.GetExtension(a.FileName).ToString().ToLower() == ".doc" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".docx" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".xls" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".xlsx" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".ppt" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".pptx" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".pdf" ||
                        Path.GetExtension(a.FileName).ToString().ToLower() == ".msg" ||
                        Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg" ||
                        Path.GetExtension(a.FileName).ToLower().Trim() == ".png" ||
                        Path.GetExtension(a.FileName).ToLower().Trim() == ".jpeg" ||
                        Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg")
                    {
                        MailAttachement mailAttachement = new MailAttachement();
                        mailAttachement.attachement = a.FileName.ToString();
                        mailAttachement.ext = Path.GetExtension(a.FileName).ToString().ToLower();
                        mailAttachement.toSave = true;
                        mailAttachement.path = "";
                        // The live Attachment object is kept so SaveMails can read the attachment
                        // later. It stays in the list after the parent mail is released below.
                        mailAttachement.att = a;


                        mailAttachements.Add(mailAttachement);
                    }
                }
            }
            // The COM reference to the mail is released before the dialog opens so Outlook does
            // not keep the item pinned while the modal form is shown.
            Marshal.ReleaseComObject(mailItem);
            mailItem = null;


            SaveMails saveMails = new SaveMails();
            // ShowDialog blocks here until the user closes the save window, so the cleanup below
            // runs only after filing is done.
            DialogResult buttonDialogResult = saveMails.ShowDialog();


            // Every file left in gedPath after the dialog is deleted. A file that cannot be
            // deleted, such as one still open in another program, is skipped without notice and
            // remains until the next run.
            if (Directory.Exists(gedPath))
            {
                string[] userFiles = Directory.GetFiles(Globals.ThisAddIn.gedPath);
                foreach (string file in userFiles)
                {
                    try
                    {
                        File.Delete(file);

                    }
                    catch (System.Exception ex)
                    {
                    }
                }
            }
        }

        private void ThisAddIn_Shutdown(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Single ribbon callback dispatching on the control Id. Any exception inside any button is
        /// logged and shown to the user in three message boxes instead of reaching Outlook.
        /// </summary>
        public void OnAction(IRibbonControl control)
        {
            try
            {
                switch (control.Id)
                {

                    case "btnOpenIntradoc":
                        // The open dialog is offered only when the active window is a mail
                        // inspector. From the explorer, or with a non-mail item, the button does
                        // nothing.
                        object activeWindow = Application.ActiveWindow();
                        if (activeWindow is Inspector)
                        {
                            Inspector activeInspector = Application.ActiveInspector();
                            if (activeInspector.CurrentItem is MailItem)
                            {
                                MailItem openedMail = activeInspector.CurrentItem as MailItem;
                                OpenDocMails openDocMails = new OpenDocMails();
                                openDocMails.mailItem = openedMail;
                                DialogResult openDialogResult = openDocMails.ShowDialog();
                            }
                        }
                        break;

                    case "btnSaveIntradoc":
                        Log2("Bouton Sauver dans la GED");

                        Log2("Récuperation des emails à sauver");
                        // The active window is captured once here and checked again further down.
                        // When an inspector is in front, its branch clears and refills the lists,
                        // so the open mail replaces whatever the explorer selection added.
                        object item = Application.ActiveWindow();
                        Explorer explorer = Application.ActiveExplorer();
                        string folderName = explorer.CurrentFolder.Name.ToString().ToLower();

                        
                        // The lower-cased folder name decides direction: known sent-folder names
                        // in French, English and Dutch give mode "OO" (outgoing) and every other
                        // folder gives "OI". A renamed or other-language sent folder is therefore
                        // treated as incoming.
                        if (folderName == "éléments envoyés" || folderName == "sent" || folderName == "eléments envoyés" || folderName == "messages envoyés" || folderName == "sent items" || folderName == "verzonden items" || folderName == "Verzonden items")
                        {
                            Globals.ThisAddIn.mode = "OO";
                        }
                        else
                        {
                            Globals.ThisAddIn.mode = "OI";
                        }

                        if (explorer != null && explorer.Selection != null && explorer.Selection.Count > 0)
                        {
                            Log2("Email à sauver depuis l'explorer Outlook");
                            mails.Clear();
                            mailAttachements.Clear();
                            // Delivery reports and mails are handled separately. Any other
                            // selected item type is ignored and adds nothing to the lists.
                            foreach (object selectedItem in explorer.Selection)
                            {
                                // Report items have no recipients, sender or sent time, so those
                                // fields stay empty. Their attachments are counted but never
                                // offered for saving.
                                if (selectedItem is ReportItem)
                                {
                                    Log2("Item ReportItem");
                                    // *********
                                    // ***
                                    // ***ON EST DANS UN EXPLORER
                                    // ***
                                    // *********
                                    Microsoft.Office.Interop.Outlook.ReportItem messageItemselectedItem = (Microsoft.Office.Interop.Outlook.ReportItem)selectedItem;

                                    MailData mailData = new MailData();
                                    mailData.id_mailfolderpath = "";
                                    mailData.id_mailto = "";
                                    mailData.id_mailcc = "";
                                    mailData.id_mailbcc = "";
                                    mailData.id_mailsendername = "";
                                    mailData.id_mailsenderemailaddress = "";
                                    mailData.id_mailsubject = "";

                                    if (messageItemselectedItem.Subject != null)
                                    {
                                        if (messageItemselectedItem.Subject.ToString().Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                        {
                                            string code = messageItemselectedItem.Subject.ToString().Substring(0, messageItemselectedItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail));
                                            string[] afCodeArray = messageItemselectedItem.Subject.ToString().Substring(messageItemselectedItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1).Split(' ');
                                            Globals.ThisAddIn.filtredAffCode = afCodeArray[0];
                                            mailData.id_mailsubject = code;
                                        }
                                        else
                                        {
                                            mailData.id_mailsubject = messageItemselectedItem.Subject.ToString();
                                        }
                                    }
                                    mailData.id_mailconversation = "";
                                    mailData.id_mailreceivedtime = "";
                                    mailData.id_mailsenton = "";
                                    mailData.id_mailcreationtime = messageItemselectedItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    mailData.id_mailsize = messageItemselectedItem.Size;
                                    int attsCount = messageItemselectedItem.Attachments.Count;
                                    mailData.id_mailattachmentscount = attsCount;
                                    mailData.mailid = messageItemselectedItem.EntryID;

                                    mails.Add(mailData);
                                }

                                // Not an else branch: an item is matched against both types, but
                                // one object is only ever a ReportItem or a MailItem.
                                if (selectedItem is MailItem)
                                {
                                    Log2("Item MailItem");
                                    
                                    MailItem mailItem = selectedItem as MailItem;

                                    MailData mailData = new MailData();
                                    mailData.id_mailfolderpath = "";
                                    mailData.id_mailto = "";
                                    if (mailItem.To != null)
                                    {
                                        mailData.id_mailto = mailItem.To.ToString();
                                    }

                                    mailData.id_mailcc = "";
                                    if (mailItem.CC != null)
                                    {
                                        mailData.id_mailcc = mailItem.CC.ToString();
                                    }

                                    mailData.id_mailbcc = "";
                                    if (mailItem.BCC != null)
                                    {
                                        mailData.id_mailbcc = mailItem.BCC.ToString();
                                    }

                                    mailData.id_mailsendername = "";
                                    if (mailItem.Sender != null && mailItem.Sender.Name != null)
                                    {
                                        mailData.id_mailsendername = mailItem.Sender.Name.ToString();
                                    }


                                    mailData.id_mailsenderemailaddress = "";
                                    if (mailItem.SenderEmailAddress != null)
                                    {
                                        mailData.id_mailsenderemailaddress = mailItem.SenderEmailAddress;
                                    }

                                    mailData.id_mailsubject = "";
                                    if (mailItem.Subject != null)
                                    {
                                        if (mailItem.Subject.ToString().Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                        {
                                            string code = mailItem.Subject.ToString().Substring(0, mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail));
                                            string[] afCodeArray = mailItem.Subject.ToString().Substring(mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1).Split(' ');
                                            Globals.ThisAddIn.filtredAffCode = afCodeArray[0];
                                            mailData.id_mailsubject = code;
                                        }
                                        else
                                        {
                                            mailData.id_mailsubject = mailItem.Subject.ToString();
                                        }
                                    }

                                    mailData.id_mailconversation = "";


                                    mailData.id_mailreceivedtime = mailItem.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    mailData.id_mailsenton = mailItem.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
                                    mailData.id_mailcreationtime = mailItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                    mailData.id_mailsize = mailItem.Size;
                                    int attsCount = mailItem.Attachments.Count;
                                    mailData.id_mailattachmentscount = attsCount;
                                    mailData.mailid = mailItem.EntryID;

                                    Log2("MailId : " + mailData.mailid);
                                    Log2("Nombre de piéces joints dans l'email : " + mailItem.Attachments.Count.ToString());

                                    mails.Add(mailData);

                                    // Boucle pour ajouter les PJ a sauvegarder
                                    if (mailItem.Attachments.Count > 0)
                                    {
                                        foreach (Attachment a in mailItem.Attachments)
                                        {
                                            Log2("Nom de la piéce jointe : " + a.FileName.ToString());
                                            if (Path.GetExtension(a.FileName).ToString().ToLower() == ".doc" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".docx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".xls" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".xlsx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".ppt" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".pptx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".pdf" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".msg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".png" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpeg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg")
                                            {
                                                MailAttachement mailAttachement = new MailAttachement();
                                                mailAttachement.attachement = a.FileName.ToString();
                                                mailAttachement.ext = Path.GetExtension(a.FileName).ToString().ToLower();
                                                mailAttachement.toSave = true;
                                                mailAttachement.path = "";
                                                mailAttachement.att = a;


                                                mailAttachements.Add(mailAttachement);
                                                Log2("piéce jointe : " + a.FileName.ToString() + " ajouter");
                                            }
                                        }
                                    }
                                    Log2("Nombre de piéces joints disponible à sauvegarde : " + mailAttachements.Count.ToString());
                                    // Releasing inside the loop frees each selected mail as soon
                                    // as it is read, rather than holding every selected item until
                                    // the method ends.
                                    Marshal.ReleaseComObject(mailItem);
                                    mailItem = null;
                                }
                            }
                        }


                        // Inspector branch: a mail or report open in its own window is filed
                        // instead of the explorer selection.
                        if (item is Inspector)
                        {
                            Log2("Email à sauver depuis l'inspecteur Outlook");
                            mails.Clear();
                            mailAttachements.Clear();
                            Microsoft.Office.Interop.Outlook.Inspector inspector = Application.ActiveInspector();
                            if (inspector.CurrentItem is Microsoft.Office.Interop.Outlook.ReportItem)
                            {
                                // *********
                                // ***
                                // ***ON EST DANS UN INSPECTEUR DE REPORT
                                // ***
                                // *********

                                Microsoft.Office.Interop.Outlook.ReportItem messageItem = (Microsoft.Office.Interop.Outlook.ReportItem)inspector.CurrentItem;


                                MailData mailData = new MailData();
                                mailData.id_mailfolderpath = "";
                                mailData.id_mailto = "";
                                mailData.id_mailcc = "";
                                mailData.id_mailbcc = "";
                                mailData.id_mailsendername = "";
                                mailData.id_mailsenderemailaddress = "";
                                mailData.id_mailsubject = "";
                                if (messageItem.Subject != null)
                                {
                                    if (messageItem.Subject.ToString().Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                    {
                                        string code = messageItem.Subject.ToString().Substring(0, messageItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail));
                                        string[] afCodeArray = messageItem.Subject.ToString().Substring(messageItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1).Split(' ');
                                        Globals.ThisAddIn.filtredAffCode = afCodeArray[0];
                                        mailData.id_mailsubject = code;
                                    }
                                    else
                                    {
                                        mailData.id_mailsubject = messageItem.Subject.ToString();
                                    }
                                }
                                mailData.id_mailconversation = "";
                                mailData.id_mailreceivedtime = "";
                                mailData.id_mailsenton = "";
                                mailData.id_mailcreationtime = messageItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                mailData.id_mailsize = messageItem.Size;
                                int attsCount = messageItem.Attachments.Count;
                                mailData.id_mailattachmentscount = attsCount;
                                mailData.mailid = messageItem.EntryID;

                                mails.Add(mailData);

                            }

                            if (inspector.CurrentItem is Microsoft.Office.Interop.Outlook.MailItem)
                            {
                                // *********
                                // ***
                                // ***ON EST DANS UN INSPECTEUR DE MAIL
                                // ***
                                // *********

                                Microsoft.Office.Interop.Outlook.MailItem mailItem = inspector.CurrentItem as Microsoft.Office.Interop.Outlook.MailItem;

                                // For an open mail, direction comes from the folder that holds the
                                // mail, not from the explorer's current folder, because the window
                                // may have been opened from elsewhere.
                                Microsoft.Office.Interop.Outlook.Folder folder = mailItem.Parent;
                                string currentFolderName = folder.Name.ToString().ToLower();
                                if (currentFolderName == "éléments envoyés" || currentFolderName == "sent" || currentFolderName == "eléments envoyés" || currentFolderName == "messages envoyés" || currentFolderName == "sent items" || currentFolderName == "verzonden items" || currentFolderName == "Verzonden items")
                                {
                                    Globals.ThisAddIn.mode = "OO";
                                }
                                else
                                {
                                    Globals.ThisAddIn.mode = "OI";
                                }
                                

                                MailData mailData = new MailData();
                                mailData.id_mailfolderpath = "";
                                mailData.id_mailto = "";
                                if (mailItem.To != null)
                                {
                                    mailData.id_mailto = mailItem.To.ToString();
                                }

                                mailData.id_mailcc = "";
                                if (mailItem.CC != null)
                                {
                                    mailData.id_mailcc = mailItem.CC.ToString();
                                }

                                mailData.id_mailbcc = "";
                                if (mailItem.BCC != null)
                                {
                                    mailData.id_mailbcc = mailItem.BCC.ToString();
                                }

                                mailData.id_mailsendername = "";
                                if (mailItem.Sender != null && mailItem.Sender.Name != null)
                                {
                                    mailData.id_mailsendername = mailItem.Sender.Name.ToString();
                                }


                                mailData.id_mailsenderemailaddress = "";
                                if (mailItem.SenderEmailAddress != null)
                                {
                                    mailData.id_mailsenderemailaddress = mailItem.SenderEmailAddress;
                                }

                                mailData.id_mailsubject = "";
                                if (mailItem.Subject != null)
                                {
                                    if (mailItem.Subject.ToString().Contains(Globals.ThisAddIn.user.refMail.Trim()))
                                    {
                                        string code = mailItem.Subject.ToString().Substring(0, mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail));
                                        string[] afCodeArray = mailItem.Subject.ToString().Substring(mailItem.Subject.ToString().LastIndexOf(Globals.ThisAddIn.user.refMail.Trim()) + Globals.ThisAddIn.user.refMail.Trim().Length + 1).Split(' ');
                                        Globals.ThisAddIn.filtredAffCode = afCodeArray[0];
                                        mailData.id_mailsubject = code;
                                    }
                                    else
                                    {
                                        mailData.id_mailsubject = mailItem.Subject.ToString();
                                    }
                                }

                                mailData.id_mailconversation = "";


                                mailData.id_mailreceivedtime = mailItem.ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss");
                                mailData.id_mailsenton = mailItem.SentOn.ToString("yyyy-MM-dd HH:mm:ss");
                                mailData.id_mailcreationtime = mailItem.CreationTime.ToString("yyyy-MM-dd HH:mm:ss");
                                mailData.id_mailsize = mailItem.Size;
                                int attsCount = mailItem.Attachments.Count;
                                mailData.id_mailattachmentscount = attsCount;
                                mailData.mailid = mailItem.EntryID;

                                Log2("MailId : " + mailData.mailid);
                                Log2("Nombre de piéces joints dans l'email : " + mailItem.Attachments.Count.ToString());
                                mails.Add(mailData);

                                // Boucle pour ajouter les PJ a sauvegarder
                                if (mailItem.Attachments.Count > 0)
                                {
                                    foreach (Attachment a in mailItem.Attachments)
                                    {
                                        Log2("Nom de la piéce jointe : " + a.FileName.ToString());
                                        if (Path.GetExtension(a.FileName).ToString().ToLower() == ".doc" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".docx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".xls" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".xlsx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".ppt" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".pptx" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".pdf" ||
                                            Path.GetExtension(a.FileName).ToString().ToLower() == ".msg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".png" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpeg" ||
                                            Path.GetExtension(a.FileName).ToLower().Trim() == ".jpg")
                                        {
                                            MailAttachement mailAttachement = new MailAttachement();
                                            mailAttachement.attachement = a.FileName.ToString();
                                            mailAttachement.ext = Path.GetExtension(a.FileName).ToString().ToLower();
                                            mailAttachement.toSave = true;
                                            mailAttachement.path = "";
                                            mailAttachement.att = a;

                                            
                                            mailAttachements.Add(mailAttachement);
                                            Log2("piéce jointe : " + a.FileName.ToString() + " ajouter");
                                        }
                                    }
                                }

                                Log2("Nombre de piéces joints disponible à sauvegarde : " + mailAttachements.Count.ToString());
                                Marshal.ReleaseComObject(mailItem);
                                mailItem = null;
                            }
                        }

                        Log2("Ouverture de la fenetre de sauvegarde");
                        // The dialog opens even when no mail or report was collected. In that case
                        // it receives empty lists.
                        SaveMails saveMails = new SaveMails();
                        DialogResult buttonDialogResult = saveMails.ShowDialog();


                        if (Directory.Exists(gedPath))
                        {
                            string[] userFiles = Directory.GetFiles(Globals.ThisAddIn.gedPath);
                            foreach (string file in userFiles)
                            {
                                try
                                {
                                    File.Delete(file);
                                    
                                }
                                catch (System.Exception ex)
                                {
                                }
                            }
                        }
                        break;

                    case "btnOpenhelp":

                        // The help page is looked up by the key "addinOutlookGed" and the current
                        // user. Process.Start hands the address to the shell's default handler,
                        // and a failure is only shown, not logged.
                        Help gedHelp = new Help("addinOutlookGed");
                        string url = gedHelp.getUrlHelp(Globals.ThisAddIn.user);
                        try
                        {
                            System.Diagnostics.Process.Start(url);
                        }
                        catch (System.Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }

                        break;




                }
            }
            catch (System.Exception ex)
            {
                Log2("Exception dans " + control.Id);
                Log2(ex.Message);
                MessageBox.Show(ex.Message + ex.Source + ex.StackTrace);
                MessageBox.Show(ex.ToString());
                MessageBox.Show(GetLineNumber(ex));
            }
            
        }

        /// <summary>
        /// Returns the number after the last ":line " in the stack trace, which is the deepest
        /// frame. If that text does not parse as a whole integer, or the trace has no line
        /// information, it returns "0".
        /// </summary>
        public string GetLineNumber(System.Exception ex)
        {
            var lineNumber = 0;
            const string lineSearch = ":line ";
            var index = ex.StackTrace.LastIndexOf(lineSearch);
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
        /// Reads the API token and base address from the current user's GED key. A missing key or
        /// value leaves the previous field value (empty at start) untouched, and a value that is
        /// not a string becomes null.
        /// </summary>
        private void getValuesFromRegistry()
        {
            // pour récupérer la clé contenant les infos du user
            RegistryKey parentKey = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Fabrikam Works\GED");

            if (parentKey != null)
            {
                object tokenRegistry = parentKey.GetValue("token");
                if (tokenRegistry != null)
                {
                    token = tokenRegistry as string;
                }

                object registreValue = parentKey.GetValue("url");
                if (registreValue != null)
                {
                    smacUrl = registreValue as string;
                }
            }
        }

        protected override Microsoft.Office.Core.IRibbonExtensibility CreateRibbonExtensibilityObject()
        {

            // The log folder is created before anything is written, because Log2 opens the file
            // directly and would fail on a missing folder.
            Directory.CreateDirectory(Path.GetDirectoryName(logFilePath));

            // Création et ouverture du fichier de log
            File.AppendAllText(logFilePath, "Log started: " + DateTime.Now + Environment.NewLine);
            

            Log2("Démarrage Addin Miridor Outlook ");
            string iniFilePath = string.Format(@"{0}\Fabrikam Works\Miridor\avo.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));
            ConfigParser config = new ConfigParser(iniFilePath);

            MiridorRuban ribbon = null;
            // Vérification de la connexion et recuperation des données
            if (config.IsServerAvailable(30000))
            {
                try
                {
                    getValuesFromRegistry();
                    // User details are requested only when both the address and the token are set.
                    // Without them the ribbon is still created.
                    if (!string.IsNullOrEmpty(smacUrl) && !string.IsNullOrEmpty(token))
                    {
                        // récuperation des infos utilisateurs
                        string userName = Environment.UserName;
                        using (WebClient client = new WebClient())
                        {
                            client.Headers.Add("x-token", token);
                            // smacUrl is joined without a separator, so it must end with "/". For
                            // example, "X/" with user "jdoe" gives "X/api/miridor/user/jdoe".
                            byte[] buffer = client.DownloadData(string.Format("{0}api/miridor/user/{1}", smacUrl, userName));
                            string userStr = Encoding.UTF8.GetString(buffer);
                            List<User> refUtilisateurs = JsonConvert.DeserializeObject<List<User>>(userStr);
                            Log2 ("Info User : " + userName + " " + userStr);
                        }
                    }


                    // Création du ruban avec les données
                    ribbon = new MiridorRuban();
                }
                catch (WebException ex)
                {
                    // Gestion des erreurs lors de la récupération des données
                    Log2("Erreur de recuperation des données pour le user " + Environment.UserName);
                    Log2(ex.Message);
                    // Only a WebException marks the add-in offline and suppresses the ribbon.
                    // Other exceptions leave this method and reach the Office host.
                    offline = true;
                }
                if (offline == true)
                {
                    Log2("Ribbon Return Null");
                    return null;
                }
            }
            Log2("Ribbon Return MiridorRuban");
            return ribbon;
        }

        #region Internal Startup
        private void InternalStartup()
        {
            // Startup and Shutdown are wired here because FinishInitialization calls
            // InternalStartup just before OnStartup raises Startup.
            this.Startup += new System.EventHandler(ThisAddIn_Startup);
            this.Shutdown += new System.EventHandler(ThisAddIn_Shutdown);
        }
        #endregion


        /// <summary>
        /// Opens, appends one timestamped line and closes the file on every call, so each entry is
        /// on disk even if Outlook ends abruptly. A write failure shows a message box each time it
        /// happens.
        /// </summary>
        public void Log2(string message)
        {
            try
            {
                // The path is rebuilt here rather than taken from logFilePath, but it resolves to
                // the same file under the roaming application data folder.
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

    }
}

#pragma warning restore 1591
