// Stand-in for Office Core (office.dll): the document properties that the parts read and write.
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Office.Core
{
    public enum MsoDocProperties { msoPropertyTypeNumber = 1, msoPropertyTypeBoolean = 2, msoPropertyTypeDate = 3, msoPropertyTypeString = 4, msoPropertyTypeFloat = 5 }

    public class DocumentProperty
    {
        public string Name { get; set; }
        public object Value { get; set; }
    }

    /// <summary>The built-in or custom properties of a document, found by name (Office ignores case).</summary>
    public class DocumentProperties : IEnumerable
    {
        readonly List<DocumentProperty> items = new List<DocumentProperty>();

        public int Count => items.Count;

        public DocumentProperty this[object index] => index is int i
            ? items[i - 1]
            : items.FirstOrDefault(p => string.Equals(p.Name, (string)index, System.StringComparison.OrdinalIgnoreCase))
              ?? throw new System.ArgumentException("The property " + index + " does not exist.");

        public DocumentProperty Add(string Name, bool LinkToContent, object Type = null, object Value = null, object LinkSource = null)
        {
            // Type, LinkToContent and LinkSource are ignored here and Value is stored as given;
            // Office needs a type for a property that is not linked and stores the value as that
            // type.
            var property = new DocumentProperty { Name = Name, Value = Value };
            items.Add(property);
            return property;
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}

namespace Microsoft.Office.Core
{
    public enum MsoCTPDockPosition { msoCTPDockPositionLeft = 0, msoCTPDockPositionTop = 1, msoCTPDockPositionRight = 2, msoCTPDockPositionBottom = 3, msoCTPDockPositionFloating = 4 }

    public enum MsoShapeType { msoAutoShape = 1, msoPicture = 13, msoTextBox = 17 }

    /// <summary>The ribbon of an add-in: its XML, whose callbacks the host calls by name.</summary>
    public interface IRibbonExtensibility
    {
        string GetCustomUI(string RibbonID);
    }

    public interface IRibbonUI
    {
        void Invalidate();
        void InvalidateControl(string ControlID);
        void ActivateTab(string ControlID);
    }

    public interface IRibbonControl
    {
        string Id { get; }
        object Context { get; }
        string Tag { get; }
    }

    public class CommandBarControl
    {
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class CommandBarControls : System.Collections.IEnumerable
    {
        readonly System.Collections.Generic.List<CommandBarControl> items = new System.Collections.Generic.List<CommandBarControl>();

        public CommandBarControl this[object index] => index is int i ? items[i - 1]
            : items.Find(c => c.Caption == (string)index) ?? throw new System.ArgumentException("No control " + index + " on this bar.");

        public int Count => items.Count;

        public CommandBarControl Add(string caption) { var c = new CommandBarControl { Caption = caption }; items.Add(c); return c; }

        public System.Collections.IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class CommandBar
    {
        public CommandBar(string name) => Name = name;
        public string Name { get; }
        public CommandBarControls Controls { get; } = new CommandBarControls();
    }

    public class CommandBars
    {
        readonly System.Collections.Generic.Dictionary<string, CommandBar> bars = new System.Collections.Generic.Dictionary<string, CommandBar>(System.StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Any name that is not yet known makes a new, empty bar here, matched without regard to
        /// case; Office raises an error for a command bar name that does not exist.
        /// </summary>
        public CommandBar this[object index] => bars.TryGetValue((string)index, out var bar) ? bar : bars[(string)index] = new CommandBar((string)index);
    }
}

namespace Microsoft.Office.Core
{
    /// <summary>An add-in as the host lists it, with the automation object that it hands out.</summary>
    public class COMAddIn
    {
        public string ProgId { get; internal set; }
        public object Object { get; set; }
        public bool Connect { get; set; } = true;
    }

    public class COMAddIns : System.Collections.IEnumerable
    {
        readonly System.Collections.Generic.List<COMAddIn> items = new System.Collections.Generic.List<COMAddIn>();

        public int Count => items.Count;

        public COMAddIn Item(ref object Index)
        {
            object index = Index;
            return index is int i ? items[i - 1]
                : items.Find(a => string.Equals(a.ProgId, (string)index, System.StringComparison.OrdinalIgnoreCase)) ?? throw new System.Runtime.InteropServices.COMException("No add-in " + index);
        }


        /// <summary>What the host does when it has loaded an add-in.</summary>
        public void Register(string progId, object automationObject) => items.Add(new COMAddIn { ProgId = progId, Object = automationObject });

        public System.Collections.IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}

namespace Microsoft.Office
{
    /// <summary>
    /// A Windows path as Mono's files take it: backslashes become slashes, and a drive ("C:\") is
    /// a folder "C:" of the current one.
    /// </summary>
    internal static class WindowsPath
    {
        public static string Local(string path) => System.IO.Path.DirectorySeparatorChar == '\\' || path == null ? path : path.Replace('\\', '/');
    }

}
