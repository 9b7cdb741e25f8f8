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
            var property = new DocumentProperty { Name = Name, Value = Value };
            items.Add(property);
            return property;
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
