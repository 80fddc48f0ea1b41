// Stand-in for Microsoft Word (CreateObject("Word.Application")), a host program that is not
// available here. Documents.Open reads the title of a .docx through DocumentFormat.OpenXml; other
// files (such as binary .doc) open with no properties. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml.Packaging;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Opens a document only to read its Title, Subject and Author from the package properties of
    /// an Open XML file. Any other existing file opens with none of them.
    /// </summary>
    [ComVisible(true)]
    [ProgId("Word.Application")]
    public class ApplicationClass
    {
        public bool Visible { get; set; }
        public Documents Documents { get; } = new Documents();
    }

    public class Documents
    {
        public Document Open(object fileName, object confirmConversions = null, object readOnly = null)
        {
            string path = Convert.ToString(fileName);
            if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            if (!File.Exists(path)) throw new COMException("Document not found: " + fileName);
            return new Document(path);
        }
    }

    public class Document
    {
        internal Document(string path)
        {
            BuiltInDocumentProperties = new DocumentProperties();
            try
            {
                using (var doc = WordprocessingDocument.Open(path, false))
                {
                    var p = doc.PackageProperties;
                    BuiltInDocumentProperties.Set("Title", p.Title);
                    BuiltInDocumentProperties.Set("Subject", p.Subject);
                    BuiltInDocumentProperties.Set("Author", p.Creator);
                }
            }
            catch (Exception) { }   // not an Open XML document: no properties
        }
        public DocumentProperties BuiltInDocumentProperties { get; private set; }
        public void Close(object saveChanges = null) { }
    }

    public class DocumentProperty
    {
        internal DocumentProperty(string name, object value) { Name = name; Value = value; }
        public string Name { get; private set; }
        public object Value { get; set; }
    }

    public class DocumentProperties
    {
        private readonly Dictionary<string, DocumentProperty> items = new Dictionary<string, DocumentProperty>(StringComparer.OrdinalIgnoreCase);
        internal void Set(string name, object value) { items[name] = new DocumentProperty(name, value ?? ""); }
        public DocumentProperty this[string name]
        {
            get
            {
                DocumentProperty p;
                // An unknown name gives a new empty property here, where Word raises an error.
                if (!items.TryGetValue(name, out p)) { p = new DocumentProperty(name, ""); items[name] = p; }
                return p;
            }
        }
    }
}
