// Stand-in for Outlook interop (Microsoft.Office.Interop.Outlook): mails with their sender,
// attachments and MAPI properties, saved to files as plain text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }

    public enum OlSaveAsType { olTXT = 0, olMSG = 3 }

    public class Application
    {
        public object CreateItem(OlItemType ItemType) => new MailItem();
    }

    public class AddressEntry
    {
        public string Name { get; set; }
        public string Address { get; set; }
    }

    /// <summary>MAPI properties by their schema name; one that is not set reads as "".</summary>
    public class PropertyAccessor
    {
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object GetProperty(string SchemaName) => Values.TryGetValue(SchemaName, out var value) ? value : "";

        public void SetProperty(string SchemaName, object Value) => Values[SchemaName] = Value;
    }

    public class MailItem
    {
        public MailItem() => Attachments = new Attachments();

        public string MessageClass { get; set; } = "IPM.Note";
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public AddressEntry Sender { get; set; } = new AddressEntry();
        public string SenderName => Sender?.Name;
        public string To { get; set; } = "";
        public DateTime ReceivedTime { get; set; } = DateTime.Now;
        public Attachments Attachments { get; }
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();
        public bool Saved { get; private set; }

        public void Save() => Saved = true;

        /// <summary>Writes the mail as text: its headers, a blank line and the body (the .msg of this stand-in is the same text).</summary>
        public void SaveAs(string Path, object Type = null)
        {
            var text = new StringBuilder()
                .Append("From: ").Append(Sender?.Name).Append(" <").Append(Sender?.Address).AppendLine(">")
                .Append("To: ").AppendLine(To)
                .Append("Subject: ").AppendLine(Subject)
                .Append("Date: ").AppendLine(ReceivedTime.ToString("R"))
                .AppendLine().Append(Body);
            string local = Attachment.LocalPath(Path);
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(local));
            File.WriteAllText(local, text.ToString());
        }
    }

    public class Attachments : IEnumerable
    {
        readonly List<Attachment> items = new List<Attachment>();

        public int Count => items.Count;

        public Attachment this[object index] => items[Convert.ToInt32(index) - 1];

        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = Attachment.LocalPath((string)Source);
            var attachment = new Attachment(System.IO.Path.GetFileName(path), File.ReadAllBytes(path)) { Index = items.Count + 1 };
            items.Add(attachment);
            return attachment;
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Attachment
    {
        readonly byte[] content;

        public Attachment(string fileName, byte[] content) { FileName = fileName; DisplayName = fileName; this.content = content; }

        public string FileName { get; }
        public string DisplayName { get; set; }
        public int Index { get; internal set; }

        public void SaveAsFile(string Path)
        {
            string local = LocalPath(Path);
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(local));
            File.WriteAllBytes(local, content);
        }

        internal static string LocalPath(string path) => System.IO.Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', '/');
    }
}
