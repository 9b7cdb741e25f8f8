/*
 * Looks up cases, contacts or tariffs through the web API for the text the add-in holds, once when
 * the form loads and again at each change of the text. Each match keeps its code, name and display
 * text in list order, so the selected index gives the code and name that the caller reads after
 * ShowDialog returns OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// Finds a case, a contact or a tariff (ThisAddIn.openEntite) in the store from the text typed
    /// (ThisAddIn.searchTxt): the matches are listed, and the one chosen gives code and name.
    /// </summary>
    public class Search : Form
    {
        /// <summary>
        /// Both stay empty unless a match is chosen.
        /// </summary>
        public string code = string.Empty;
        public string name = string.Empty;

        private readonly TextBox txtSearch = new TextBox { Name = "txtSearch", Dock = DockStyle.Top };
        private readonly ListBox lstResults = new ListBox { Name = "lstResults", Dock = DockStyle.Fill };
        private readonly Button btnOk = new Button { Name = "btnOk", Text = "OK", Dock = DockStyle.Bottom };
        private List<string[]> matches = new List<string[]>();

        public Search()
        {
            Text = "Recherche";
            Controls.Add(lstResults);
            Controls.Add(txtSearch);
            Controls.Add(btnOk);
            AcceptButton = btnOk;
            txtSearch.Text = Globals.ThisAddIn.searchTxt;
            // The text is set before this handler is attached, so no request goes out until Load;
            // after that, each keystroke sends one.
            txtSearch.TextChanged += (s, e) => FindMatches();
            lstResults.DoubleClick += (s, e) => Choose();
            btnOk.Click += (s, e) => Choose();
            Load += (s, e) => FindMatches();
        }

        /// <summary>Lists what the store finds for the text: code, name and the text shown.</summary>
        private void FindMatches()
        {
            string entity = Globals.ThisAddIn.openEntite;
            using (WebClient client = new WebClient())
            {
                client.Headers.Add("x-token", Globals.ThisAddIn.token);
                // The trimmed text is appended to the path as typed. "contact" and "tarif" have
                // their own types, and any other entity, "affaire" included, is read as cases.
                string json = Encoding.UTF8.GetString(client.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/" + entity + "/" + txtSearch.Text.Trim()));
                switch (entity)
                {
                    case "contact":
                        // Last name then first name, trimmed so that a missing first name leaves
                        // no trailing space.
                        matches = JsonConvert.DeserializeObject<List<Contact>>(json).Select(c => new[] { c.co_code, (c.co_last_name + " " + c.co_first_name).Trim(), c.co_display }).ToList();
                        break;
                    case "tarif":
                        matches = JsonConvert.DeserializeObject<List<Tarif>>(json).Select(t => new[] { t.tar_code, t.tar_name, t.tar_display }).ToList();
                        break;
                    default:
                        matches = JsonConvert.DeserializeObject<List<Affaire>>(json).Select(a => new[] { a.aff_code, a.aff_name, a.aff_display }).ToList();
                        break;
                }
            }
            lstResults.Items.Clear();
            lstResults.Items.AddRange(matches.Select(m => (object)m[2]).ToArray());
            // Preselecting the first match lets OK take it without a click.
            if (matches.Count > 0) lstResults.SelectedIndex = 0;
        }

        private void Choose()
        {
            // With no selection the dialog stays open.
            if (lstResults.SelectedIndex < 0) return;
            code = matches[lstResults.SelectedIndex][0];
            name = matches[lstResults.SelectedIndex][1];
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
