/*
 * Lets the user pick a business record (affaire or contact), browse its document folder tree
 * fetched from a web API, check documents in a grid and attach them to an Outlook mail. Choosing a
 * record, by typing a code and leaving the box or through the search dialog, calls
 * GetIntradocTree, which builds the tree from JSON and selects a default folder. That selection
 * fires intradocTree_AfterSelect, which posts the folder path and fills the grid. Checkbox clicks
 * toggle the first grid column and enable Add, whose handler fetches each checked file's location,
 * renames the file and attaches it to mailItem. Every request sends the token from
 * Globals.ThisAddIn, and the entity choice is shared through its openEntite and typeEntite fields.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using System.Windows.Forms;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace Miridor.Addins.OutlookV2
{
    public partial class OpenDocMails : Form
    {
        /// <summary>
        /// Mail that receives the attachments; the caller must set it before Add is clicked, since
        /// the constructor leaves it null and btnAdd_Click uses it directly.
        /// </summary>
        public Outlook.MailItem mailItem = null;
        /// <summary>
        /// Paths of renamed files gathered during one Add click; it is emptied on load, on cancel
        /// and after attaching, so it holds nothing once the form closes.
        /// </summary>
        public List<string> listDocsAddMail = null;
        public OpenDocMails()
        {
            mailItem = null;
            listDocsAddMail = new List<string>();
            InitializeComponent();
            ddlbEntity.Items.Add("affaire");
            ddlbEntity.Items.Add("contact");
            // Restores the last chosen entity from the add-in. The combo is a drop-down list whose
            // handler InitializeComponent has already wired, so setting Text to a listed item
            // selects it and runs ddlbEntity_SelectedIndexChanged, which sets the label and
            // typeEntite.
            if(Globals.ThisAddIn.openEntite.Trim() != string.Empty)
            {
                ddlbEntity.Text = Globals.ThisAddIn.openEntite.Trim();
            }
            else {
                ddlbEntity.Text = "affaire";
            }
        }

        private void OpenDocMails_Load(object sender, EventArgs e)
        {
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            // HideSelection false keeps the selected folder visible when focus moves to the grid;
            // owner-drawn text hands the painting of node labels to intradocTree_DrawNode.
            intradocTree.HideSelection = false;
            intradocTree.DrawMode = TreeViewDrawMode.OwnerDrawText;
            listDocsAddMail = new List<string>();
            // Add stays disabled until updateStateBtnAdd finds a checked row.
            btnAdd.Enabled = false;
        }

        private void ddlbEntity_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Maps the visible choice to the code the add-in uses: "affaire" gives AFF, "contact"
            // gives CO, and anything else falls back to AFF with a generic label.
            switch (ddlbEntity.Text.Trim())
            {
                case "affaire":
                    lblEntity.Text = "Affaire";
                    Globals.ThisAddIn.typeEntite = "AFF";
                    break;

                case "contact":
                    lblEntity.Text = "Contact";
                    Globals.ThisAddIn.typeEntite = "CO";
                    break;

                default:
                    lblEntity.Text = "Valeur";
                    Globals.ThisAddIn.typeEntite = "AFF";
                    break;
            }

            // A new entity invalidates the shown record name, and openEntite is what the tree
            // loaders later read to choose AFF or CO.
            this.lblAffName.Text = string.Empty;
            this.lblAffName.Visible = false;
            Globals.ThisAddIn.openEntite = this.ddlbEntity.Text.Trim();

        }

        /// <summary>
        /// Rebuilds the folder tree for a record code and type (AFF or CO) from the tree endpoint.
        /// </summary>
        private void GetIntradocTree(string affcode, string type)
        {
            intradocTree.Nodes.Clear();

            using (WebClient wc = new WebClient())
            {
                wc.Headers.Add("x-token", Globals.ThisAddIn.token);
                var json = wc.DownloadData(Globals.ThisAddIn.smacUrl + "api/document/tree/" + affcode + "/" + type);
                var converttojsonstr = System.Text.Encoding.UTF8.GetString(json);
                var jsonObj = JObject.Parse(converttojsonstr);
                // Each root folder becomes a node whose Name is its Code, so Find can locate it
                // later, and whose Text is its label plus a count when nonzero: Lib "Factures"
                // with NbDoc "2" gives "Factures(2)", while NbDoc "0" gives "Factures". addtree
                // adds the children right after their parent.
                foreach (var jsontok in jsonObj.GetValue("tree"))
                {
                    var folder = (JObject)jsontok;
                    string nbDoc = folder.GetValue("NbDoc").ToString();
                    var tn = new TreeNode();
                    tn.Name = folder.GetValue("Code").ToString();
                    tn.Text = (folder.GetValue("Lib").ToString() + (nbDoc == "0" ? "" : "(" + nbDoc + ")"));
                    intradocTree.Nodes.Add(tn);
                    addtree(folder);
                }
                intradocTree.EndUpdate();



                // Sorting and expanding happen before the default folder is chosen, so the
                // selection lands on the final, visible layout.
                intradocTree.Sort();
                intradocTree.ExpandAll();

                // Any failure in the default-folder lookup, including a code not found in the
                // tree, falls back to the first root node. Selecting a node fires
                // intradocTree_AfterSelect, which loads that folder's documents.
                try
                {
                    getDefaultTreeAff(affcode.Trim());
                }
                catch (Exception)
                {
                    if (intradocTree.Nodes.Count > 0)
                    {
                        intradocTree.SelectedNode = intradocTree.Nodes[0];
                    }
                }

            }
        }

        /// <summary>
        /// Asks the server which folder code to preselect; the path always uses AFF, and its last
        /// segment is oimsg when the add-in mode is "OI" and oomsg otherwise.
        /// </summary>
        private void getDefaultTreeAff(string affcode)
        {
            using (WebClient wc = new WebClient())
            {
                wc.Headers.Add("x-token", Globals.ThisAddIn.token);
                var json = wc.DownloadData(Globals.ThisAddIn.smacUrl + "api/miridor/getdefaulttree/AFF/" + affcode.Trim() + "/" + (Globals.ThisAddIn.mode == "OI" ? "oimsg" : "oomsg"));
                var converttojsonstr = System.Text.Encoding.UTF8.GetString(json);

                // A non-empty body is treated as a folder Code and searched at every depth; First
                // throws when no node matches, and the caller catches that. An empty body selects
                // the first root.
                if (!string.IsNullOrEmpty(converttojsonstr))
                {
                    intradocTree.SelectedNode = intradocTree.Nodes.Find(converttojsonstr.Trim(), true).First();
                }
                else
                {
                    intradocTree.SelectedNode = intradocTree.Nodes[0];
                }

            }
        }

        /// <summary>
        /// Puts each child of a folder under the node whose Name equals the parent's Code,
        /// searching the whole tree and taking the first match, then recurses into grandchildren.
        /// Node text follows the same label-and-count rule as the roots.
        /// </summary>
        private void addtree(JObject item)
        {
            if (item.GetValue("children") != null)
            {
                foreach (var jsontok in item.GetValue("children"))
                {
                    var folder = (JObject)jsontok;
                    string nbDoc = folder.GetValue("NbDoc").ToString();
                    var tn = new TreeNode();
                    tn.Name = folder.GetValue("Code").ToString();
                    tn.Text = folder.GetValue("Lib").ToString() + (nbDoc == "0" ? "" : "(" + nbDoc + ")");
                    intradocTree.Nodes.Find(item.GetValue("Code").ToString(),true).First().Nodes.Add(tn);
                    if (folder.GetValue("children") != null)
                    {
                        addtree(folder);
                    }
                }
            }
        }

        private void txtAffaire_LostFocus(object sender, EventArgs e)
        {
            // Leaving the box for Cancel, Add or the search button skips the lookup, so those
            // buttons act without a dialog opening first; the tree is still reloaded below if the
            // box holds text.
            if (!btnCancel.ContainsFocus && !btnAdd.ContainsFocus && !btnImageSeach.ContainsFocus)
            {
                // An empty box opens the search dialog with this form disabled; on OK the returned
                // code and name fill the box and label and become the add-in's aff_code.
                if (string.IsNullOrEmpty(this.txtAffaire.Text.Trim()))
                {
                    Globals.ThisAddIn.searchTxt = this.txtAffaire.Text.Trim();
                    this.Enabled = false;
                    using var search = new Search();
                    DialogResult result = search.ShowDialog();

                    if (result == DialogResult.OK)
                    {
                        this.txtAffaire.Text = search.code;
                        this.lblAffName.Text = search.name;
                        Globals.ThisAddIn.aff_code = txtAffaire.Text;
                        this.lblAffName.Visible = true;
                    }
                    this.Enabled = true;
                }
                else
                {
                    // A typed code is looked up on the affaire or contact endpoint matching the
                    // combo. Only the first element of the returned array is used, and its code
                    // replaces the typed text.
                    var urlservice = Globals.ThisAddIn.smacUrl + "api/miridor/affaire/" + txtAffaire.Text;
                    if (this.ddlbEntity.Text.Trim() == "contact")
                    {
                        urlservice = Globals.ThisAddIn.smacUrl + "api/miridor/contact/" + txtAffaire.Text;
                    }

                    using (var wc = new WebClient())
                    {
                        wc.Headers.Add("x-token", Globals.ThisAddIn.token);
                        var json = wc.DownloadData(urlservice);
                        var converttojsonstr = System.Text.Encoding.UTF8.GetString(json);

                        var jsonObj = JArray.Parse(converttojsonstr);
                        if (jsonObj.Count > 0)
                        {
                            var found = (JObject)jsonObj[0];
                            if (this.ddlbEntity.Text.Trim() == "affaire")
                            {
                                this.txtAffaire.Text = found.GetValue("aff_code").ToString();
                                this.lblAffName.Text = found.GetValue("aff_name").ToString();
                            }
                            else
                            {
                                this.txtAffaire.Text = found.GetValue("co_code").ToString();
                                // Contact display name is the last name, a space, then the first
                                // name.
                                this.lblAffName.Text = found.GetValue("co_last_name").ToString() + " " + found.GetValue("co_first_name").ToString();
                            }

                            Globals.ThisAddIn.aff_code = txtAffaire.Text;
                            this.lblAffName.Visible = true;
                        }
                        else
                        {
                            // No match opens the same search dialog, prefilled through searchTxt
                            // with the typed text.
                            Globals.ThisAddIn.searchTxt = this.txtAffaire.Text.Trim();
                            this.Enabled = false;
                            using var search = new Search();
                            DialogResult result = search.ShowDialog();

                            if (result == DialogResult.OK)
                            {
                                this.txtAffaire.Text = search.code;
                                this.lblAffName.Text = search.name;
                                Globals.ThisAddIn.aff_code = txtAffaire.Text;
                                this.lblAffName.Visible = true;
                            }
                            this.Enabled = true;
                        }
                    }
                }
            }

            // The type comes from openEntite, not from the combo text directly;
            // ddlbEntity_SelectedIndexChanged keeps the two equal.
            if (!string.IsNullOrEmpty(this.txtAffaire.Text))
            {
                string affOrCo = "AFF";
                if (Globals.ThisAddIn.openEntite == "contact")
                {
                    affOrCo = "CO";
                }
                GetIntradocTree(this.txtAffaire.Text.Trim(), affOrCo);
            }
        }

        /// <summary>
        /// Always opens the search dialog, then reloads the tree whenever the box is not empty,
        /// even when the dialog was cancelled and the old code remains.
        /// </summary>
        private void btnImageSeach_Click(object sender, EventArgs e)
        {

            Globals.ThisAddIn.searchTxt = this.txtAffaire.Text.Trim();
            this.Enabled = false;
            using var search = new Search();
            DialogResult result = search.ShowDialog();

            if (result == DialogResult.OK)
            {
                this.txtAffaire.Text = search.code;
                this.lblAffName.Text = search.name;
                this.lblAffName.Visible = true;
                Globals.ThisAddIn.aff_code = txtAffaire.Text;
            }
            this.Enabled = true;

            if (!string.IsNullOrEmpty(this.txtAffaire.Text))
            {
                string affOrCo = "AFF";
                if (Globals.ThisAddIn.openEntite == "contact")
                {
                    affOrCo = "CO";
                }
                GetIntradocTree(this.txtAffaire.Text.Trim(), affOrCo);
            }
        }

        /// <summary>
        /// Paints the selected node in highlight colours whether or not the tree has focus, which
        /// matches HideSelection false; other nodes get the window background and their own or the
        /// tree's fore colour.
        /// </summary>
        private void intradocTree_DrawNode(object sender, DrawTreeNodeEventArgs e)
        {
            // Use the NodeFont if it is not null, otherwise the control's font.
            Font nodeFont = e.Node.NodeFont;
            if (nodeFont == null) nodeFont = ((TreeView)sender).Font;

            // Draw the background and node text for a selected node.
            Color clr = e.Node.ForeColor;
            if (clr == Color.Empty) clr = e.Node.TreeView.ForeColor;

            if (e.Node == e.Node.TreeView.SelectedNode)
            {
                clr = SystemColors.HighlightText;
                e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds);
                ControlPaint.DrawFocusRectangle(e.Graphics, e.Bounds, clr, SystemColors.Highlight);
                TextRenderer.DrawText(e.Graphics, e.Node.Text, nodeFont, e.Bounds, clr, TextFormatFlags.Default);
            }

            // Use the default background and node text.
            else
            {
                e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds);
                TextRenderer.DrawText(e.Graphics, e.Node.Text, nodeFont, e.Bounds, clr, TextFormatFlags.Default);
            }

        }

        /// <summary>
        /// Turns the selected node's path into the folder id the server expects by dropping the
        /// "(n)" count suffixes and ending with a backslash. Example: "Dossiers(3)\Factures(2)"
        /// splits into "Dossiers(3)" and "Factures(2)", keeps the text before each "(", and yields
        /// "Dossiers\Factures\"; a path with no "(" just gets "\" appended.
        /// </summary>
        private void intradocTree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            string path = string.Empty;

            if (intradocTree.SelectedNode.FullPath.Contains("("))
            {
                string[] segments = intradocTree.SelectedNode.FullPath.Split(new string[] { "\\" }, StringSplitOptions.RemoveEmptyEntries);
                foreach (var segment in segments)
                {
                    string[] parts = segment.Split(new string[] { "(" }, StringSplitOptions.RemoveEmptyEntries);
                    path += parts[0] + "\\";
                }
            }
            else
            {
                path = intradocTree.SelectedNode.FullPath + "\\";
            }

            // The grid is emptied before the request, so if the call fails it stays empty rather
            // than showing the previous folder's files.
            dgvFilesGed.Rows.Clear();

            NameValueCollection param = new NameValueCollection();
            param.Add("idfolder", path.Trim());
            param.Add("affcode", txtAffaire.Text.Trim());

            using (WebClient wc = new WebClient())
            {
                wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded");
                wc.Headers.Add("x-token", Globals.ThisAddIn.token);

                var result = wc.UploadValues(Globals.ThisAddIn.smacUrl + "api/miridor/getTreeDocs", "POST", param);
                var jsonstr = System.Text.Encoding.UTF8.GetString(result);
                var jsonObj = JArray.Parse(jsonstr);
                // Column order is fixed by the designer: checkbox (unchecked), file name, empty
                // image, comment, created, updated, and the hidden ged_Id at index 6 that
                // btnAdd_Click uses to fetch the file.
                foreach (var jsontok in jsonObj)
                {
                    var document = (JObject)jsontok;
                    dgvFilesGed.Rows.Add(false, (document.GetValue("id_FileName").ToString()), null, (document.GetValue("id_Comment").ToString()), (document.GetValue("dCreate").ToString()), (document.GetValue("dUpdate").ToString()), (document.GetValue("ged_Id").ToString()));
                }
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.listDocsAddMail = new List<string>();
            this.Close();
        }

        /// <summary>
        /// Does nothing when the grid is empty; otherwise every checked row is processed in grid
        /// order before any attachment is added.
        /// </summary>
        private void btnAdd_Click(object sender, EventArgs e)
        {
            if (this.dgvFilesGed.Rows.Count > 0)
            {
                foreach (DataGridViewRow row in this.dgvFilesGed.Rows)
                {
                    if (row.Cells[0].Value != null && row.Cells[0].Value.ToString() == "True")
                    {
                        using (var wc = new WebClient())
                        {
                            wc.Headers.Add("x-token", Globals.ThisAddIn.token);
                            // The file endpoint returns JSON mapped to DocumentUrl, whose url,
                            // once URL-decoded, is used as a local file path.
                            var result = wc.DownloadString(Globals.ThisAddIn.smacUrl + "api/document/file/" + row.Cells[6].Value.ToString());

                            var d = JsonConvert.DeserializeObject<DocumentUrl>(result);

                            string existFilePath = HttpUtility.UrlDecode(d.url);
                            // GetFileName strips any directory part from the displayed name. A
                            // name that is empty, only spaces or only dots after trimming stops
                            // the whole loop with an exception, and rows processed before it stay
                            // renamed.
                            string documentName = Path.GetFileName(row.Cells[1].Value.ToString());
                            if (string.IsNullOrEmpty(documentName.Trim().Trim('.')))
                            {
                                throw new InvalidDataException("Nom de document invalide : " + row.Cells[1].Value.ToString());
                            }
                            // The file is renamed in its own directory to the displayed name, so
                            // the attachment carries that name; File.Move throws if a file of that
                            // name already exists there.
                            string newFilePath = Path.Combine(Path.GetDirectoryName(existFilePath), documentName);
                            File.Move(existFilePath, newFilePath);
                            listDocsAddMail.Add(newFilePath);
                        }
                    }
                }

                if (listDocsAddMail.Count > 0)
                {
                    foreach (var item in listDocsAddMail)
                    {
                        this.mailItem.Attachments.Add(item, Type.Missing, Type.Missing, Type.Missing);
                    }
                }

                // OK tells the caller that the mail changed; the path list is cleared right after,
                // so the attachments on mailItem are the only result.
                this.DialogResult = DialogResult.OK;
                this.listDocsAddMail = new List<string>();
                this.Close();
            }
        }

        /// <summary>
        /// The grid is read-only, so checkbox state is toggled here by hand on clicks in column 0,
        /// ignoring the header row (-1). Values start as bool false and are then stored as the
        /// strings "True" and "False"; both compare correctly through ToString.
        /// </summary>
        private void dgvFilesGed_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex == 0 && e.RowIndex >= 0)
            {
                if (dgvFilesGed.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString() == "True")
                {
                    dgvFilesGed.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = "False";
                }
                else
                {
                    dgvFilesGed.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = "True";
                }
                updateStateBtnAdd();
            }
        }

        /// <summary>
        /// Enables Add when at least one row's first cell reads "True", stopping at the first one
        /// found.
        /// </summary>
        private void updateStateBtnAdd()
        {
            bool state = false;
            foreach (DataGridViewRow row in this.dgvFilesGed.Rows)
            {
                if (row.Cells[0].Value != null && row.Cells[0].Value.ToString() == "True")
                {
                    state = true;
                    break;
                }
            }

            btnAdd.Enabled = state;

        }
    }
}
