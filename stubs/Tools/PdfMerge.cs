// Stand-in for the ExpertPdf PDF merge library. The program's PDFs here are the plain-text
// outputs of the report and document stand-ins, which no PDF library can read, so merging is plain:
// the saved file holds the appended files one after another. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.IO;

namespace ExpertPdf.MergePdf
{
    public enum PDFCompressionLevel { NoCompression = 0, Normal = 1, NORMAL_COMPRESSION = 1, Best = 2 }
    public enum PdfPageSize { A4 = 0, Letter = 1 }
    public enum PDFPageOrientation { Portrait = 0, Landscape = 1 }

    public class PdfDocumentOptions
    {
        public PDFCompressionLevel PdfCompressionLevel { get; set; }
        public PdfPageSize PdfPageSize { get; set; }
        public PDFPageOrientation PdfPageOrientation { get; set; }
    }

    public class PdfDocumentInfo
    {
        public string AuthorName { get; set; }
        public DateTime CreatedDate { get; set; }
    }

    public class PDFMerge
    {
        private readonly List<byte[]> parts = new List<byte[]>();
        public PdfDocumentOptions Options { get; private set; }
        public PdfDocumentInfo DocumentInfo { get; } = new PdfDocumentInfo();
        public string LicenseKey { get; set; }

        public PDFMerge(PdfDocumentOptions options) { Options = options; }

        // The file is read at once, so it may be deleted or overwritten before the save.
        public void AppendPDFFile(string fileName)
        {
            parts.Add(File.ReadAllBytes(Local(fileName)));
        }

        public void SaveMergedPDFToFile(string fileName)
        {
            using (var output = File.Create(Local(fileName)))
                foreach (byte[] part in parts) output.Write(part, 0, part.Length);
        }

        private static string Local(string path)
        {
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }
    }
}
