// Stand-in for Outlook interop (Microsoft.Office.Interop.Outlook): an in-memory Outlook with one
// store of folders (inbox, sent items, contacts, calendar, tasks) holding mails, contacts,
// appointments and tasks, with their user properties. Mails are saved to files as text (headers, a
// blank line and the body); a store folder on disk is loaded from such files (see Application.Open).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3 }
    public enum OlSaveAsType { olTXT = 0, olMSG = 3 }
    public enum OlUserPropertyType { olText = 1, olNumber = 3, olDateTime = 5, olYesNo = 6 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderTasks = 13 }
    public enum OlSensitivity { olNormal = 0, olPersonal = 1, olPrivate = 2, olConfidential = 3 }
    public enum OlTaskStatus { olTaskNotStarted = 0, olTaskInProgress = 1, olTaskComplete = 2 }
    public enum OlObjectClass { olNote = 44, olMail = 43, olReport = 46 }
    public enum OlAttachmentType { olByValue = 1 }
    public delegate void ItemsEvents_ItemAddEventHandler(object Item);


    public class Application : _Application { }

    /// <summary>Outlook: its session, explorer and opened item (the members of Application).</summary>
    public class _Application
    {
        protected _Application()
        {
            Session = new NameSpace((Application)this);
            Explorer = new Explorer((Application)this);
        }

        /// <summary>
        /// A fixed version string in this stub, whereas Outlook gives the version of the installed
        /// program.
        /// </summary>
        public string Version => "16.0";
        public Application Application => (Application)this;

        public NameSpace Session { get; }
        internal Explorer Explorer;
        internal Inspector Inspector;

        /// <summary>Raised when the shown folder, the selection or an opened item changes (for the host's view).</summary>
        public event EventHandler Changed;
        internal void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        /// <summary>
        /// The namespace type is ignored here and the one session is always returned, whereas
        /// Outlook supports only "MAPI".
        /// </summary>
        public NameSpace GetNamespace(string Type) => Session;
        public Explorer ActiveExplorer() => Explorer;
        public Inspector ActiveInspector() => Inspector;
        /// <summary>The window in front: the opened item's, else the explorer.</summary>
        public object ActiveWindow() => (object)Inspector ?? Explorer;

        public object CreateItem(OlItemType ItemType) => Item.Create((Application)this, ItemType, null);

        /// <summary>What the user does: open an item in its own window (null closes it).</summary>
        public void Open(object item)
        {
            Inspector = item == null ? null : new Inspector(item);
            OnChanged();
        }

        /// <summary>Loads the mails of a folder on disk: each subfolder a mail folder, each *.msg a mail, its attachments in "NAME.msg.attachments".</summary>
        public void Load(string directory)
        {
            foreach (var sub in Directory.GetDirectories(directory).Where(d => !d.EndsWith(".attachments")))
            {
                string name = Path.GetFileName(sub);
                var folder = Session.Root.Folders.Cast<Folder>().FirstOrDefault(f => f.Name.Equals(name, StringComparison.OrdinalIgnoreCase)) ?? Session.Root.Folders.Add(name);
                foreach (var file in Directory.GetFiles(sub, "*.msg").OrderBy(f => f)) folder.Items.Adopt(MailItem.Read((Application)this, file));
            }
            OnChanged();
        }
    }

    public class AddressEntry
    {
        public string Name { get; set; } = "";
        public string Address { get; set; } = "";
    }

    /// <summary>MAPI properties by their schema name; reading one that is not set fails, as in Outlook.</summary>
    public class PropertyAccessor
    {
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public object GetProperty(string SchemaName) => Values.TryGetValue(SchemaName, out var value) ? value
            : throw new System.Runtime.InteropServices.COMException("The property \"" + SchemaName + "\" is unknown or cannot be found.");
        public void SetProperty(string SchemaName, object Value) => Values[SchemaName] = Value;
        public void DeleteProperty(string SchemaName) => Values.Remove(SchemaName);
    }

    public class NameSpace : _NameSpace
    {
        internal NameSpace(Application application) : base(application) { }
    }

    /// <summary>The session: one store whose root holds the default folders.</summary>
    public class _NameSpace
    {
        internal readonly Folder Root;
        readonly Application application;

        internal _NameSpace(Application application)
        {
            this.application = application;
            Root = new Folder(application, "Personal Folders", null, OlItemType.olMailItem);
            foreach (var (name, type) in new[] { ("Inbox", OlItemType.olMailItem), ("Sent Items", OlItemType.olMailItem), ("Contacts", OlItemType.olContactItem), ("Calendar", OlItemType.olAppointmentItem), ("Tasks", OlItemType.olTaskItem) })
                Root.Folders.Add(name, type);
        }

        public Application Application => application;
        public Folders Folders => new Folders(application, null, new List<Folder> { Root });

        /// <summary>
        /// Folders are picked by their position under the root, so Deleted Items, Outbox and any
        /// other type give the Tasks folder in this stub, whereas Outlook returns the folder asked
        /// for.
        /// </summary>
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) => Root.Folders.Cast<Folder>().ElementAt(FolderType switch
        {
            OlDefaultFolders.olFolderInbox => 0,
            OlDefaultFolders.olFolderSentMail => 1,
            OlDefaultFolders.olFolderContacts => 2,
            OlDefaultFolders.olFolderCalendar => 3,
            _ => 4,
        });

        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null) =>
            All(Root).FirstOrDefault(f => f.EntryID == EntryIDFolder) ?? throw new System.Runtime.InteropServices.COMException("The folder " + EntryIDFolder + " does not exist.");

        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null) =>
            All(Root).SelectMany(f => f.Items.List).FirstOrDefault(i => Item.EntryIdOf(i) == EntryIDItem) ?? throw new System.Runtime.InteropServices.COMException("The item " + EntryIDItem + " does not exist.");

        internal static IEnumerable<Folder> All(Folder folder) => new[] { folder }.Concat(folder.Folders.Cast<Folder>().SelectMany(All));
    }

    public class MAPIFolder
    {
        internal MAPIFolder() { }
        public string StoreID => "MIRIDOR-STORE";
        public string Name { get; set; } = "";
        public Items Items { get; internal set; }
    }

    public class Folder : MAPIFolder
    {
        readonly Application application;
        readonly List<Folder> children = new List<Folder>();

        internal Folder(Application application, string name, Folder parent, OlItemType type)
        {
            this.application = application;
            Name = name;
            Parent = parent;
            DefaultItemType = type;
            Items = new Items(application, this);
        }

        public Folder Parent { get; }
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpperInvariant();
        public OlItemType DefaultItemType { get; }
        public Folders Folders => new Folders(application, this, children);
        public string FolderPath => (Parent == null ? "" : Parent.FolderPath) + "\\" + Name;
    }

    public class Folders : IEnumerable
    {
        readonly Application application;
        readonly Folder parent;
        readonly List<Folder> list;

        internal Folders(Application application, Folder parent, List<Folder> list) { this.application = application; this.parent = parent; this.list = list; }

        public int Count => list.Count;
        /// <summary>
        /// A missing name throws InvalidOperationException from First here, where Outlook raises a
        /// COM error; an int index starts at 1, as in Outlook.
        /// </summary>
        public Folder this[object index] => index is int i ? list[i - 1] : list.First(f => f.Name == (string)index);

        public Folder Add(string Name, object Type = null)
        {
            var folder = new Folder(application, Name, parent, Type is OlItemType t ? t : parent?.DefaultItemType ?? OlItemType.olMailItem);
            list.Add(folder);
            return folder;
        }

        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
    }

    public class Items : IEnumerable
    {
        readonly Application application;
        readonly Folder folder;
        internal readonly List<object> List;

        internal Items(Application application, Folder folder, List<object> list = null) { this.application = application; this.folder = folder; List = list ?? new List<object>(); }

        public int Count => List.Count;
        public object this[object index] => List[Convert.ToInt32(index) - 1];

        /// <summary>
        /// The new item joins the folder at once and ItemAdd is not raised, whereas in Outlook a
        /// new item is stored in the folder only when it is saved.
        /// </summary>
        public object Add(object Type = null)
        {
            var item = Item.Create(application, Type is OlItemType t ? t : folder.DefaultItemType, folder);
            List.Add(item);
            return item;
        }

        internal void Adopt(object item)
        {
            Item.Place(item, folder);
            List.Add(item);
            ItemAdd?.Invoke(item);
        }

        /// <summary>Raised when an item comes into the folder (a mail sent, for the sent folder).</summary>
        public event ItemsEvents_ItemAddEventHandler ItemAdd;

        /// <summary>The items whose properties meet a filter such as "[Start] >= '01/02/2026 08:00' And [End] <= '...'".</summary>
        public Items Restrict(string Filter)
        {
            // Only bracketed properties compared with quoted literals are read, and all of them
            // must hold, so Or and Not are not honoured and an @SQL filter throws, unlike
            // Outlook's Restrict; "[Subject] = 'a' Or [Subject] = 'b'" keeps only items meeting
            // both.
            var conditions = Regex.Matches(Filter, @"\[(\w+)\]\s*(>=|<=|=|>|<|<>)\s*'([^']*)'").Cast<Match>().ToList();
            if (conditions.Count == 0) throw new ArgumentException("The filter " + Filter + " is not valid.");
            return new Items(application, folder, List.Where(i => conditions.All(c => Meets(i, c.Groups[1].Value, c.Groups[2].Value, c.Groups[3].Value))).ToList());
        }

        static bool Meets(object item, string property, string op, string literal)
        {
            // An unknown property reads as null and compares as an empty string here, whereas
            // Outlook rejects a filter on an unknown property.
            var value = item.GetType().GetProperty(property)?.GetValue(item);
            int comparison;
            if (value is DateTime date)
            {
                if (!DateTime.TryParse(literal, CultureInfo.CurrentCulture, DateTimeStyles.None, out var other) && !DateTime.TryParse(literal, CultureInfo.InvariantCulture, DateTimeStyles.None, out other)) return false;
                comparison = date.CompareTo(other);
            }
            else comparison = string.Compare(Convert.ToString(value), literal, StringComparison.OrdinalIgnoreCase);
            return op switch { ">=" => comparison >= 0, "<=" => comparison <= 0, ">" => comparison > 0, "<" => comparison < 0, "<>" => comparison != 0, _ => comparison == 0 };
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Selection : IEnumerable
    {
        internal readonly List<object> List = new List<object>();
        public int Count => List.Count;
        public object this[object index] => List[Convert.ToInt32(index) - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Explorer
    {
        readonly Application application;
        Folder current;

        internal Explorer(Application application) => this.application = application;

        public Selection Selection { get; private set; } = new Selection();
        public NameSpace Session => application.Session;
        public string Caption => "Outlook - " + CurrentFolder.Name;

        public Folder CurrentFolder
        {
            get => current ?? (Folder)application.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox);
            set { current = value; Selection = new Selection(); application.OnChanged(); }
        }

        /// <summary>What the user does: select items of the shown folder.</summary>
        public void Select(params object[] items)
        {
            Selection = new Selection();
            Selection.List.AddRange(items);
            application.OnChanged();
        }
    }

    public class Inspector
    {
        internal Inspector(object item) => CurrentItem = item;
        public object CurrentItem { get; }
        public string Caption => Convert.ToString(CurrentItem.GetType().GetProperty("Subject")?.GetValue(CurrentItem)) + " - Message";
    }

    public class UserProperty
    {
        internal UserProperty(string name, OlUserPropertyType type) { Name = name; Type = type; }
        public string Name { get; }
        public OlUserPropertyType Type { get; }
        public object Value { get; set; }
    }

    public class UserProperties : IEnumerable
    {
        readonly List<UserProperty> list = new List<UserProperty>();
        public int Count => list.Count;
        // Outlook runs a call made from another thread (the sync's timers save items) on its own thread: the lock keeps such calls apart here.
        public UserProperty Find(string Name, object Custom = null) { lock (list) return list.FirstOrDefault(p => p.Name.Equals(Name, StringComparison.OrdinalIgnoreCase)); }

        public UserProperty Add(string Name, OlUserPropertyType Type, object AddToFolderFields = null, object DisplayFormat = null)
        {
            lock (list)
            {
                var property = Find(Name) ?? new UserProperty(Name, Type);
                if (!list.Contains(property)) list.Add(property);
                return property;
            }
        }

        public IEnumerator GetEnumerator() { lock (list) return list.ToArray().GetEnumerator(); }
    }

    /// <summary>What every item has: its id and folder, user properties, the time of its last change.</summary>
    public abstract class Item
    {
        internal Application Application;
        internal Folder Folder;

        /// <summary>
        /// Set as soon as the item is created in this stub, whereas in Outlook a new item has no
        /// EntryID until it is saved.
        /// </summary>
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpperInvariant();
        public abstract string MessageClass { get; set; }
        public UserProperties UserProperties { get; } = new UserProperties();
        public DateTime LastModificationTime { get; internal set; } = Now();
        public string Categories { get; set; } = "";
        public int Sensitivity { get; set; }
        public string Body { get; set; } = "";
        public bool Saved { get; private set; }
        public dynamic Parent => Folder;
        public DateTime CreationTime { get; } = DateTime.Now;
        /// <summary>
        /// Contacts, appointments and tasks give olNote here, unlike Outlook, which has its own
        /// class for each.
        /// </summary>
        public OlObjectClass Class => this is MailItem ? OlObjectClass.olMail : this is ReportItem ? OlObjectClass.olReport : OlObjectClass.olNote;

        public void Save()
        {
            Saved = true;
            LastModificationTime = Now();
            Application?.OnChanged();
        }

        /// <summary>The time now as Outlook gives it: to the millisecond, no finer.</summary>
        static DateTime Now() { long ticks = DateTime.Now.Ticks; return new DateTime(ticks - ticks % TimeSpan.TicksPerMillisecond); }

        /// <summary>
        /// The item is only dropped from its folder's list in this stub, whereas Outlook moves it
        /// to Deleted Items.
        /// </summary>
        public void Delete()
        {
            Folder?.Items.List.Remove(this);
            Application?.OnChanged();
        }

        internal static object Create(Application application, OlItemType type, Folder folder)
        {
            Item item = type switch
            {
                OlItemType.olContactItem => new ContactItem(),
                OlItemType.olAppointmentItem => new AppointmentItem(),
                OlItemType.olTaskItem => new TaskItem(),
                _ => new MailItem(),
            };
            item.Application = application;
            item.Folder = folder;
            return item;
        }

        internal static void Place(object item, Folder folder) { if (item is Item i) i.Folder = folder; }
        internal static string EntryIdOf(object item) => (item as Item)?.EntryID;
    }

    public class ContactItem : Item
    {
        public override string MessageClass { get; set; } = "IPM.Contact";
        public string LastName { get; set; } = "";
        public string FirstName { get; set; } = "";
        public string Title { get; set; } = "";
        public string Language { get; set; } = "";
        public string JobTitle { get; set; } = "";
        public string BusinessTelephoneNumber { get; set; } = "";
        public string Business2TelephoneNumber { get; set; } = "";
        public string HomeTelephoneNumber { get; set; } = "";
        public string Home2TelephoneNumber { get; set; } = "";
        public string BusinessFaxNumber { get; set; } = "";
        public string MobileTelephoneNumber { get; set; } = "";
        public string Email1Address { get; set; } = "";
        public string WebPage { get; set; } = "";
        public string CompanyName { get; set; } = "";
        public string MailingAddressStreet { get; set; } = "";
        public string MailingAddressPostalCode { get; set; } = "";
        public string MailingAddressCity { get; set; } = "";
        public string MailingAddressCountry { get; set; } = "";
        public string BusinessAddressStreet { get; set; } = "";
        public string BusinessAddressPostalCode { get; set; } = "";
        public string BusinessAddressCity { get; set; } = "";
        public string BusinessAddressCountry { get; set; } = "";
        public string Account { get; set; } = "";
        public string FullName => (FirstName + " " + LastName).Trim();
        public string Subject => FullName;
    }

    public class AppointmentItem : Item
    {
        public override string MessageClass { get; set; } = "IPM.Appointment";
        public string Subject { get; set; } = "";
        public string Location { get; set; } = "";
        public DateTime Start { get; set; } = DateTime.Now;
        public int Duration { get => (int)(End - Start).TotalMinutes; set => End = Start.AddMinutes(value); }
        public DateTime End { get; set; } = DateTime.Now.AddMinutes(30);
        public bool AllDayEvent { get; set; }
        public string Organizer { get; set; } = "";
    }

    public class TaskItem : Item
    {
        public override string MessageClass { get; set; } = "IPM.Task";
        public string Subject { get; set; } = "";
        public DateTime DueDate { get; set; } = new DateTime(4501, 1, 1);
        public int Status { get; set; }
        public DateTime DateCompleted { get; set; } = new DateTime(4501, 1, 1);
    }

    public class MailItem : Item
    {
        public MailItem() => Attachments = new Attachments();

        public override string MessageClass { get; set; } = "IPM.Note";
        public string Subject { get; set; } = "";
        public AddressEntry Sender { get; set; } = new AddressEntry();
        public string SenderName => Sender?.Name;
        public string SenderEmailAddress => Sender?.Address;
        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public string BCC { get; set; } = "";
        public string BillingInformation { get; set; } = "";
        public DateTime ReceivedTime { get; set; } = DateTime.Now;
        public DateTime SentOn { get; set; } = DateTime.Now;
        /// <summary>The size of the mail: its text and its attachments.</summary>
        public int Size => Subject.Length + Body.Length + Attachments.Cast<Attachment>().Sum(a => a.Size);
        public Attachments Attachments { get; }
        public PropertyAccessor PropertyAccessor { get; } = new PropertyAccessor();

        /// <summary>Sends the mail: it goes into the sent folder, sent now.</summary>
        public void Send()
        {
            // The mail moves straight into Sent Items, raising that folder's ItemAdd, and stays
            // usable; Outlook sends through the outbox, and the item cannot be used after Send.
            SentOn = DateTime.Now;
            Folder?.Items.List.Remove(this);
            ((Folder)Application.Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail)).Items.Adopt(this);
            Application.OnChanged();
        }

        /// <summary>Writes the mail as text: its headers, a blank line and the body (the .msg of this stand-in is the same text).</summary>

        public void SaveAs(string Path, object Type = null)
        {
            // Type is ignored, so even olMSG gives this text, where Outlook writes a binary .msg
            // file.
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

        /// <summary>A mail of a file that SaveAs wrote; a sent mail ("Sent Items") has no transport headers.</summary>
        internal static MailItem Read(Application application, string file)
        {
            var mail = new MailItem { Application = application };
            var lines = File.ReadAllLines(file);
            int i = 0;
            for (; i < lines.Length && lines[i].Length > 0; i++)
            {
                int colon = lines[i].IndexOf(':');
                if (colon < 0) continue;
                string key = lines[i].Substring(0, colon), value = lines[i].Substring(colon + 1).Trim();
                switch (key)
                {
                    case "From":
                        var m = Regex.Match(value, @"^(.*?)\s*<([^>]*)>$");
                        mail.Sender = m.Success ? new AddressEntry { Name = m.Groups[1].Value, Address = m.Groups[2].Value } : new AddressEntry { Name = value, Address = value };
                        break;
                    case "To": mail.To = value; break;
                    case "Subject": mail.Subject = value; break;
                    case "Date": if (DateTime.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.None, out var date)) mail.ReceivedTime = date; break;
                }
            }
            mail.Body = string.Join(Environment.NewLine, lines.Skip(i + 1));
            if (!System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(file)).Equals("Sent Items", StringComparison.OrdinalIgnoreCase))
                mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E", "Received: from " + mail.SenderEmailAddress);
            string attachments = file + ".attachments";
            if (Directory.Exists(attachments))
                foreach (var path in Directory.GetFiles(attachments).OrderBy(p => p)) mail.Attachments.Add(path);
            return mail;
        }
    }

    /// <summary>A delivery or read report: a subject and attachments.</summary>
    public class ReportItem : Item
    {
        public override string MessageClass { get; set; } = "REPORT.IPM.Note.DR";
        public string Subject { get; set; } = "";
        /// <summary>
        /// Counts the characters of subject and body only, with no attachments, unlike Outlook's
        /// size in bytes.
        /// </summary>
        public int Size => Subject.Length + Body.Length;
        public Attachments Attachments { get; } = new Attachments();
    }

    public class Attachments : IEnumerable

    {
        readonly List<Attachment> items = new List<Attachment>();

        public int Count => items.Count;
        public Attachment this[object index] => items[Convert.ToInt32(index) - 1];

        /// <summary>
        /// The file is read into memory at once, and Type, Position and DisplayName are ignored, so
        /// the display name is always the file name; Outlook uses a DisplayName that is given.
        /// </summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = Attachment.LocalPath((string)Source);
            var attachment = new Attachment(System.IO.Path.GetFileName(path), File.ReadAllBytes(path));
            items.Add(attachment);
            Number();
            return attachment;
        }

        public void Remove(int Index)
        {
            items.RemoveAt(Index - 1);
            Number();
        }

        void Number()
        {
            for (int i = 0; i < items.Count; i++) items[i].Index = i + 1;
        }

        /// <summary>Goes through the attachments by position, as Outlook's collection does: one removed meanwhile moves the next back.</summary>
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < items.Count; i++) yield return items[i];
        }
    }

    public class Attachment
    {
        readonly byte[] content;

        public Attachment(string fileName, byte[] content) { FileName = fileName; DisplayName = fileName; this.content = content; }

        public string FileName { get; }
        public string DisplayName { get; set; } = "";
        public int Index { get; internal set; }
        public OlAttachmentType Type => OlAttachmentType.olByValue;
        public int Size => content.Length;


        public void SaveAsFile(string Path)
        {
            string local = LocalPath(Path);
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(local));
            File.WriteAllBytes(local, content);
        }

        internal static string LocalPath(string path) => WindowsPath.Local(path);
    }
}
