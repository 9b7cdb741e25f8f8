// Stand-in for Word interop (Microsoft.Office.Interop.Word): an in-memory Word whose documents hold
// plain text and properties, and are read from and written to files as plain text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Word
{
    public enum WdExportFormat { wdExportFormatPDF = 17, wdExportFormatXPS = 18 }

    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatText = 2, wdFormatXMLDocument = 12, wdFormatPDF = 17 }

    public class Application
    {
        public Application() => Documents = new Documents(this);

        public Documents Documents { get; }

        public Document ActiveDocument { get; internal set; }
    }

    public class Documents : IEnumerable
    {
        readonly Application application;
        readonly List<Document> items = new List<Document>();
        int created;

        internal Documents(Application application) => this.application = application;

        public int Count => items.Count;

        public Document this[object index] => index is int i ? items[i - 1] : items.Find(d => d.FullName == (string)index);

        public Document Add(object Template = null) =>
            Activate(new Document(application, "Document" + ++created, Template == null ? "" : File.ReadAllText(Document.LocalPath((string)Template))));

        public Document Open(object FileName)
        {
            string path = (string)FileName;
            var document = new Document(application, Path.GetFileName(Document.LocalPath(path)), File.ReadAllText(Document.LocalPath(path))) { FullName = path };
            return Activate(document);
        }

        Document Activate(Document document)
        {
            items.Add(document);
            application.ActiveDocument = document;
            return document;
        }

        internal void Remove(Document document)
        {
            items.Remove(document);
            if (application.ActiveDocument == document) application.ActiveDocument = items.Count > 0 ? items[items.Count - 1] : null;
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Document
    {
        readonly DocumentProperties builtIn = new DocumentProperties();

        internal Document(Application application, string name, string text)
        {
            Application = application;
            Name = name;
            FullName = name;
            Text = text;
            foreach (var property in new[] { "Title", "Subject", "Author", "Keywords", "Comments" })
                builtIn.Add(property, false, MsoDocProperties.msoPropertyTypeString, "");
        }

        public Application Application { get; }

        public string Name { get; private set; }

        public string FullName { get; internal set; }

        /// <summary>The document's text (the stand-in's whole content).</summary>
        public string Text { get; set; }

        public string Password { get; set; }

        public object BuiltInDocumentProperties => builtIn;

        public void SaveAs2(object FileName, object FileFormat = null)
        {
            string path = (string)FileName;
            Directory.CreateDirectory(Path.GetDirectoryName(LocalPath(path)));
            File.WriteAllText(LocalPath(path), Text);
            FullName = path;
            Name = Path.GetFileName(LocalPath(path));
        }

        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LocalPath(OutputFileName)));
            File.WriteAllText(LocalPath(OutputFileName), Text);
        }

        public void Close(object SaveChanges = null) => Application.Documents.Remove(this);

        /// <summary>A Windows path (backslashes) as this machine writes it.</summary>
        internal static string LocalPath(string path) => Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', '/');
    }
}
