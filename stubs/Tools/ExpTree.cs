// Stand-in for ExpTreeLib (a Windows shell folder browser control): a working folder tree on the
// file system. Folders are tree nodes and CShItem items; files are CShItem items listed by
// GetFiles. Only the members the program calls.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace ExpTreeLib
{
    public class CShItem : IComparable
    {
        public const string strMyComputer = "Computer";

        private readonly string path;
        private readonly bool isComputer;

        private CShItem(string path, bool isComputer)
        {
            this.path = path;
            this.isComputer = isComputer;
        }

        /// <summary>The item for a folder or file path (a trailing separator is dropped).</summary>
        public static CShItem GetCShItem(string path)
        {
            string p = path ?? "";
            if (p.Length > 1 && (p.EndsWith("\\") || p.EndsWith("/"))) p = p.Substring(0, p.Length - 1);
            return new CShItem(p, false);
        }

        /// <summary>The top of the tree: the machine's drives or root folder.</summary>
        public static CShItem GetDeskTop()
        {
            // Unlike the shell library, whose desktop item is the Desktop folder with its virtual
            // children, this stub's top item lists only the ready drives (off Windows only the
            // root "/") and is named Computer.
            return new CShItem("", true);
        }

        internal string LocalPath
        {
            get
            {
                string p = System.IO.Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
                return p.Length == 0 ? System.IO.Path.DirectorySeparatorChar.ToString() : p;
            }
        }

        public string Path { get { return path; } }
        public string DisplayName
        {
            get
            {
                if (isComputer) return strMyComputer;
                string name = System.IO.Path.GetFileName(LocalPath.TrimEnd('/', '\\'));
                return string.IsNullOrEmpty(name) ? path : name;
            }
        }
        public bool IsFolder { get { return isComputer || Directory.Exists(LocalPath); } }
        public bool IsFileSystem { get { return !isComputer; } }
        public bool IsDisk { get { return isComputer || (IsFolder && Directory.GetParent(LocalPath) == null); } }
        public DateTime LastWriteTime
        {
            get
            {
                if (isComputer) return DateTime.MinValue;
                return IsFolder ? Directory.GetLastWriteTime(LocalPath) : File.GetLastWriteTime(LocalPath);
            }
        }
        public long Length { get { return !isComputer && File.Exists(LocalPath) ? new FileInfo(LocalPath).Length : 0; } }
        /// <summary>
        /// The type text is fixed German wording here (folder, file, or upper-cased extension plus
        /// -Datei), not the shell's type description that the library reads from Windows.
        /// </summary>
        public string TypeName
        {
            get
            {
                if (IsFolder) return "Dateiordner";
                string ext = System.IO.Path.GetExtension(LocalPath).TrimStart('.').ToUpperInvariant();
                return ext.Length == 0 ? "Datei" : ext + "-Datei";
            }
        }

        private string Child(string name)
        {
            string sep = path.Contains("\\") ? "\\" : System.IO.Path.DirectorySeparatorChar.ToString();
            return path.EndsWith(sep) ? path + name : path + sep + name;
        }

        public ArrayList GetDirectories()
        {
            var list = new ArrayList();
            if (isComputer)
            {
                foreach (var drive in DriveInfo.GetDrives())
                    if (drive.IsReady && (Path_IsWindows() || drive.Name == "/")) list.Add(GetCShItem(drive.Name));
                return list;
            }
            if (!Directory.Exists(LocalPath)) return list;
            foreach (string d in Directory.GetDirectories(LocalPath)) list.Add(new CShItem(Child(System.IO.Path.GetFileName(d)), false));
            return list;
        }

        public ArrayList GetFiles()
        {
            var list = new ArrayList();
            if (isComputer || !Directory.Exists(LocalPath)) return list;
            foreach (string f in Directory.GetFiles(LocalPath)) list.Add(new CShItem(Child(System.IO.Path.GetFileName(f)), false));
            return list;
        }

        private static bool Path_IsWindows() { return System.IO.Path.DirectorySeparatorChar == '\\'; }

        public int CompareTo(object obj)
        {
            var other = obj as CShItem;
            return other == null ? 1 : string.Compare(DisplayName, other.DisplayName, StringComparison.CurrentCultureIgnoreCase);
        }

        public override string ToString() { return DisplayName; }
    }

    public static class SystemImageListManager
    {
        /// <summary>
        /// Each list holds just two flat coloured squares, folder at index 0 and file at index 1,
        /// instead of the system icon list; GetIconIndex and SetListViewImageList ignore their open
        /// and selected-state flags.
        /// </summary>
        private static readonly ImageList small = MakeList(16);
        private static readonly ImageList large = MakeList(32);

        private static ImageList MakeList(int size)
        {
            var list = new ImageList { ImageSize = new Size(size, size), ColorDepth = ColorDepth.Depth32Bit };
            list.Images.Add(Icon(size, Color.Goldenrod));   // 0: folder
            list.Images.Add(Icon(size, Color.SteelBlue));   // 1: file
            return list;
        }

        private static Bitmap Icon(int size, Color color)
        {
            var bmp = new Bitmap(size, size);
            using (var g = Graphics.FromImage(bmp))
            using (var brush = new SolidBrush(color))
                g.FillRectangle(brush, 2, 2, size - 4, size - 4);
            return bmp;
        }

        public static void SetListViewImageList(ListView listView, bool forLargeIcons, bool forOpenedState)
        {
            if (forLargeIcons) listView.LargeImageList = large; else listView.SmallImageList = small;
        }

        public static int GetIconIndex(CShItem item, bool getOpenIcon, bool getSelectedIcon)
        {
            return item != null && item.IsFolder ? 0 : 1;
        }
    }

    public delegate void ExpTreeNodeSelectedEventHandler(string SelPath, CShItem Item);

    public class ExpTree : UserControl
    {
        public enum StartDir { Desktop = 0, MyComputer = 17 }

        private readonly TreeView tree = new TreeView();
        private CShItem rootItem;

        public event ExpTreeNodeSelectedEventHandler ExpTreeNodeSelected;

        public ExpTree()
        {
            tree.Dock = DockStyle.Fill;
            tree.HideSelection = false;
            tree.BeforeExpand += (s, e) => Fill(e.Node);
            tree.AfterSelect += (s, e) =>
            {
                var item = e.Node.Tag as CShItem;
                if (item != null && ExpTreeNodeSelected != null) ExpTreeNodeSelected(item.Path, item);
            };
            Controls.Add(tree);
        }

        /// <summary>
        /// Stored only: this stub's tree never turns on label editing, so no folder can be renamed
        /// from it as the library allows when this is set.
        /// </summary>
        public bool AllowFolderRename { get; set; }
        public bool ShowRootLines { get { return tree.ShowRootLines; } set { tree.ShowRootLines = value; } }

        // The tree shows nothing and selects nothing until the program sets RootItem.
        public StartDir StartUpDirectory { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CShItem RootItem
        {
            get { return rootItem; }
            set
            {
                rootItem = value;
                tree.Nodes.Clear();
                if (value == null) return;
                TreeNode node = NewNode(value);
                tree.Nodes.Add(node);
                node.Expand();
                tree.SelectedNode = node;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CShItem SelectedItem
        {
            get { return tree.SelectedNode == null ? rootItem : tree.SelectedNode.Tag as CShItem; }
        }

        /// <summary>Selects the node of item below the selected node (or the root) and expands it.</summary>
        public void ExpandANode(CShItem item, bool select)
        {
            TreeNode parent = tree.SelectedNode ?? (tree.Nodes.Count > 0 ? tree.Nodes[0] : null);
            if (parent == null || item == null) return;
            Fill(parent);
            parent.Expand();
            foreach (TreeNode child in parent.Nodes)
            {
                var c = child.Tag as CShItem;
                if (c != null && string.Equals(c.Path, item.Path, StringComparison.OrdinalIgnoreCase))
                {
                    child.Expand();
                    if (select) tree.SelectedNode = child;
                    return;
                }
            }
        }

        public override void Refresh()
        {
            foreach (TreeNode node in tree.Nodes) Reload(node);
            base.Refresh();
        }

        private static void Reload(TreeNode node)
        {
            if (!node.IsExpanded) { node.Nodes.Clear(); node.Nodes.Add(new TreeNode()); return; }
            var open = new System.Collections.Generic.HashSet<string>();
            foreach (TreeNode child in node.Nodes)
                if (child.IsExpanded && child.Tag is CShItem) open.Add(((CShItem)child.Tag).Path);
            node.Nodes.Clear();
            node.Nodes.Add(new TreeNode());
            Fill(node);
            foreach (TreeNode child in node.Nodes)
                if (child.Tag is CShItem && open.Contains(((CShItem)child.Tag).Path)) { child.Expand(); Reload(child); }
        }

        private static TreeNode NewNode(CShItem item)
        {
            var node = new TreeNode(item.DisplayName) { Tag = item };
            node.Nodes.Add(new TreeNode());   // placeholder until expanded
            return node;
        }

        private static void Fill(TreeNode node)
        {
            var item = node.Tag as CShItem;
            // Only a node that still holds its placeholder is filled.
            if (item == null || node.Nodes.Count != 1 || node.Nodes[0].Tag != null) return;
            node.Nodes.Clear();
            ArrayList dirs = item.GetDirectories();
            dirs.Sort();
            foreach (CShItem dir in dirs) node.Nodes.Add(NewNode(dir));
        }
    }
}
