// Stand-in for the Dart PowerTCP Zip component (Dart.PowerTCP.Zip), not served by a registry: a
// working replacement that reads and extracts ZIP files through System.IO.Compression. Only the
// members the program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.IO.Compression;

namespace Dart.PowerTCP.Zip
{
    public enum Overwrite { Never = 0, Always = 1 }
    public enum Encryption { None = 0, ZipCrypto = 1 }
    public enum Status { File = 0, Finish = 1 }

    public class EndEventArgs : EventArgs
    {
        public EndEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; private set; }
    }

    public class ExceptionEventArgs : EventArgs
    {
        public ExceptionEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; private set; }
    }

    public class ProgressEventArgs : EventArgs
    {
        public ProgressEventArgs(Status status, string name) { Status = status; Name = name; }
        public Status Status { get; private set; }
        public string Name { get; private set; }
    }

    public class ArchiveItem
    {
        internal ArchiveItem(string name) { Name = name; }
        /// <summary>The entry's path inside the archive.</summary>
        public string Name { get; private set; }
        /// <summary>
        /// Stored only: extraction goes through System.IO.Compression, which cannot decrypt
        /// entries, so a ZipCrypto-protected entry is not unpacked with its password as the Dart
        /// component does.
        /// </summary>
        public string Password { get; set; }
        public Encryption Encryption { get; set; }
    }

    public class Archive : Component, IEnumerable
    {
        private readonly List<ArchiveItem> items = new List<ArchiveItem>();

        public string Comment { get; set; } = "";
        public string DestinationDirectory { get; set; } = ".";
        public string ExcludePattern { get; set; } = "";
        public string TempFileDirectory { get; set; } = "";
        public string VolumeLabel { get; set; } = "";
        public bool PreservePath { get; set; } = true;
        public Overwrite Overwrite { get; set; }
        public Encryption DefaultEncryption { get; set; }

        public event EventHandler<EndEventArgs> EndUnzip;
        public event EventHandler<ExceptionEventArgs> Exception;
        public event EventHandler<ProgressEventArgs> Progress;

        public void Clear() { items.Clear(); }

        /// <summary>Lists the entries of a ZIP file.</summary>
        public void Open(string archiveFile)
        {
            using (ZipArchive zip = ZipFile.OpenRead(Local(archiveFile)))
                foreach (ZipArchiveEntry e in zip.Entries)
                    if (e.Name.Length > 0) items.Add(new ArchiveItem(e.FullName));
        }

        /// <summary>Extracts a ZIP file into DestinationDirectory.</summary>
        public void Unzip(string archiveFile) { Extract(archiveFile, DestinationDirectory); }

        /// <summary>Extracts a ZIP file into a folder and returns when it is done; EndUnzip reports the end.</summary>
        public void QuickUnzip(string archiveFile, string destination)
        {
            Exception error = null;
            try { Extract(archiveFile, destination); }
            catch (Exception ex)
            {
                error = ex;
                Exception?.Invoke(this, new ExceptionEventArgs(ex));
            }
            Progress?.Invoke(this, new ProgressEventArgs(Status.Finish, archiveFile));
            EndUnzip?.Invoke(this, new EndEventArgs(error));
        }

        private void Extract(string archiveFile, string destination)
        {
            string root = Path.GetFullPath(Local(string.IsNullOrEmpty(destination) ? "." : destination));
            string rootWithSep = root.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
            using (ZipArchive zip = ZipFile.OpenRead(Local(archiveFile)))
                foreach (ZipArchiveEntry e in zip.Entries)
                {
                    if (e.Name.Length == 0) continue;
                    string name = PreservePath ? e.FullName.Replace('\\', '/') : e.Name;
                    string target = Path.GetFullPath(Path.Combine(root, name));
                    if (!target.StartsWith(rootWithSep, StringComparison.Ordinal))
                        throw new IOException("Entry outside the destination: " + e.FullName);
                    if (File.Exists(target) && Overwrite == Overwrite.Never) continue;
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    e.ExtractToFile(target, true);
                    Progress?.Invoke(this, new ProgressEventArgs(Status.File, e.FullName));
                }
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }

        private static string Local(string path)
        {
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }
    }
}
