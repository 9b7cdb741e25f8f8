// Stand-in for Office's window (stubs/OfficeHost): the add-in's ribbon tab, the host's content
// (Word: the active document) and the add-in's task panes, docked on the right or floating.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Tools;
using Word = Microsoft.Office.Interop.Word;

namespace Miridor.Stubs.OfficeHost
{
    /// <summary>
    /// Shows only the add-in's controls of the active tab, in one tool strip, and the Word document
    /// as read-only text. Check boxes and toggle buttons are drawn as buttons that look pressed
    /// when on. Office instead draws its full ribbon of tabs and lets the user edit the document.
    /// </summary>
    public class HostForm : Form
    {
        readonly Host host;
        readonly ToolStrip ribbon = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(16, 16) };
        readonly Panel panes = new Panel { Dock = DockStyle.Right, Width = 360, Visible = false };
        readonly TextBox document = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Font = new Font(FontFamily.GenericSerif, 11) };
        readonly StatusStrip status = new StatusStrip();
        readonly ToolStripStatusLabel statusText = new ToolStripStatusLabel();
        readonly HashSet<CustomTaskPaneCollection> collections = new HashSet<CustomTaskPaneCollection>();
        readonly Dictionary<CustomTaskPane, Form> floating = new Dictionary<CustomTaskPane, Form>();

        public HostForm(Host host, Control content = null)
        {
            this.host = host;
            Text = host.ProgId + " - " + (host.Application is Word.Application ? "Word" : "Outlook");
            Size = new Size(1100, 750);
            status.Items.Add(statusText);
            Controls.Add(content ?? document);
            Controls.Add(panes);
            Controls.Add(ribbon);
            Controls.Add(status);
            host.RibbonChanged += (s, e) => ShowRibbon();
            CustomTaskPaneCollection.Changed += (s, e) => { collections.Add((CustomTaskPaneCollection)s); ShowPanes(); };
            if (host.Application is Word.Application word) word.DocumentChanged += (s, e) => { if (InvokeRequired) BeginInvoke((Action)(() => ShowDocument(word))); else ShowDocument(word); };

            Shown += (s, e) => { host.Start(); ShowRibbon(); };
            FormClosed += (s, e) => host.Shutdown();
        }

        void ShowRibbon()
        {
            ribbon.Items.Clear();
            if (host.Ribbon == null) { ribbon.Items.Add(new ToolStripLabel("(no ribbon)")); return; }
            string group = null;
            foreach (var control in host.Controls.Where(c => c.Tab == host.ActiveTab))
            {
                if (control.Group != group)
                {
                    if (group != null) ribbon.Items.Add(new ToolStripSeparator());
                    ribbon.Items.Add(new ToolStripLabel(control.Group + ":") { ForeColor = Color.Gray });
                    group = control.Group;
                }
                var item = new ToolStripButton(host.Label(control.Id)) { Name = control.Id, Checked = control.Kind != "button" && host.Pressed(control.Id) };
                string id = control.Id;
                item.Click += (s, e) => { try { host.Click(id); } catch (Exception ex) { MessageBox.Show(ex.ToString()); } };
                ribbon.Items.Add(item);
            }
        }

        void ShowPanes()
        {
            panes.Controls.Clear();
            var all = collections.SelectMany(c => c).ToList();
            // Each docked pane goes into the one panel on the right, whatever its DockPosition;
            // Office docks left, top and bottom panes on those sides.
            foreach (var pane in all.Where(p => p.Visible && p.DockPosition != MsoCTPDockPosition.msoCTPDockPositionFloating))
            {
                pane.Control.Dock = DockStyle.Fill;
                var box = new GroupBox { Text = pane.Title, Dock = DockStyle.Fill };
                box.Controls.Add(pane.Control);
                panes.Controls.Add(box);
                if (pane.Width > 0) panes.Width = pane.Width;
            }
            panes.Visible = panes.Controls.Count > 0;
            foreach (var pane in all.Where(p => p.Visible && p.DockPosition == MsoCTPDockPosition.msoCTPDockPositionFloating && !floating.ContainsKey(p)))
            {
                var form = new Form { Text = pane.Title, FormBorderStyle = FormBorderStyle.SizableToolWindow, ClientSize = new Size(Math.Max(pane.Width, 200), Math.Max(pane.Height, 100)), Owner = this };
                pane.Control.Dock = DockStyle.Fill;
                form.Controls.Add(pane.Control);
                floating[pane] = form;
                form.FormClosed += (s, e) => floating.Remove(pane);
                form.Show();
            }
            foreach (var gone in floating.Keys.Where(p => !all.Contains(p) || !p.Visible).ToList()) floating[gone].Close();
        }

        void ShowDocument(Word.Application word)
        {
            var active = word.ActiveDocument;
            document.Text = active == null ? "" : active.Text.Replace("\r\n", "\n").Replace("\r", "\n").Replace("\n", Environment.NewLine);
            statusText.Text = active == null ? "No document" : active.FullName + "   (" + word.Documents.Count + " document(s))";
        }
    }
}
