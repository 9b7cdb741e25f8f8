/*
 * Plain data holder of twelve settable string properties and two integer ones, with no logic. The
 * values named as times are kept as strings, so any formatting or parsing is left to whoever fills
 * or reads the object.
 */
namespace Miridor.Addins.OutlookV2
{
    public class MailData
    {
        public string id_mailfolderpath { get; set; }
        public string id_mailto { get; set; }
        public string id_mailcc { get; set; }
        public string id_mailbcc { get; set; }
        public string id_mailsendername { get; set; }
        public string id_mailsenderemailaddress { get; set; }
        public string id_mailsubject { get; set; }
        public string id_mailconversation { get; set; }
        public string id_mailreceivedtime { get; set; }
        public string id_mailsenton { get; set; }
        public string id_mailcreationtime { get; set; }
        public int id_mailsize { get; set; }
        public int id_mailattachmentscount { get; set; }
        public string mailid { get; set; }
    }
}
