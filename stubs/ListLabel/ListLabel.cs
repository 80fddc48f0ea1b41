// Stand-in for the List & Label 31 report engine (namespaces combit.Reporting, combit.Reporting.Dom,
// combit.Reporting.DataProviders). It is a renderer, so it is not rebuilt: printing, exporting and
// previewing write what the program handed over as plain text (project file name, variables, and
// for each table of the data source its columns and rows) to the export file, the preview file or a
// print file; the preview control shows such a file as text. Designing opens nothing.
// Only the members the program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;
using combit.Reporting.DataProviders;

namespace combit.Reporting
{
    public enum LlProject { List = 1, Label = 2, Card = 3 }
    public enum LlFieldType { Text = 1, InfoText = 2, Numeric = 3, Date = 4, Boolean = 5 }
    public enum LlParamType { Undefined = 0, String = 1, Double = 2, Date = 3, Bool = 4 }
    public enum LlOption { NoPrintifEmpty = 115 }
    public enum LlPrintMode { Normal = 0, Export = 1, Preview = 2, AutoExportPreview = 3 }
    // The codes the program casts: 0 file name, 1 folder, 2 target ("PRV" preview, "PRN" printer), 3 quiet.
    public enum LlExportOption { ExportFile = 0, ExportPath = 1, ExportTarget = 2, ExportQuiet = 3, ShowPreview = 4, ShowInDesign = 5 }
    // The program casts 2 (PDF), 12 (XLS) and 14 (DOCX); File takes the kind from the file's extension.
    public enum LlExportTarget { File = 0, Pdf = 2, Xls = 12, Docx = 14 }
    public enum LlButtonState { Default = 0, Enabled = 1, Disabled = 2, Hidden = 3 }
    public enum LlPreviewControlCloseMode { Undefined = 0 }

    public class ListLabelException : Exception
    {
        public ListLabelException(string message) : base(message) { }
    }

    public class LlCore
    {
        public IntPtr ParentHandle { get; set; }
        internal string PrinterDefaultsDir;
        internal Dictionary<int, int> Options = new Dictionary<int, int>();
        /// <summary>
        /// The folder only serves as the place where OutputDir writes print and preview text files.
        /// The library keeps the job's printer setting files in it.
        /// </summary>
        public void LlSetPrinterDefaultsDir(string dir) { PrinterDefaultsDir = dir; }
        /// <summary>
        /// Options are only recorded in the dictionary and nothing in the stub reads them back,
        /// whereas the library applies each option to the print job.
        /// </summary>
        public void LlSetOption(int option, int value) { Options[option] = value; }
        public void LlSetOption(LlOption option, int value) { Options[(int)option] = value; }
    }

    public class VariableCollection : IEnumerable<KeyValuePair<string, object>>
    {
        private readonly List<KeyValuePair<string, object>> items = new List<KeyValuePair<string, object>>();
        public void Add(string name, object value) { items.Add(new KeyValuePair<string, object>(name, value)); }
        /// <summary>
        /// The field type is dropped and the variable is kept as a plain name and value. The
        /// library uses the type to declare the variable's kind to the report.
        /// </summary>
        public void Add(string name, object value, LlFieldType type) { Add(name, value); }
        public int Count { get { return items.Count; } }
        public IEnumerator<KeyValuePair<string, object>> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ExportOptionCollection
    {
        internal readonly Dictionary<string, string> Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public void Add(LlExportOption option, string value) { Values[option.ToString()] = value; }
        public void Add(string option, string value) { Values[option] = value; }
        internal string Get(LlExportOption option)
        {
            string v;
            return Values.TryGetValue(option.ToString(), out v) ? v : null;
        }
    }

    public class ExportConfiguration
    {
        public LlExportTarget ExportTarget { get; set; }
        public string Path { get; set; }
        public string ProjectFile { get; set; }
        public ExportConfiguration(LlExportTarget target, string path, string projectFile)
        {
            ExportTarget = target; Path = path; ProjectFile = projectFile;
        }
    }

    public class EvaluateFunctionEventArgs : EventArgs
    {
        public object Parameter1 { get; set; }
        public object Parameter2 { get; set; }
        public object ResultValue { get; set; }
        public LlParamType ResultType { get; set; }
    }

    // A function offered to report formulas; the stand-in evaluates no formulas, so it is never raised.
    public class DesignerFunction : Component
    {
#pragma warning disable CS0067
        public event EventHandler<EvaluateFunctionEventArgs> EvaluateFunction;
#pragma warning restore CS0067
    }

    public class ListLabel : IDisposable
    {
        private readonly LlCore core = new LlCore();
        private readonly VariableCollection variables = new VariableCollection();
        private readonly ExportOptionCollection exportOptions = new ExportOptionCollection();
        private object dataSource;
        private string dataMember;

        public string LicensingInfo { get; set; }
        public LlCore Core { get { return core; } }
        public VariableCollection Variables { get { return variables; } }
        public ExportOptionCollection ExportOptions { get { return exportOptions; } }
        public LlProject AutoProjectType { get; set; } = LlProject.List;
        public string AutoProjectFile { get; set; }
        public bool AutoFileAlsoNew { get; set; }
        public bool AutoShowPrintOptions { get; set; }
        public bool AutoShowSelectFile { get; set; }
        public bool IncrementalPreview { get; set; }
        public int PreviewZoom { get; set; } = 100;
        public LlPrintMode AutoDestination { get; set; }
        public object DataSource { get { return dataSource; } set { dataSource = value; } }
        public string DataMember { get { return dataMember; } set { dataMember = value; } }

        public void SetDataBinding(object source, string member)
        {
            dataSource = source; dataMember = member;
        }

        // Designing opens nothing here.
        public void Design() { }

        public void Print()
        {
            string target = exportOptions.Get(LlExportOption.ExportTarget) ?? exportOptions.Get(LlExportOption.ShowPreview) ?? "PRN";
            string file = exportOptions.Get(LlExportOption.ExportFile);
            string dir = exportOptions.Get(LlExportOption.ExportPath);
            string path;
            if (!string.IsNullOrEmpty(file))
                path = Path.Combine(NormalizeDir(string.IsNullOrEmpty(dir) ? OutputDir() : dir), file);
            else
                path = Path.Combine(OutputDir(), Path.GetFileNameWithoutExtension(AutoProjectFile ?? "report") + "_"
                    + DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture) + "." + target + ".txt");
            Write(path, target == "PRN" ? "Print" : "Preview");
            if (target == "PRV" && string.IsNullOrEmpty(file) && Application.OpenForms.Count > 0)
                ListLabelPreviewControl.ShowWindow(path);
        }

        public void Export(ExportConfiguration configuration)
        {
            if (configuration == null || string.IsNullOrEmpty(configuration.Path))
                throw new ListLabelException("No export file given.");
            if (!string.IsNullOrEmpty(configuration.ProjectFile)) AutoProjectFile = configuration.ProjectFile;
            Write(configuration.Path, "Export " + configuration.ExportTarget);
        }

        private string OutputDir()
        {
            string dir = core.PrinterDefaultsDir;
            if (string.IsNullOrEmpty(dir)) dir = Path.GetTempPath();
            return NormalizeDir(dir);
        }

        internal static string NormalizeDir(string dir)
        {
            dir = dir.Replace('\\', Path.DirectorySeparatorChar);
            if (Path.DirectorySeparatorChar == '/') dir = dir.Replace("//", "/");
            Directory.CreateDirectory(dir);
            return dir;
        }

        private void Write(string path, string mode)
        {
            path = path.Replace('\\', Path.DirectorySeparatorChar);
            string folder = Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder)) Directory.CreateDirectory(folder);
            File.WriteAllText(path, Render(mode), Encoding.UTF8);
        }

        internal string Render(string mode)
        {
            var sb = new StringBuilder();
            sb.AppendLine("Report (List & Label stand-in, " + mode + ")");
            sb.AppendLine("Project: " + (AutoProjectFile ?? ""));
            sb.AppendLine("Type: " + AutoProjectType);
            sb.AppendLine("Variables:");
            foreach (var v in variables) sb.AppendLine("  " + v.Key + " = " + Text(v.Value));
            foreach (DataSet ds in DataSets())
            {
                var tables = new List<DataTable>();
                if (!string.IsNullOrEmpty(dataMember) && ds.Tables.Contains(dataMember)) tables.Add(ds.Tables[dataMember]);
                foreach (DataTable t in ds.Tables) if (!tables.Contains(t)) tables.Add(t);
                foreach (DataTable t in tables) RenderTable(sb, t);
            }
            if (dataSource is DataTable) RenderTable(sb, (DataTable)dataSource);
            return sb.ToString();
        }

        private IEnumerable<DataSet> DataSets()
        {
            if (dataSource is DataSet) yield return (DataSet)dataSource;
            var providers = dataSource as DataProviderCollection;
            if (providers != null)
                foreach (var p in providers)
                    if (p.DataSet != null) yield return p.DataSet;
        }

        private static void RenderTable(StringBuilder sb, DataTable t)
        {
            sb.AppendLine("Table: " + t.TableName + " (" + t.Rows.Count + " rows)");
            var cols = new List<string>();
            foreach (DataColumn c in t.Columns) cols.Add(c.ColumnName);
            sb.AppendLine("  " + string.Join("\t", cols));
            foreach (DataRow r in t.Rows)
            {
                if (r.RowState == DataRowState.Deleted) continue;
                var cells = new List<string>();
                foreach (DataColumn c in t.Columns) cells.Add(Text(r[c]));
                sb.AppendLine("  " + string.Join("\t", cells));
            }
        }

        private static string Text(object value)
        {
            if (value == null || value is DBNull) return "";
            return Convert.ToString(value, CultureInfo.CurrentCulture).Replace("\r", " ").Replace("\n", " ").Replace("\t", " ");
        }

        /// <summary>
        /// Nothing is freed here, while the library's Dispose releases its print engine job.
        /// </summary>
        public void Dispose() { }
    }

    // A report output file as the preview shows it: Append joins another output to this one.
    public class PreviewFile : IDisposable
    {
        public string Filename { get; private set; }
        public bool ReadOnly { get; private set; }
        public PreviewFile(string filename, bool readOnly)
        {
            Filename = filename.Replace('\\', Path.DirectorySeparatorChar);
            ReadOnly = readOnly;
        }
        public void Append(PreviewFile other)
        {
            if (ReadOnly) throw new ListLabelException("Preview file is read-only: " + Filename);
            File.AppendAllText(Filename, File.ReadAllText(other.Filename, Encoding.UTF8), Encoding.UTF8);
        }
        // Printing writes the file's text to a print file beside it.
        public void Print()
        {
            File.WriteAllText(Path.ChangeExtension(Filename, ".PRN.txt"), File.ReadAllText(Filename, Encoding.UTF8), Encoding.UTF8);
        }
        public override string ToString() { return Filename; }
        public void Dispose() { }
    }

    public class ListLabelDocument : Component
    {
        public PreviewFile PreviewFile { get; set; }
        public string PreviewFilename { get; set; }
    }

    public class PreviewToolbarButtons
    {
        public LlButtonState Exit { get; set; }
        public LlButtonState GotoFirst { get; set; }
        public LlButtonState GotoLast { get; set; }
        public LlButtonState GotoNext { get; set; }
        public LlButtonState GotoPrev { get; set; }
        public LlButtonState MouseModeMove { get; set; }
        public LlButtonState MouseModeZoom { get; set; }
        public LlButtonState NextFile { get; set; }
        public LlButtonState PageRange { get; set; }
        public LlButtonState PreviousFile { get; set; }
        public LlButtonState PrintAllPages { get; set; }
        public LlButtonState PrintCurrentPage { get; set; }
        public LlButtonState PrintToFax { get; set; }
        public LlButtonState SaveAs { get; set; }
        public LlButtonState SearchNext { get; set; }
        public LlButtonState SearchOptions { get; set; }
        public LlButtonState SearchStart { get; set; }
        public LlButtonState SearchText { get; set; }
        public LlButtonState SendTo { get; set; }
        public LlButtonState SlideshowMode { get; set; }
        public LlButtonState ZoomCombo { get; set; }
        public LlButtonState ZoomReset { get; set; }
        public LlButtonState ZoomRevert { get; set; }
        public LlButtonState ZoomTimes2 { get; set; }
    }

    // Shows a report output file as plain text.
    public class ListLabelPreviewControl : UserControl
    {
        private readonly TextBox box = new TextBox();
        private string fileName;
        private int zoom = 100;

        public ListLabelPreviewControl()
        {
            box.Multiline = true; box.ReadOnly = true; box.ScrollBars = ScrollBars.Both; box.WordWrap = false;
            box.Dock = DockStyle.Fill; box.Font = new System.Drawing.Font(FontFamily(), 9f);
            Controls.Add(box);
            ToolbarButtons = new PreviewToolbarButtons();
        }
        public ListLabelPreviewControl(IContainer container) : this() { if (container != null) container.Add(this); }

        private static System.Drawing.FontFamily FontFamily() { return System.Drawing.FontFamily.GenericMonospace; }

        public bool AllowRbuttonUsage { get; set; }
        public LlPreviewControlCloseMode CloseMode { get; set; }
        public int CurrentPage { get; set; }
        public bool ForceReadOnly { get; set; }
        public bool SlideshowMode { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PreviewToolbarButtons ToolbarButtons { get; private set; }
        public override string Text { get { return base.Text; } set { base.Text = value; } }

        public string FileName
        {
            get { return fileName; }
            set
            {
                fileName = value;
                string path = value == null ? null : value.Replace('\\', Path.DirectorySeparatorChar);
                box.Text = path != null && File.Exists(path) ? File.ReadAllText(path, Encoding.UTF8).Replace("\r\n", "\n").Replace("\n", Environment.NewLine) : "";
            }
        }

        public void SetZoom(int percent)
        {
            // Zoom only scales the text box font from a 9-point base, so 150 gives 13.5 points.
            // Zero or below falls back to 100. The library's control zooms the rendered pages
            // instead.
            zoom = percent <= 0 ? 100 : percent;
            box.Font = new System.Drawing.Font(FontFamily(), 9f * zoom / 100f);
        }

        // Printing writes the shown text to a print file beside the preview file.
        public void PrintAllPages(bool showPrintOptions)
        {
            // showPrintOptions is ignored and no dialog appears. The library shows its print
            // options dialog when it is true.
            if (string.IsNullOrEmpty(fileName)) return;
            string path = fileName.Replace('\\', Path.DirectorySeparatorChar);
            File.WriteAllText(Path.ChangeExtension(path, ".PRN.txt"), box.Text, Encoding.UTF8);
        }

        internal static void ShowWindow(string path)
        {
            var form = new Form { Text = Path.GetFileName(path), Width = 900, Height = 700 };
            var control = new ListLabelPreviewControl { Dock = DockStyle.Fill };
            form.Controls.Add(control);
            control.FileName = path;
            form.Show();
        }
    }
}

namespace combit.Reporting.DataProviders
{
    public class AdoDataProvider
    {
        public DataSet DataSet { get; private set; }
        public AdoDataProvider(DataSet dataSet) { DataSet = dataSet; }
    }

    public class DataProviderCollection : List<AdoDataProvider> { }
}

namespace combit.Reporting.Dom
{
    public enum LlDomFileMode { Open = 0, Create = 1, OpenOrCreate = 2 }
    public enum LlDomAccessMode { ReadOnly = 0, Write = 1, ReadWrite = 2 }

    public class Device { public string Name { get; set; } }

    public class Region
    {
        public Device Device { get; } = new Device();
        public string SourceTray { get; set; }
    }

    public class RegionCollection : List<Region> { }

    // The stand-in's project file is plain text; each line "Region|<printer>|<tray>" is a print
    // region, any other line is kept as it stands.
    public abstract class ProjectBase : IDisposable
    {
        private readonly List<string> lines = new List<string>();
        private string file;
        public RegionCollection Regions { get; } = new RegionCollection();

        protected ProjectBase(ListLabel parent) { }

        /// <summary>
        /// The access mode and saveOnClose are accepted but not used. A missing file only throws in
        /// Open mode, and in the other modes the project starts empty.
        /// </summary>
        public void Open(string fileName, LlDomFileMode fileMode, LlDomAccessMode accessMode, bool saveOnClose)
        {
            file = fileName.Replace('\\', System.IO.Path.DirectorySeparatorChar);
            lines.Clear(); Regions.Clear();
            if (!File.Exists(file))
            {
                if (fileMode == LlDomFileMode.Open) throw new ListLabelException("Project file not found: " + fileName);
                return;
            }
            foreach (string line in File.ReadAllLines(file))
            {
                if (line.StartsWith("Region|", StringComparison.Ordinal))
                {
                    string[] parts = line.Split('|');
                    var r = new Region();
                    r.Device.Name = parts.Length > 1 ? parts[1] : "";
                    r.SourceTray = parts.Length > 2 ? parts[2] : "";
                    Regions.Add(r);
                }
                else lines.Add(line);
            }
        }

        public void Save()
        {
            if (file == null) return;
            var output = new List<string>(lines);
            foreach (var r in Regions) output.Add("Region|" + r.Device.Name + "|" + r.SourceTray);
            File.WriteAllLines(file, output.ToArray());
        }

        /// <summary>
        /// Close only forgets the file and saves nothing, even when Open was given saveOnClose. The
        /// library saves the project on close in that case.
        /// </summary>
        public void Close() { file = null; }
        public void Dispose() { Close(); }
    }

    public class ProjectList : ProjectBase { public ProjectList(ListLabel parent) : base(parent) { } }
    public class ProjectLabel : ProjectBase { public ProjectLabel(ListLabel parent) : base(parent) { } }
}
