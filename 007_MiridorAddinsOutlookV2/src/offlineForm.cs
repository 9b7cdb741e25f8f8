/*
 * FormOffline is the alert shown when the document server at smacUrl cannot be reached; if its
 * checkbox is ticked, closing it writes a registry value that turns the alert off. Help builds a
 * time-based guid and an encoded page string in its constructor, and getUrlHelp posts them with
 * the user's codes to the server's help endpoint and returns the help URL it gets back.
 */
using System;
using System.Data;
using System.Text;
using System.Windows.Forms;
using Microsoft.Win32;
using O = Microsoft.Office.Interop.Outlook;
using Microsoft.Office.Tools.Outlook;
using System.Collections.Specialized;
using System.Net;
using Newtonsoft.Json.Linq;
using System.Web;
using Miridor.Addins.OutlookV2;
using Microsoft.Office.Tools.Ribbon;

namespace Miridor.Addins.OutlookV2
{
    public partial class FormOffline : Form
    {
        public FormOffline()
        {
            InitializeComponent();
        }

        private void FormOffline_Load(object sender, EventArgs e)
        {
            // The message reads smacUrl when the form loads, so it shows the add-in's current
            // server address.
            lblInfo.Text = $"Impossible d'accéder au serveur de la GED {Globals.ThisAddIn.smacUrl}. Le mode hors ligne pour les addins sera activé.";
        }

        private void button1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Runs on any close, whether from the OK button or the window's close box. An unchecked
        /// box writes nothing, so this form never turns the alert back on.
        /// </summary>
        private void FormOffline_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (chkDisable.Checked)
            {
                string keyPath = @"HKEY_CURRENT_USER\Software\Top System";
                string keyName = "showOfflineAlertGed";
                string newValue = "False";

                // Enregistrer la configuration dans le registre
                try
                {
                    // SetValue creates the key under HKEY_CURRENT_USER if it is missing, and any
                    // failure is swallowed so closing the form still succeeds.
                    Registry.SetValue(keyPath, keyName, newValue, RegistryValueKind.String);
                }
                catch (Exception)
                {
                    // Les erreurs d'écriture dans le registre sont ignorées
                }
            }
        }
    }

    public class Help
    {
        private string guid;
        private string page;

        /// <summary>
        /// guid is whole days since 1970-01-01 times 86400, plus today's local clock in seconds,
        /// minus 3600, all times 23. One day after 1970 at 00:00:00 gives (86400 − 3600) × 23 =
        /// 1904400.
        /// </summary>
        public Help(string helppage)
        {
            DateTime jsTime = new DateTime(1970, 1, 1);

            TimeSpan jsTimeSpan = DateTime.Today - jsTime;
            int days = (int)jsTimeSpan.TotalDays;
            long sec = (days * 24 * 3600) + (DateTime.Now.Hour * 3600) + (DateTime.Now.Minute * 60) + DateTime.Now.Second - 3600;

            long guidTmp = sec * 23L;

            guid = guidTmp.ToString();

            page = helppage;

            DateTime now = DateTime.Now;
            int seconde = now.Second;
            int minute = now.Minute;
            int hour = now.Hour;
            // For page "A" at 14:05:37, the inner f_string2code("A", 17) gives "52", and wrapping
            // it in minute digit "5" and hour digit "4" gives "5524". Encoding that with offset 0
            // gives "35353234", and the seconds digits "3" and "7" around it give "3353532347".
            string s_string2code = seconde.ToString().Substring(0, 1);
            string s_string2code2 = seconde.ToString().Substring(seconde.ToString().Length - 1, 1);
            string m_string2code = minute.ToString().Substring(0, 1);
            string h_string2code = hour.ToString().Substring(hour.ToString().Length - 1, 1);
            page = s_string2code + f_string2code(m_string2code + f_string2code(page, 17) + h_string2code, 0) + s_string2code2;
        }

        /// <summary>
        /// Each character's code plus aOffset is written in hex and padded to at least two digits.
        /// Codes above 255 give three or more digits, so output width per character is not fixed.
        /// </summary>
        public static string f_string2code(string inputString, int aOffset)
        {
            string result = "";
            int length = inputString.Length;
            int index = 0;
            while (index < length)
            {
                string hex = f_convert_to_hex(inputString[index] + aOffset);
                if (hex.Length == 1) hex = "0" + hex;
                result += hex;
                index = index + 1;
            }
            return result;
        }

        public static string f_convert_to_hex(int alNumber)
        {
            // Recursion emits the most significant digit first; 82 becomes f_convert_to_hex(5) +
            // "2" = "52".
            if (alNumber > 15) return f_convert_to_hex(alNumber / 16) + f_dec_to_hex(alNumber % 16);
            return f_dec_to_hex(alNumber);
        }

        /// <summary>
        /// Values 10 to 15 become uppercase "A" to "F"; 0 to 9 are returned as their decimal text.
        /// </summary>
        public static string f_dec_to_hex(int aiNumber)
        {
            string hexDigit;
            switch (aiNumber)
            {
                case 10:
                    hexDigit = "A";
                    break;
                case 11:
                    hexDigit = "B";
                    break;
                case 12:
                    hexDigit = "C";
                    break;
                case 13:
                    hexDigit = "D";
                    break;
                case 14:
                    hexDigit = "E";
                    break;
                case 15:
                    hexDigit = "F";
                    break;
                default:
                    hexDigit = aiNumber.ToString();
                    break;
            }
            return hexDigit;
        }


        /// <summary>
        /// Sends coCode, coLg, guid and page as a form POST to smacUrl plus "api/miridor/getHelp".
        /// Because the path is appended directly, smacUrl needs a trailing '/'. The response body
        /// is read as UTF-8, then URL-decoded, and returned.
        /// </summary>
        public string getUrlHelp(User user)
        {
            // Créer les paramètres de la requête
            NameValueCollection parameters = new NameValueCollection();
            parameters.Add("coCode", user.col_Code);
            parameters.Add("coLg", user.col_Lg);
            parameters.Add("guid", guid);
            parameters.Add("page", page);

            // Effectuer la requête POST
            using (WebClient client = new WebClient())
            {
                client.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                // The token is read from the add-in at call time, not when Help is built.
                client.Headers.Add("x-token", Globals.ThisAddIn.token);

                byte[] response = client.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/getHelp", "POST", parameters);
                string responseString = Encoding.UTF8.GetString(response);

                // Décodage de l'URL-encoded string
                string decodedUrl = HttpUtility.UrlDecode(responseString);

                return decodedUrl;
            }
        }
    }
}
