// Stand-in for Outlook's window (stubs/OfficeHost): the folders, the items of the chosen folder
// (selected items are the explorer's selection; a double click opens one), and the opened item.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace Miridor.Stubs.OfficeHost
{
    /// <summary>
    /// Shows the folder tree, an item list with only subject, sender and date, and the opened item
    /// as read-only text in this same window, where Outlook opens an item in an inspector window of
    /// its own.
    /// </summary>
    public class OutlookView : SplitContainer
    {
        readonly Outlook.Application outlook;
        readonly TreeView folders = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
        readonly ListView items = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        readonly TextBox opened = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both };
        readonly Button close = new Button { Dock = DockStyle.Top, Text = "Close the item", Visible = false };
        bool filling;

        public OutlookView(Outlook.Application outlook)
        {
            this.outlook = outlook;
            Dock = DockStyle.Fill;
            SplitterDistance = 200;
            Panel1.Controls.Add(folders);
            var right = new SplitContainer { Dock = DockStyle.Fill, Orientation = Orientation.Horizontal };
            right.Panel1.Controls.Add(items);
            right.Panel2.Controls.Add(opened);
            right.Panel2.Controls.Add(close);
            Panel2.Controls.Add(right);
            items.Columns.Add("Subject", 320);
            items.Columns.Add("From", 160);
            items.Columns.Add("Date", 140);
            folders.AfterSelect += (s, e) => { if (!filling) outlook.ActiveExplorer().CurrentFolder = (Outlook.Folder)e.Node.Tag; };
            items.SelectedIndexChanged += (s, e) => { if (!filling) outlook.ActiveExplorer().Select(items.SelectedItems.Cast<ListViewItem>().Select(i => i.Tag).ToArray()); };
            items.DoubleClick += (s, e) => { if (items.SelectedItems.Count == 1) outlook.Open(items.SelectedItems[0].Tag); };
            close.Click += (s, e) => outlook.Open(null);
            // Items are also saved from other threads (the sync saves on a timer).
            outlook.Changed += (s, e) => { if (!IsHandleCreated) return; if (InvokeRequired) BeginInvoke((Action)Show); else Show(); };

            Show();
        }

        new void Show()
        {
            filling = true;
            var explorer = outlook.ActiveExplorer();
            folders.Nodes.Clear();
            foreach (Outlook.Folder folder in outlook.Session.Folders) folders.Nodes.Add(Node(folder, explorer.CurrentFolder));
            folders.ExpandAll();
            items.Items.Clear();
            foreach (object item in explorer.CurrentFolder.Items)
            {
                string subject = Property(item, "Subject") ?? Property(item, "FullName");
                var row = new ListViewItem(new[] { subject ?? "", Property(item, "SenderName") ?? "", Property(item, "ReceivedTime") ?? Property(item, "Start") ?? "" }) { Tag = item };
                row.Selected = explorer.Selection.Cast<object>().Contains(item);
                items.Items.Add(row);
            }
            var inspector = outlook.ActiveInspector();
            close.Visible = inspector != null;
            opened.Text = inspector == null ? "" : Describe(inspector.CurrentItem);
            filling = false;
        }

        TreeNode Node(Outlook.Folder folder, Outlook.Folder current)
        {
            var node = new TreeNode(folder.Name + " (" + folder.Items.Count + ")") { Tag = folder };
            foreach (Outlook.Folder child in folder.Folders) node.Nodes.Add(Node(child, current));
            if (folder == current) folders.SelectedNode = node;
            return node;
        }

        static string Property(object item, string name) => item.GetType().GetProperty(name)?.GetValue(item)?.ToString();

        static string Describe(object item)
        {
            if (item is Outlook.MailItem mail)
                return "From: " + mail.SenderName + Environment.NewLine + "Subject: " + mail.Subject + Environment.NewLine +
                       "Attachments: " + string.Join(", ", mail.Attachments.Cast<Outlook.Attachment>().Select(a => a.FileName)) +
                       Environment.NewLine + Environment.NewLine + mail.Body;
            return string.Join(Environment.NewLine, item.GetType().GetProperties().Where(p => p.PropertyType == typeof(string) || p.PropertyType == typeof(DateTime))
                .Select(p => p.Name + ": " + p.GetValue(item)));
        }
    }
}
