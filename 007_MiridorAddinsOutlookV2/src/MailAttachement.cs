/*
 * Plain data holder pairing an Outlook Interop Attachment with a save flag and three string
 * properties.
 */
using Microsoft.Office.Interop.Outlook;

namespace Miridor.Addins.OutlookV2
{
    public class MailAttachement
    {
        public bool toSave { get; set; }
        public string attachement { get; set; }
        public string ext { get; set; }
        public string path { get; set; }
        public Attachment att { get; set; }
    }
}
