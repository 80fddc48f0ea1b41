// Stand-in for the INIFileInteropVB library (Windows INI file access): a working reader
// of INI files ([Section] / Key=Value lines). Only the members the program calls.
using System;
using System.IO;
using System.Text;

namespace INIFileInteropVB
{
    public static class INIWrapper
    {
        /// <summary>The value of Key in [Section], or "" when the file, section or key is missing.</summary>
        public static string GetINIValue(string fileName, string section, string key)
        {
            string path = LocalPath(fileName);
            if (!File.Exists(path)) return "";
            string current = null;
            foreach (string raw in ReadLines(path))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith(";")) continue;
                if (line.StartsWith("[") && line.EndsWith("]")) { current = line.Substring(1, line.Length - 2).Trim(); continue; }
                int eq = line.IndexOf('=');
                if (eq < 0 || current == null) continue;
                if (string.Equals(current, section, StringComparison.OrdinalIgnoreCase)
                    && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                    return Unquote(line.Substring(eq + 1).Trim());
            }
            return "";
        }

        // INI files are UTF-8 or, as Windows writes them, ANSI (Windows-1252).
        private static string[] ReadLines(string path)
        {
            byte[] bytes = File.ReadAllBytes(path);
            string text;
            try { text = new UTF8Encoding(false, true).GetString(bytes); }
            catch (DecoderFallbackException) { text = Encoding.GetEncoding(1252).GetString(bytes); }
            return text.TrimStart('\uFEFF').Replace("\r\n", "\n").Split('\n');
        }

        private static string Unquote(string v)
        {
            return v.Length >= 2 && v.StartsWith("\"") && v.EndsWith("\"") ? v.Substring(1, v.Length - 2) : v;
        }

        internal static string LocalPath(string path)
        {
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }
    }
}
