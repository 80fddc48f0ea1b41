// Shared by the accounting stand-ins: each writes what an export hands it, one line per record,
// to <folder>/<program>.txt, where the folder is ACCOUNTING_EXPORT_DIR or, if unset,
// <temp>/accounting-exports.
using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace AccountingStandIns
{
    public static class Journal
    {
        public static string Folder
        {
            get
            {
                string dir = Environment.GetEnvironmentVariable("ACCOUNTING_EXPORT_DIR");
                if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "accounting-exports");
                Directory.CreateDirectory(dir);
                return dir;
            }
        }

        public static void Write(string program, string record, params object[] fields)
        {
            var sb = new StringBuilder();
            sb.Append(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).Append('\t').Append(record);
            foreach (object f in fields) sb.Append('\t').Append(Text(f));
            lock (typeof(Journal))
                File.AppendAllText(Path.Combine(Folder, program + ".txt"), sb.ToString() + Environment.NewLine, Encoding.UTF8);
        }

        private static string Text(object value)
        {
            if (value == null || value is DBNull) return "";
            if (value is DateTime) return ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
            return Convert.ToString(value, CultureInfo.InvariantCulture).Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' ');
        }
    }
}
