/*
 * Fills a tree view with folders downloaded as JSON for Globals.ThisAddIn.aff_code, then lets the
 * user confirm one with the button or by double-click. The constructor builds the controls and
 * then calls GetIntradocTree. GetIntradocTree adds each top-level folder as a root node and hands
 * it to addtree, which recurses through the children and attaches each node under a parent found
 * by its code. Node text is the label plus "(n)" when the document count is nonzero. On selection,
 * those suffixes are stripped to build path, and the node's Name becomes code.
 */
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// Modal picker over a case's document folders; after an OK result, path and code hold the
    /// chosen folder's path and code.
    /// </summary>
    public class searchTree : Form
    {
        /// <summary>
        /// Backslash-terminated folder path with the count suffixes removed; it stays empty unless
        /// a selection is confirmed.
        /// </summary>
        public string path;
        public string code;
        private IContainer components;
        private TreeView intradocTree;
        private Button btnSelect;

        public searchTree()
        {
            this.path = string.Empty;
            this.code = string.Empty;
            this.components = null;
            this.InitializeComponent();
            // The download blocks during construction, so the form appears only after the service
            // answers, and a network or parse failure throws out of the constructor.
            this.GetIntradocTree(Globals.ThisAddIn.aff_code);
        }

        private void btnSelect_Click(object sender, EventArgs e)
        {
            if (this.intradocTree.SelectedNode == null)
                return;
            string folderPath = string.Empty;
            // FullPath joins node texts with the tree's default backslash separator, which is why
            // it is split on backslashes. Each segment is then cut at its first "(", so
            // Contrats(3)\Signés(1) becomes Contrats\Signés\.
            if (this.intradocTree.SelectedNode.FullPath.Contains("("))
            {
                foreach (string segment in this.intradocTree.SelectedNode.FullPath.Split(new string[1] { "\\" }, StringSplitOptions.RemoveEmptyEntries))
                {
                    string[] parts = segment.Split(new string[1] { "(" }, StringSplitOptions.RemoveEmptyEntries);
                    folderPath = folderPath + parts[0] + "\\";
                }
            }
            else
                folderPath = this.intradocTree.SelectedNode.FullPath + "\\";
            this.path = folderPath;
            // Name holds the folder's Code from the service, so code identifies the folder rather
            // than repeating its label.
            this.code = this.intradocTree.SelectedNode.Name;
            // Setting OK before Close lets a ShowDialog caller tell a confirmed choice apart from
            // an Escape or a window close.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void intradocTree_AfterSelect(object sender, TreeViewEventArgs e)
        {
        }

        private void GetIntradocTree(string affcode)
        {
            // Clearing first means a repeated call replaces the tree instead of duplicating nodes.
            this.intradocTree.Nodes.Clear();
            using (var client = new WebClient())
            {
                client.Headers.Add("x-token", Globals.ThisAddIn.token);
                // smacUrl is concatenated directly, so it must end with a slash for the route to
                // be formed correctly.
                byte[] bytes = client.DownloadData(Globals.ThisAddIn.smacUrl + "api/document/tree/" + affcode + "/" + Globals.ThisAddIn.typeEntite);
                string json = Encoding.UTF8.GetString(bytes);
                Newtonsoft.Json.Linq.JObject jobject = Newtonsoft.Json.Linq.JObject.Parse(json);
                // Each entry needs Code, Lib and NbDoc. GetValue returns null for a missing
                // property, and the following ToString call then throws.
                foreach (Newtonsoft.Json.Linq.JToken obj in jobject.GetValue("tree"))
                {
                    Newtonsoft.Json.Linq.JObject folder = (Newtonsoft.Json.Linq.JObject)obj;
                    // For example, Lib "Factures" with NbDoc 4 gives the text "Factures(4)", while
                    // NbDoc "0" leaves just "Factures".
                    string text = folder.GetValue("NbDoc").ToString();
                    this.intradocTree.Nodes.Add(new TreeNode()
                    {
                        Name = folder.GetValue("Code").ToString(),
                        Text = folder.GetValue("Lib").ToString() + (text != "0" ? "(" + text + ")" : "")
                    });
                    // The root node is added before recursing, so addtree can find it as a parent
                    // by its code.
                    this.addtree(folder);
                }
                this.intradocTree.EndUpdate();
                // Sort orders the nodes by Text at every level once all of them exist, and
                // ExpandAll then opens every branch.
                this.intradocTree.Sort();
                this.intradocTree.ExpandAll();
            }
        }

        private void addtree(Newtonsoft.Json.Linq.JObject item)
        {
            // Leaf folders carry no children property and end the recursion here.
            if (item.GetValue("children") == null)
                return;
            foreach (Newtonsoft.Json.Linq.JToken obj in item.GetValue("children"))
            {
                Newtonsoft.Json.Linq.JObject child = (Newtonsoft.Json.Linq.JObject)obj;
                string text = child.GetValue("NbDoc").ToString();
                TreeNode treeNode = new TreeNode()
                {
                    Name = child.GetValue("Code").ToString(),
                    Text = child.GetValue("Lib").ToString() + (text != "0" ? "(" + text + ")" : "")
                };
                // The parent is found by searching the whole tree for the key equal to its Code.
                // If no node matches, First throws, and when codes repeat, the first match
                // receives the child.
                this.intradocTree.Nodes.Find(item.GetValue("Code").ToString(), true).First().Nodes.Add(treeNode);
                // Recursion is depth-first, so a child is attached before its own children are
                // looked up.
                if (child.GetValue("children") != null)
                    this.addtree(child);
            }
        }

        private void searchTree_Load(object sender, EventArgs e)
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            // Keeps the chosen node highlighted while focus moves to the select button.
            this.intradocTree.HideSelection = false;
        }

        /// <summary>
        /// Escape closes the dialog without setting DialogResult OK, so path and code stay empty.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData != Keys.Escape)
                return base.ProcessCmdKey(ref msg, keyData);
            this.Close();
            return true;
        }

        /// <summary>
        /// Uses the same path and code derivation as btnSelect_Click, so a double-click confirms
        /// the selected node directly.
        /// </summary>
        private void intradocTree_DoubleClick(object sender, EventArgs e)
        {
            if (this.intradocTree.SelectedNode == null)
                return;
            string folderPath = string.Empty;
            if (this.intradocTree.SelectedNode.FullPath.Contains("("))
            {
                foreach (string segment in this.intradocTree.SelectedNode.FullPath.Split(new string[1] { "\\" }, StringSplitOptions.RemoveEmptyEntries))
                {
                    string[] parts = segment.Split(new string[1] { "(" }, StringSplitOptions.RemoveEmptyEntries);
                    folderPath = folderPath + parts[0] + "\\";
                }
            }
            else
                folderPath = this.intradocTree.SelectedNode.FullPath + "\\";
            this.path = folderPath;
            this.code = this.intradocTree.SelectedNode.Name;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.intradocTree = new TreeView();
            this.btnSelect = new Button();
            this.SuspendLayout();
            this.intradocTree.Location = new Point(1, 0);
            this.intradocTree.Name = "intradocTree";
            this.intradocTree.Size = new Size(275, 457);
            this.intradocTree.TabIndex = 5;
            this.intradocTree.AfterSelect += new TreeViewEventHandler(this.intradocTree_AfterSelect);
            this.intradocTree.DoubleClick += new EventHandler(this.intradocTree_DoubleClick);
            this.btnSelect.Location = new Point(1, 464);
            this.btnSelect.Name = "btnSelect";
            this.btnSelect.Size = new Size(275, 23);
            this.btnSelect.TabIndex = 6;
            this.btnSelect.Text = "Séléctionner";
            this.btnSelect.UseVisualStyleBackColor = true;
            this.btnSelect.Click += new EventHandler(this.btnSelect_Click);
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(276, 497);
            this.Controls.Add(this.btnSelect);
            this.Controls.Add(this.intradocTree);
            this.Name = nameof(searchTree);
            this.Text = "Arboressance";
            this.Load += new EventHandler(this.searchTree_Load);
            this.ResumeLayout(false);
        }
    }
}
