// Stand-in for the GemBox.Document library (Word documents): not served by a registry. Loading a
// .docx hands the work on to DocumentFormat.OpenXml, which reads the document's paragraphs and
// table rows as text lines. Page images are a plain stand-in: the text, split into pages of a
// fixed number of lines, drawn on a white A4 page. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace GemBox.Document
{
    public enum FreeLimitReachedAction { ThrowException = 0, Stop = 1, ContinueAsTrial = 2 }

    public class FreeLimitReachedEventArgs : EventArgs
    {
        public FreeLimitReachedAction FreeLimitReachedAction { get; set; }
    }

    public static class ComponentInfo
    {
        /// <summary>
        /// The serial key is ignored in this stub, unlike GemBox.Document, which checks the key set
        /// here before it lets documents be loaded or saved.
        /// </summary>
        public static void SetLicense(string serialKey) { }
#pragma warning disable CS0067
        // The stand-in has no free limit, so this is never raised.
        public static event EventHandler<FreeLimitReachedEventArgs> FreeLimitReached;
#pragma warning restore CS0067
    }

    public abstract class LoadOptions
    {
        public static DocxLoadOptions DocxDefault { get { return new DocxLoadOptions(); } }
    }

    public class DocxLoadOptions : LoadOptions { }

    public abstract class SaveOptions { }

    public enum ImageSaveFormat { Bmp = 0, Png = 1, Jpeg = 2 }

    public class ImageSaveOptions : SaveOptions
    {
        public ImageSaveOptions(ImageSaveFormat format) { Format = format; }
        public ImageSaveFormat Format { get; private set; }
        public int PageNumber { get; set; }
    }

    public class DocumentPage { internal List<string> Lines = new List<string>(); }

    public class DocumentPaginator
    {
        internal DocumentPaginator(IList<DocumentPage> pages) { Pages = new List<DocumentPage>(pages).AsReadOnly(); }
        public IList<DocumentPage> Pages { get; private set; }
    }

    public class DocumentModel
    {
        internal const int LinesPerPage = 50;
        private readonly List<string> lines = new List<string>();

        /// <summary>Loads a .docx through DocumentFormat.OpenXml.</summary>
        public static DocumentModel Load(string path, LoadOptions options)
        {
            string local = Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
            var model = new DocumentModel();
            // The options are ignored and only a .docx file opens here, unlike GemBox.Document,
            // which also loads other formats and keeps the full content.
            using (var doc = WordprocessingDocument.Open(local, false))
            {
                var body = doc.MainDocumentPart != null && doc.MainDocumentPart.Document != null ? doc.MainDocumentPart.Document.Body : null;
                if (body != null)
                    foreach (var element in body.ChildElements)
                    {
                        var table = element as W.Table;
                        if (table != null)
                        {
                            foreach (var row in table.Elements<W.TableRow>())
                            {
                                var cells = new List<string>();
                                foreach (var cell in row.Elements<W.TableCell>()) cells.Add(cell.InnerText);
                                model.lines.Add(string.Join("\t", cells));
                            }
                        }
                        else if (element is W.Paragraph)
                            model.lines.Add(element.InnerText);
                    }
            }
            return model;
        }

        public DocumentPaginator GetPaginator()
        {
            var pages = new List<DocumentPage>();
            // Each page holds a fixed 50 text lines in this stub, unlike GemBox.Document, which
            // pages by the laid-out document.
            for (int i = 0; i < lines.Count || pages.Count == 0; i += LinesPerPage)
            {
                var page = new DocumentPage();
                for (int j = i; j < Math.Min(i + LinesPerPage, lines.Count); j++) page.Lines.Add(lines[j]);
                pages.Add(page);
            }
            return new DocumentPaginator(pages);
        }

        /// <summary>Draws the page PageNumber (0-based) of the text as an image into the stream.</summary>
        public void Save(Stream stream, SaveOptions options)
        {
            var image = options as ImageSaveOptions;
            // Only image output is accepted in this stub, unlike GemBox.Document, which also saves
            // formats such as PDF and DOCX.
            if (image == null) throw new NotSupportedException("Only image output is supported here.");
            var pages = GetPaginator().Pages;
            if (image.PageNumber < 0 || image.PageNumber >= pages.Count) throw new ArgumentOutOfRangeException("PageNumber");
            using (var bmp = new Bitmap(794, 1123))
            {
                using (var g = Graphics.FromImage(bmp))
                using (var font = new Font(FontFamily.GenericSansSerif, 10f))
                {
                    g.Clear(Color.White);
                    float y = 40;
                    foreach (string line in ((DocumentPage)pages[image.PageNumber]).Lines)
                    {
                        g.DrawString(line, font, Brushes.Black, new RectangleF(50, y, 694, 20));
                        y += 20;
                    }
                }
                ImageFormat format = image.Format == ImageSaveFormat.Png ? ImageFormat.Png : image.Format == ImageSaveFormat.Jpeg ? ImageFormat.Jpeg : ImageFormat.Bmp;
                bmp.Save(stream, format);
            }
        }
    }
}
