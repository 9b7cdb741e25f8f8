// Stand-in for Word interop (Microsoft.Office.Interop.Word): an in-memory Word. A document is a main
// story, sections with a header and a footer story, and text boxes; a story is a run of text and
// fields. Files are plain text: a field is written "{ CODE }", and a line "[[Header]]" or
// "[[Footer]]" starts the first section's header or footer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Documents.Open and Documents.Add read a plain-text file into a Story, which holds text runs
    /// and field runs. Range, Selection, Find, Fields and MailMerge make their edits through
    /// Story.Replace, which marks the document unsaved and raises Application.DocumentChanged.
    /// SaveAs2 writes the runs back out as text, and the first section's header and footer follow
    /// after marker lines.
    /// </summary>
    public enum WdExportFormat { wdExportFormatPDF = 17, wdExportFormatXPS = 18 }
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatText = 2, wdFormatXMLDocument = 12, wdFormatPDF = 17 }
    public enum WdSaveOptions { wdDoNotSaveChanges = 0, wdPromptToSaveChanges = -2, wdSaveChanges = -1 }
    public enum WdFieldType { wdFieldEmpty = -1, wdFieldMergeField = 59, wdFieldDate = 31 }
    public enum WdReplace { wdReplaceNone = 0, wdReplaceOne = 1, wdReplaceAll = 2 }
    public enum WdGoToDirection { wdGoToFirst = 1, wdGoToLast = -1, wdGoToNext = 2, wdGoToPrevious = 3 }
    public enum WdGoToItem { wdGoToPage = 1, wdGoToLine = 3 }
    public enum WdWindowState { wdWindowStateNormal = 0, wdWindowStateMaximize = 1, wdWindowStateMinimize = 2 }
    public enum WdMailMergeDestination { wdSendToNewDocument = 0, wdSendToPrinter = 1, wdSendToEmail = 2 }
    public enum WdCursorType { wdCursorWait = 0, wdCursorIBeam = 1, wdCursorNormal = 2 }
    public enum WdWordDialog { wdDialogFileOpen = 80, wdDialogFileSaveAs = 84 }
    public enum WdFindWrap { wdFindStop = 0, wdFindContinue = 1, wdFindAsk = 2 }
    public enum WdMailMergeDefaultRecord { wdDefaultFirstRecord = 1, wdDefaultLastRecord = -16 }

    public delegate void ApplicationEvents4_DocumentBeforeCloseEventHandler(Document Doc, ref bool Cancel);
    public delegate void ApplicationEvents4_WindowBeforeRightClickEventHandler(Selection Sel, ref bool Cancel);

    public class Application
    {
        public Application()
        {
            Documents = new Documents(this);
            Selection = new Selection(this);
            running.Add(this);
        }

        /// <summary>The Word programs started and not quit, first started first: Word's entries in Windows' running object table.</summary>
        public static IReadOnlyList<Application> Running => running;
        static readonly List<Application> running = new List<Application>();

        /// <summary>
        /// The version is fixed at "16.0" in this stub, whereas Word reports the version that is
        /// installed.
        /// </summary>
        public string Version => "16.0";
        /// <summary>
        /// New Application objects start visible in this stub, while a Word instance started
        /// through automation starts hidden until Visible is set.
        /// </summary>
        public bool Visible { get; set; } = true;
        public WdWindowState WindowState { get; set; }
        public object CustomizationContext { get; set; }
        public CommandBars CommandBars { get; } = new CommandBars();
        public COMAddIns COMAddIns { get; } = new COMAddIns();

        public Documents Documents { get; }
        public Document ActiveDocument { get; internal set; }
        public Selection Selection { get; }
        public System System { get; } = new System();
        public Dialogs Dialogs => new Dialogs(this);

        public event ApplicationEvents4_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        public event ApplicationEvents4_WindowBeforeRightClickEventHandler WindowBeforeRightClick;
        /// <summary>Raised when the active document changes or its content does (for the host's view).</summary>
        public event EventHandler DocumentChanged;

        /// <summary>
        /// This does nothing in this stub, whereas Word brings its window to the front.
        /// </summary>
        public void Activate() { }

        public void Quit(object SaveChanges = null)
        {
            foreach (Document document in Documents) document.Close(SaveChanges);
            running.Remove(this);
        }


        /// <summary>What the host does on a right click in the document; true when an add-in cancelled it.</summary>
        public bool RightClick()
        {
            bool cancel = false;
            WindowBeforeRightClick?.Invoke(Selection, ref cancel);
            return cancel;
        }

        internal bool BeforeClose(Document document)
        {
            bool cancel = false;
            DocumentBeforeClose?.Invoke(document, ref cancel);
            return cancel;
        }

        internal void Changed() => DocumentChanged?.Invoke(this, EventArgs.Empty);
    }

    public class System
    {
        /// <summary>
        /// The value is only stored in this stub, whereas Word changes the mouse pointer.
        /// </summary>
        public WdCursorType Cursor { get; set; } = WdCursorType.wdCursorNormal;
    }

    public class Dialogs
    {
        readonly Application application;
        internal Dialogs(Application application) => this.application = application;
        public Dialog this[WdWordDialog index] => new Dialog(application, index);
    }

    /// <summary>A Word dialog; Save As asks for the file with a plain dialog and saves the active document there.</summary>
    public class Dialog
    {
        readonly Application application;
        readonly WdWordDialog kind;
        internal Dialog(Application application, WdWordDialog kind) { this.application = application; this.kind = kind; }

        /// <summary>
        /// Only the Save As dialog is shown, and only when a document is open. Every other dialog
        /// returns 0 without appearing, unlike Word, which displays it. TimeOut is ignored.
        /// </summary>
        public int Show(object TimeOut = null)
        {
            var document = application.ActiveDocument;
            if (document == null || kind != WdWordDialog.wdDialogFileSaveAs) return 0;
            using (var dialog = new global::System.Windows.Forms.SaveFileDialog { FileName = document.FullName, Filter = "Word Documents|*.docx;*.doc;*.dotx;*.dot|All Documents|*.*" })
            {
                if (dialog.ShowDialog() != global::System.Windows.Forms.DialogResult.OK) return 0;
                document.SaveAs2(dialog.FileName);
                return -1;
            }
        }
    }

    public class Documents : IEnumerable
    {
        readonly Application application;
        readonly List<Document> items = new List<Document>();
        int created;

        internal Documents(Application application) => this.application = application;

        public int Count => items.Count;

        /// <summary>
        /// A name that matches no FullName gives null in this stub, unlike Word, which throws for a
        /// member that is not in the collection.
        /// </summary>
        public Document this[object index] => index is int i ? items[i - 1] : items.Find(d => d.FullName == (string)index);

        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            var document = new Document(application, "Document" + ++created);
            if (Template != null) document.Load(File.ReadAllText(Document.LocalPath((string)Template)));
            return Activate(document);
        }

        /// <summary>
        /// ConfirmConversions and ReadOnly are ignored in this stub, whereas Word opens the file
        /// read-only when ReadOnly is true.
        /// </summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null)
        {
            string path = (string)FileName;
            var document = new Document(application, Path.GetFileName(Document.LocalPath(path))) { FullName = path };
            document.Load(File.ReadAllText(Document.LocalPath(path)));
            return Activate(document);
        }

        internal Document Activate(Document document)
        {
            items.Add(document);
            application.ActiveDocument = document;
            application.Selection.SetRange(document.Body, 0, 0);
            application.Changed();
            return document;
        }

        internal void Remove(Document document)
        {
            items.Remove(document);
            if (application.ActiveDocument == document)
            {
                application.ActiveDocument = items.Count > 0 ? items[items.Count - 1] : null;
                if (application.ActiveDocument != null) application.Selection.SetRange(application.ActiveDocument.Body, 0, 0);
            }
            application.Changed();
        }

        public IEnumerator GetEnumerator() => items.ToList().GetEnumerator();
    }

    public class Document
    {
        readonly DocumentProperties builtIn = new DocumentProperties();
        internal readonly Story Body;

        internal Document(Application application, string name)
        {
            Application = application;
            Name = name;
            FullName = name;
            Body = new Story(this);
            Sections = new Sections(this);
            MailMerge = new MailMerge(this);
            foreach (var property in new[] { "Title", "Subject", "Author", "Keywords", "Comments" })
                builtIn.Add(property, false, MsoDocProperties.msoPropertyTypeString, "");
        }

        public Application Application { get; }
        public string Name { get; private set; }
        public string FullName { get; internal set; }
        public string Password { get; set; }
        public bool Saved { get; set; } = true;
        public object BuiltInDocumentProperties => builtIn;
        public object CustomDocumentProperties { get; } = new DocumentProperties();
        public MailMerge MailMerge { get; }
        public Sections Sections { get; }
        public Range Content => new Range(Body, 0, Body.Length);
        public Fields Fields => Content.Fields;
        public Paragraphs Paragraphs => new Paragraphs(Body);

        /// <summary>The text of the main story, fields shown by their result (the stand-in's whole content when set).</summary>
        public string Text
        {
            get => Body.Text;
            set { Body.Runs.Clear(); Body.Runs.Add(new Run(value)); Application.Selection.SetRange(Body, 0, 0); Changed(); }
        }

        public Range Range(object Start = null, object End = null) =>
            new Range(Body, Start == null ? 0 : Convert.ToInt32(Start), End == null ? Body.Length : Convert.ToInt32(End));

        public void Activate()
        {
            Application.ActiveDocument = this;
            Application.Selection.SetRange(Body, 0, 0);
            Application.Changed();
        }

        /// <summary>
        /// FileFormat is ignored, and the file is always written as plain text with fields in
        /// braces. Word writes the format that is asked for, such as wdFormatPDF.
        /// </summary>
        public void SaveAs2(object FileName, object FileFormat = null)
        {
            string path = (string)FileName;
            Directory.CreateDirectory(Path.GetDirectoryName(LocalPath(path)));
            File.WriteAllText(LocalPath(path), Serialize());
            FullName = path;
            Name = Path.GetFileName(LocalPath(path));
            Saved = true;
            Application.Changed();
        }

        public void SaveAs(object FileName, object FileFormat = null) => SaveAs2(FileName, FileFormat);

        public void Save()
        {
            if (Path.IsPathRooted(LocalPath(FullName))) SaveAs2(FullName); else Application.Dialogs[WdWordDialog.wdDialogFileSaveAs].Show();
        }

        /// <summary>
        /// This writes the same plain text as SaveAs2 rather than a PDF or XPS file, whatever
        /// ExportFormat is, unlike Word.
        /// </summary>
        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LocalPath(OutputFileName)));
            File.WriteAllText(LocalPath(OutputFileName), Serialize());
        }

        /// <summary>
        /// Only wdSaveChanges saves in this stub. With null or wdPromptToSaveChanges, unsaved
        /// changes are dropped without a prompt, whereas Word asks the user. OriginalFormat and
        /// RouteDocument are ignored.
        /// </summary>
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            if (Application.BeforeClose(this)) return;
            if (SaveChanges is WdSaveOptions option && option == WdSaveOptions.wdSaveChanges) Save();
            Application.Documents.Remove(this);
        }

        internal void Changed()
        {
            Saved = false;
            Application.Changed();
        }

        internal string Serialize()
        {
            var text = new StringBuilder(Body.Serialize());
            if (Sections.First.HeaderStory.Length > 0) text.Append("\n[[Header]]\n").Append(Sections.First.HeaderStory.Serialize());
            if (Sections.First.FooterStory.Length > 0) text.Append("\n[[Footer]]\n").Append(Sections.First.FooterStory.Serialize());
            return text.ToString();
        }

        internal void Load(string text)
        {
            var parts = Regex.Split(text, @"\r?\n\[\[(Header|Footer)\]\]\r?\n");
            Body.Load(parts[0]);
            for (int i = 1; i + 1 < parts.Length; i += 2)
                (parts[i] == "Header" ? Sections.First.HeaderStory : Sections.First.FooterStory).Load(parts[i + 1]);
        }

        /// <summary>A Windows path (backslashes) as this machine writes it.</summary>
        internal static string LocalPath(string path) => WindowsPath.Local(path);
    }

    /// <summary>A piece of a story: text, or a field.</summary>
    internal class Run
    {
        public Run(string text) => Text = text;
        public Run(Field field) => Field = field;
        public string Text;
        public readonly Field Field;
        public int Length => Field != null ? Field.ResultText.Length : Text.Length;
        public string Shown => Field != null ? Field.ResultText : Text;
    }

    /// <summary>A run of text and fields: the main text, a header, a footer or a text box.</summary>
    internal class Story
    {
        public readonly Document Document;
        public readonly List<Run> Runs = new List<Run>();
        public readonly List<Shape> Shapes = new List<Shape>();

        public Story(Document document) => Document = document;

        public string Text => string.Concat(Runs.Select(r => r.Shown));
        public int Length => Runs.Sum(r => r.Length);

        /// <summary>Splits the runs so that position is a boundary; returns the index of the run that starts there.</summary>
        int Split(int position)
        {
            int at = 0;
            for (int i = 0; i < Runs.Count; i++)
            {
                var run = Runs[i];
                if (position == at) return i;
                if (position < at + run.Length)
                {
                    if (run.Field != null) return i + 1;
                    Runs.Insert(i + 1, new Run(run.Text.Substring(position - at)));
                    run.Text = run.Text.Substring(0, position - at);
                    return i + 1;
                }
                at += run.Length;
            }
            return Runs.Count;
        }

        /// <summary>Puts runs in place of what stands between start and end.</summary>
        public void Replace(int start, int end, params Run[] runs)
        {
            int first = Split(start), last = Split(end);
            Runs.RemoveRange(first, last - first);
            Runs.InsertRange(first, runs.Where(r => r.Field != null || r.Text.Length > 0));
            // Text that now meets text is one run again, so that Find sees it whole.
            for (int i = Runs.Count - 1; i > 0; i--)
                if (Runs[i].Field == null && Runs[i - 1].Field == null) { Runs[i - 1].Text += Runs[i].Text; Runs.RemoveAt(i); }
            Document.Changed();

        }

        public IEnumerable<(Field Field, int Start)> FieldsBetween(int start, int end)
        {
            int at = 0;
            foreach (var run in Runs.ToList())
            {
                if (run.Field != null && at >= start && at + run.Length <= end && (run.Length > 0 || at < end || start == end)) yield return (run.Field, at);
                at += run.Length;
            }
        }

        public int PositionOf(Field field)
        {
            int at = 0;
            foreach (var run in Runs)
            {
                if (run.Field == field) return at;
                at += run.Length;
            }
            return -1;
        }

        public string Serialize() => string.Concat(Runs.Select(r => r.Field != null ? "{" + r.Field.CodeText + "}" : r.Text));

        public void Load(string text)
        {
            Runs.Clear();
            int at = 0;
            foreach (Match m in Regex.Matches(text, @"\{([^{}]*)\}"))
            {
                if (m.Index > at) Runs.Add(new Run(text.Substring(at, m.Index - at)));
                Runs.Add(new Run(new Field(this, m.Groups[1].Value)));
                at = m.Index + m.Length;
            }
            if (at < text.Length) Runs.Add(new Run(text.Substring(at)));
        }
    }

    public class Range
    {
        internal readonly Story Story;
        int start, end;

        internal Range(Story story, int start, int end) { Story = story; this.start = start; this.end = end; }

        public int Start { get => start; set => start = Math.Max(0, Math.Min(value, Story.Length)); }
        public int End { get => end; set => end = Math.Max(Start, Math.Min(value, Story.Length)); }

        /// <summary>The text shown between Start and End; setting it replaces that part, fields included.</summary>
        public virtual string Text
        {
            get { string all = Story.Text; int s = Math.Min(start, all.Length); return all.Substring(s, Math.Min(end, all.Length) - s); }
            set { Story.Replace(start, end, new Run(value ?? "")); end = start + (value ?? "").Length; }
        }

        public Fields Fields => new Fields(this);
        public ShapeRange ShapeRange => new ShapeRange(Story.Shapes.Where(s => s.Anchor >= start && s.Anchor <= end));
        public Find Find => new Find(this);
        public Document Document => Story.Document;

        /// <summary>The text and fields of the range; setting it copies those of another range here.</summary>
        public Range FormattedText
        {
            get => this;
            set
            {
                var source = value;
                var runs = new List<Run>();
                int at = 0;
                foreach (var run in source.Story.Runs)
                {
                    int s = Math.Max(at, source.start), e = Math.Min(at + run.Length, source.end);
                    if (run.Field != null && at >= source.start && at + run.Length <= source.end) runs.Add(new Run(new Field(Story, run.Field.CodeText)));
                    else if (run.Field == null && e > s) runs.Add(new Run(run.Text.Substring(s - at, e - s)));
                    at += run.Length;
                }
                Story.Replace(start, end, runs.ToArray());
                end = start + runs.Sum(r => r.Length);
            }
        }

        /// <summary>Puts the range's text on the clipboard.</summary>
        public void Copy() => global::System.Windows.Forms.Clipboard.SetText(Text.Length > 0 ? Text : " ");

        public void InsertAfter(string Text) { Story.Replace(end, end, new Run(Text)); end += Text.Length; }
    }

    public class Selection
    {
        readonly Application application;
        Range range;

        internal Selection(Application application) => this.application = application;

        internal void SetRange(Story story, int start, int end) => range = new Range(story, start, end);

        Range Current => range ?? throw new InvalidOperationException("No document is open.");

        public Range Range => new Range(Current.Story, Current.Start, Current.End);
        public int Start { get => Current.Start; set { Current.Start = value; if (Current.End < value) Current.End = value; } }
        public int End { get => Current.End; set => Current.End = value; }

        public string Text
        {
            get => Current.Text;
            set => Current.Text = value;
        }

        public Range FormattedText
        {
            get => Range;
            set => Current.FormattedText = value;
        }

        /// <summary>Finds in the document; after a found text the selection is that text.</summary>
        public Find Find => new Find(Current, this);

        /// <summary>
        /// What, Which, Count and Name are ignored, and the selection always goes to the start of
        /// the main text. Word moves to the page or line that is asked for.
        /// </summary>
        public Range GoTo(object What = null, object Which = null, object Count = null, object Name = null)
        {
            SetRange(Current.Story.Document.Body, 0, 0);
            return Range;
        }

        public void WholeStory() => SetRange(Current.Story, 0, Current.Story.Length);

        internal void Select(Story story, int start, int end) => SetRange(story, start, end);
    }

    public class Replacement
    {
        public string Text { get; set; } = "";
        public void ClearFormatting() { }
    }

    /// <summary>Find and replace in text (fields are not searched).</summary>
    public class Find
    {
        readonly Range scope;
        readonly Selection selection;

        internal Find(Range scope, Selection selection = null) { this.scope = scope; this.selection = selection; }

        public string Text { get; set; } = "";
        public Replacement Replacement { get; } = new Replacement();
        public bool MatchCase { get; set; }
        public object Wrap { get; set; }
        public bool Forward { get; set; } = true;
        public bool Format { get; set; }
        public bool MatchWholeWord { get; set; }
        public bool MatchWildcards { get; set; }

        public void ClearFormatting() { }

        /// <summary>
        /// MatchWholeWord, MatchWildcards, Forward, Wrap and Format are ignored here, along with
        /// the same-named properties. Every search runs forward as a plain match, unlike Word,
        /// which honours them.
        /// </summary>
        public bool Execute(object FindText = null, object MatchCase = null, object MatchWholeWord = null, object MatchWildcards = null,
            object MatchSoundsLike = null, object MatchAllWordForms = null, object Forward = null, object Wrap = null, object Format = null,
            object ReplaceWith = null, object Replace = null, object MatchKashida = null, object MatchDiacritics = null,
            object MatchAlefHamza = null, object MatchControl = null)
        {
            string find = FindText as string ?? Text;
            string with = ReplaceWith as string ?? Replacement.Text;
            bool matchCase = MatchCase is bool b ? b : this.MatchCase;
            var mode = Replace is WdReplace r ? r : Replace == null ? WdReplace.wdReplaceNone : (WdReplace)Convert.ToInt32(Replace);
            if (string.IsNullOrEmpty(find)) return false;
            var story = scope.Story;
            // A selection that is only an insertion point searches its whole story.
            int from = selection != null && scope.Start == scope.End ? 0 : scope.Start;
            int to = selection != null && scope.Start == scope.End ? story.Length : scope.End;
            bool found = false;
            while (true)
            {
                int at = Next(story, find, from, to, matchCase);
                if (at < 0) break;
                found = true;
                if (mode == WdReplace.wdReplaceNone)
                {
                    selection?.Select(story, at, at + find.Length);
                    scope.Start = at;
                    scope.End = at + find.Length;
                    break;
                }
                story.Replace(at, at + find.Length, new Run(with));
                to += with.Length - find.Length;
                from = at + with.Length;
                if (mode == WdReplace.wdReplaceOne) break;
            }
            return found;
        }

        /// <summary>The position of the next match that lies in text, or -1.</summary>
        static int Next(Story story, string find, int from, int to, bool matchCase)
        {
            var comparison = matchCase ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            int at = 0;
            foreach (var run in story.Runs)
            {
                if (run.Field == null)
                {
                    int i = run.Text.IndexOf(find, Math.Min(run.Text.Length, Math.Max(0, from - at)), comparison);
                    while (i >= 0 && at + i + find.Length <= to)
                    {
                        if (at + i >= from) return at + i;
                        i = run.Text.IndexOf(find, i + 1, comparison);
                    }
                }
                at += run.Length;
            }
            return -1;
        }
    }

    public class Field
    {
        internal readonly Story Story;
        internal string CodeText;

        internal Field(Story story, string code) { Story = story; CodeText = code; }

        /// <summary>
        /// Only MERGEFIELD and DATE are recognised here, and any other code reports wdFieldEmpty.
        /// Word reports the field's real type.
        /// </summary>
        public WdFieldType Type => Keyword == "MERGEFIELD" ? WdFieldType.wdFieldMergeField : Keyword == "DATE" ? WdFieldType.wdFieldDate : WdFieldType.wdFieldEmpty;

        string Keyword => CodeText.Trim().Split(' ')[0].ToUpperInvariant();

        /// <summary>The merge field's name: the word after MERGEFIELD.</summary>
        internal string MergeName => Regex.Match(CodeText, @"MERGEFIELD\s+""?(?<name>[^\s""\\]+)", RegexOptions.IgnoreCase).Groups["name"].Value;

        /// <summary>
        /// A DATE field, like any field that is not a merge field, shows an empty result in this
        /// stub, whereas Word shows the formatted date.
        /// </summary>
        internal string ResultText => Type == WdFieldType.wdFieldMergeField ? "«" + MergeName + "»" : "";

        public Range Code => new FieldCode(this);

        public Range Result
        {
            get { int at = Story.PositionOf(this); return new Range(Story, at, at + ResultText.Length); }
        }

        public void Delete()
        {
            int at = Story.PositionOf(this);
            if (at >= 0) Story.Replace(at, at + ResultText.Length);
        }
    }

    /// <summary>The code of a field, as a range whose text can be read and set.</summary>
    internal class FieldCode : Range
    {
        readonly Field field;
        internal FieldCode(Field field) : base(field.Story, 0, 0) => this.field = field;
        public override string Text { get => field.CodeText; set { field.CodeText = value; field.Story.Document.Changed(); } }

    }

    public class Fields : IEnumerable
    {
        readonly Range range;
        internal Fields(Range range) => this.range = range;

        public int Count => range.Story.FieldsBetween(range.Start, range.End).Count();

        public Field this[int index] => range.Story.FieldsBetween(range.Start, range.End).ElementAt(index - 1).Field;

        /// <summary>Puts a field in place of the range; Word writes the code as " KEYWORD text ".</summary>
        public Field Add(Range Range, object Type = null, object Text = null, object PreserveFormatting = null)
        {
            string keyword = Type is WdFieldType t && t == WdFieldType.wdFieldMergeField ? "MERGEFIELD" : Type is WdFieldType d && d == WdFieldType.wdFieldDate ? "DATE" : "";
            var field = new Field(Range.Story, " " + (keyword + " " + (Text as string ?? "")).Trim() + " ");
            Range.Story.Replace(Range.Start, Range.End, new Run(field));
            Range.End = Range.Start + field.ResultText.Length;
            return field;
        }

        public IEnumerator GetEnumerator() => range.Story.FieldsBetween(range.Start, range.End).Select(f => f.Field).ToList().GetEnumerator();
    }

    public class Paragraph
    {
        internal Paragraph(Range range) => Range = range;
        public Range Range { get; }
    }

    /// <summary>The paragraphs of a story, each ending with its line break.</summary>
    public class Paragraphs : IEnumerable
    {
        readonly Story story;
        internal Paragraphs(Story story) => this.story = story;

        public IEnumerator GetEnumerator()
        {
            var list = new List<Paragraph>();
            string text = story.Text;
            int start = 0;
            for (int i = 0; i <= text.Length; i++)
                if (i == text.Length || text[i] == '\r' || text[i] == '\n')
                {
                    if (i < text.Length || start < i) list.Add(new Paragraph(new Range(story, start, Math.Min(i + 1, text.Length))));
                    start = i + 1;
                }
            return list.GetEnumerator();
        }
    }

    public class Section
    {
        internal readonly Story HeaderStory, FooterStory;

        internal Section(Document document)
        {
            HeaderStory = new Story(document);
            FooterStory = new Story(document);
        }

        public HeadersFooters Headers => new HeadersFooters(HeaderStory);
        public HeadersFooters Footers => new HeadersFooters(FooterStory);
    }

    public class Sections : IEnumerable
    {
        internal readonly Section First;
        internal Sections(Document document) => First = new Section(document);
        /// <summary>
        /// This stub always has exactly one section, whereas a Word document can have several.
        /// </summary>
        public int Count => 1;
        public Section this[int index] => First;
        public IEnumerator GetEnumerator() => new[] { First }.GetEnumerator();
    }

    public class HeaderFooter
    {
        internal HeaderFooter(Story story) => Range = new Range(story, 0, story.Length);
        public Range Range { get; }
    }

    /// <summary>The primary header (or footer) of a section.</summary>
    public class HeadersFooters : IEnumerable
    {
        readonly Story story;
        internal HeadersFooters(Story story) => this.story = story;
        /// <summary>
        /// The index is ignored, so primary, first-page and even-page headers all share one story.
        /// In Word they are separate.
        /// </summary>
        public HeaderFooter this[object index] => new HeaderFooter(story);
        public int Count => 1;
        public IEnumerator GetEnumerator() => new[] { new HeaderFooter(story) }.GetEnumerator();
    }

    public class TextFrame
    {
        internal TextFrame(Story story) => TextRange = new Range(story, 0, story.Length);
        public Range TextRange { get; }
    }

    /// <summary>A text box anchored in a story, with a story of its own.</summary>
    public class Shape
    {
        internal readonly Story Inner;
        internal int Anchor;

        internal Shape(Story anchorStory, int anchor)
        {
            Inner = new Story(anchorStory.Document);
            Anchor = anchor;
        }

        /// <summary>
        /// Every shape reports msoTextBox here, whereas Word reports each shape's actual type.
        /// </summary>
        public MsoShapeType Type => MsoShapeType.msoTextBox;
        public TextFrame TextFrame => new TextFrame(Inner);
    }

    public class ShapeRange : IEnumerable
    {
        readonly List<Shape> shapes;
        internal ShapeRange(IEnumerable<Shape> shapes) => this.shapes = shapes.ToList();
        public int Count => shapes.Count;
        public IEnumerator GetEnumerator() => shapes.GetEnumerator();
    }

    public class MailMergeField
    {
        readonly Field field;
        internal MailMergeField(Field field) => this.field = field;
        public Range Code => field.Code;
        public void Delete() => field.Delete();
    }

    /// <summary>The merge fields of the main text.</summary>
    public class MailMergeFields : IEnumerable
    {
        readonly Document document;
        internal MailMergeFields(Document document) => this.document = document;

        IEnumerable<MailMergeField> All => document.Body.FieldsBetween(0, document.Body.Length)
            .Where(f => f.Field.Type == WdFieldType.wdFieldMergeField).Select(f => new MailMergeField(f.Field));

        public int Count => All.Count();
        public IEnumerator GetEnumerator() => All.ToList().GetEnumerator();
    }

    public class MailMergeDataSource
    {
        public string Name { get; internal set; } = "";
        public int FirstRecord { get; set; } = 1;
        public int LastRecord { get; set; } = -16;
        internal List<Dictionary<string, string>> Records = new List<Dictionary<string, string>>();

        public void Close()
        {
            Name = "";
            Records = new List<Dictionary<string, string>>();
        }
    }

    /// <summary>
    /// The mail merge of a document: a data source file whose first line names the columns
    /// (separated by tabs, semicolons or commas), and a merge into a new document that holds a copy of
    /// the document for each record, its merge fields replaced by the record's values.
    /// </summary>
    public class MailMerge
    {
        readonly Document document;
        internal MailMerge(Document document) => this.document = document;

        public MailMergeFields Fields => new MailMergeFields(document);
        public MailMergeDataSource DataSource { get; } = new MailMergeDataSource();
        public bool ViewMailMergeFieldCodes { get; set; }
        public WdMailMergeDestination Destination { get; set; }
        public bool SuppressBlankLines { get; set; }

        /// <summary>
        /// Only a delimited text file is read in this stub. Connection, SQLStatement, the passwords
        /// and the other options are ignored, while Word honours them and accepts other data
        /// sources.
        /// </summary>
        public void OpenDataSource(string Name, object Format = null, object ConfirmConversions = null, object ReadOnly = null,
            object LinkToSource = null, object AddToRecentFiles = null, object PasswordDocument = null, object PasswordTemplate = null,
            object Revert = null, object WritePasswordDocument = null, object WritePasswordTemplate = null, object Connection = null,
            object SQLStatement = null, object SQLStatement1 = null, object OpenExclusive = null, object SubType = null)
        {
            var lines = File.ReadAllLines(Document.LocalPath(Name)).Where(l => l.Length > 0).ToList();
            DataSource.Records = new List<Dictionary<string, string>>();
            DataSource.Name = Name;
            if (lines.Count == 0) return;
            char separator = lines[0].Contains('\t') ? '\t' : lines[0].Contains(';') ? ';' : ',';
            var names = SplitLine(lines[0], separator);
            foreach (var line in lines.Skip(1))
            {
                var values = SplitLine(line, separator);
                DataSource.Records.Add(names.Select((n, i) => (n, v: i < values.Count ? values[i] : "")).GroupBy(x => x.n, StringComparer.OrdinalIgnoreCase)
                    .ToDictionary(g => g.Key, g => g.First().v, StringComparer.OrdinalIgnoreCase));
            }
        }

        static List<string> SplitLine(string line, char separator)
        {
            var values = new List<string>();
            var current = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (c == '"' && quoted && i + 1 < line.Length && line[i + 1] == '"') { current.Append('"'); i++; }
                else if (c == '"') quoted = !quoted;
                else if (c == separator && !quoted) { values.Add(current.ToString()); current.Clear(); }
                else current.Append(c);
            }
            values.Add(current.ToString());
            return values;
        }

        /// <summary>
        /// Destination and Pause are ignored, and the result always goes to a new document. Word
        /// sends it to the printer or to email when Destination says so.
        /// </summary>
        public void Execute(object Pause = null)
        {
            int first = Math.Max(1, DataSource.FirstRecord), last = DataSource.LastRecord < 0 ? DataSource.Records.Count : Math.Min(DataSource.LastRecord, DataSource.Records.Count);
            var result = document.Application.Documents.Activate(new Document(document.Application, "Lettres" + (document.Application.Documents.Count + 1)));
            for (int r = first; r <= last; r++)
            {
                var record = DataSource.Records[r - 1];
                Append(document.Body, result.Body, record, r < last);
                Append(document.Sections.First.HeaderStory, result.Sections.First.HeaderStory, record, false, r == first);
                Append(document.Sections.First.FooterStory, result.Sections.First.FooterStory, record, false, r == first);
            }
            result.Saved = true;
        }

        /// <summary>Adds a copy of a story with the merge fields replaced by the record's values.</summary>
        void Append(Story from, Story to, Dictionary<string, string> record, bool pageBreak, bool only = true)
        {
            if (!only) return;
            var text = new StringBuilder();
            foreach (var run in from.Runs)
                text.Append(run.Field == null ? run.Text : run.Field.Type == WdFieldType.wdFieldMergeField
                    ? (record.TryGetValue(run.Field.MergeName, out var value) ? value : "") : "");
            string merged = SuppressBlankLines ? Regex.Replace(text.ToString(), @"(?>\r\n|\n|\r)[ \t]*(?=\r\n|\n|\r)", "") : text.ToString();
            to.Runs.Add(new Run(merged + (pageBreak ? "\f" : "")));
            foreach (var shape in from.Shapes)
            {
                var copy = new Shape(to, to.Length);
                Append(shape.Inner, copy.Inner, record, false);
                to.Shapes.Add(copy);
            }
        }
    }
}
