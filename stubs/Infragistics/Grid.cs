// Stand-in for the grid control of the grid and editor control library
// (namespace Infragistics.Win.UltraWinGrid), built on a DataGridView: it shows its DataSource,
// and answers DisplayLayout.Bands(0).Columns(key), Rows, ActiveRow, Selected.Rows and
// Cells(key).Value from the DataGridView, raising the events the forms handle.
// Written from the callers in this program; only the members they use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public enum ColumnStyle { Default = 0, Edit, EditButton, CheckBox, TriStateCheckBox, DropDown, DropDownList, DropDownValidate, Button, Date, DateWithoutDropDown, DateWithSpin, DateTime, DateTimeWithoutDropDown, DateTimeWithSpin, Color, Currency, Double, DoubleNonNegative, DoublePositive, Integer, IntegerNonNegative, IntegerPositive, Time, TimeWithSpin, URL, Image, RightAlignedEditControl, WordWrapEditControl }
    public enum Activation { AllowEdit = 0, ActivateOnly, NoEdit, Disabled }
    public enum SortIndicator { Default = 0, None, Ascending, Descending, Disabled }
    public enum SelectType { Default = 0, None, Single, Extended, ExtendedAutoDrag, SingleAutoDrag }
    public enum RowSizing { Default = 0, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum HeaderClickAction { Default = 0, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum CellClickAction { Default = 0, Edit, RowSelect, CellSelect, EditAndSelectText, ActivateOnly }
    public enum AllowAddNew { Default = 0, No, Yes, TemplateOnTop, TemplateOnBottom, FixedAddRowOnTop, FixedAddRowOnBottom, TemplateOnTopWithTabRepeat }
    public enum AllowColSwapping { Default = 0, NotAllowed, WithinBand, WithinGroup }

    public delegate void ClickCellEventHandler(object sender, ClickCellEventArgs e);
    public delegate void AfterColPosChangedEventHandler(object sender, AfterColPosChangedEventArgs e);
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public delegate void BandEventHandler(object sender, BandEventArgs e);

    public class ClickCellEventArgs : EventArgs
    {
        public ClickCellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; private set; }
    }
    public class AfterColPosChangedEventArgs : EventArgs
    {
        public AfterColPosChangedEventArgs(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; private set; }
    }
    public class AfterSelectChangeEventArgs : EventArgs { }
    public class BandEventArgs : EventArgs
    {
        public BandEventArgs(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; private set; }
    }

    /// <summary>The grid: a DataGridView filling this control.</summary>
    public class UltraGrid : Control, ISupportInitialize
    {
        internal readonly DataGridView View;
        private readonly ConditionalWeakTable<DataGridViewRow, UltraGridRow> rows = new ConditionalWeakTable<DataGridViewRow, UltraGridRow>();
        private readonly ConditionalWeakTable<DataGridViewColumn, UltraGridColumn> columns = new ConditionalWeakTable<DataGridViewColumn, UltraGridColumn>();
        private object dataSource;
        private string dataMember = "";
        internal bool SortingByCode;

        public UltraGrid()
        {
            View = new DataGridView
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                RowHeadersVisible = false,
                AutoGenerateColumns = true,
                BackgroundColor = SystemColors.Window,
                EnableHeadersVisualStyles = false,
            };
            Controls.Add(View);
            DisplayLayout = new UltraGridLayout(this);
            Selected = new Selected(this);
            scrollRegion = new RowScrollRegion(this);
            Size = new Size(300, 150);
            View.CellClick += (s, e) =>
            {
                if (e.RowIndex >= 0 && e.ColumnIndex >= 0) ClickCell?.Invoke(this, new ClickCellEventArgs(GetRow(View.Rows[e.RowIndex]).Cells[e.ColumnIndex]));
            };
            View.Click += (s, e) => OnClick(e);
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.MouseDown += (s, e) => OnMouseDown(e);
            View.MouseUp += (s, e) => OnMouseUp(e);
            View.MouseClick += (s, e) => OnMouseClick(e);
            View.KeyDown += (s, e) => OnKeyDown(e);
            View.KeyUp += (s, e) => OnKeyUp(e);
            View.KeyPress += (s, e) => OnKeyPress(e);
            // The grid view selects its first row again when it is bound or sorted; the control reports only other changes.
            // While a row is made active, the grid view reports before its current row has moved: reported once it has.
            View.SelectionChanged += (s, e) =>
            {
                if (Rebinding > 0) return;
                if (activating > 0) selectionMoved = true; else AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
            };
            View.Sorted += (s, e) => { if (!SortingByCode) AfterSortChange?.Invoke(this, new BandEventArgs(DisplayLayout.Bands[0])); };
            View.ColumnWidthChanged += (s, e) => AfterColPosChanged?.Invoke(this, new AfterColPosChangedEventArgs(GetColumn(e.Column)));
            View.ColumnDisplayIndexChanged += (s, e) => AfterColPosChanged?.Invoke(this, new AfterColPosChangedEventArgs(GetColumn(e.Column)));
            View.DataBindingComplete += (s, e) => DisplayLayout.ApplyToColumns();
            View.ColumnAdded += (s, e) => GetColumn(e.Column).ApplyReadOnly();
            View.DataError += (s, e) => { e.ThrowException = false; };
        }

        public event ClickCellEventHandler ClickCell;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event BandEventHandler AfterSortChange;
        public event AfterColPosChangedEventHandler AfterColPosChanged;

        public UltraGridLayout DisplayLayout { get; private set; }
        public Selected Selected { get; private set; }
        /// <summary>The scroll region of the rows (there is one; setting it back keeps it).</summary>
        public RowScrollRegion ActiveRowScrollRegion { get { return scrollRegion; } set { } }
        private RowScrollRegion scrollRegion;
        public RowsCollection Rows { get { return DisplayLayout.Rows; } }

        /// <summary>The rows shown; a DataSet without DataMember shows its first table.</summary>
        public object DataSource
        {
            get { return dataSource; }
            set { dataSource = value; Bind(); }
        }
        public string DataMember
        {
            get
            {
                var ds = dataSource as DataSet;
                if (string.IsNullOrEmpty(dataMember) && ds != null && ds.Tables.Count > 0) return ds.Tables[0].TableName;
                return dataMember;
            }
            set { dataMember = value ?? ""; Bind(); }
        }
        public void SetDataBinding(object dataSource, string dataMember) { this.dataMember = dataMember ?? ""; this.dataSource = dataSource; Bind(); }
        private void Bind()
        {
            if (BindingContext == null) BindingContext = new BindingContext();
            DisplayLayout.Bands[0].SortedColumns.Reset();
            Rebind();
            WatchList();
            DisplayLayout.ApplyToColumns();
        }

        // A table bound while still empty gets its columns later (DataAdapter.Fill after binding):
        // the columns are then generated again, as Mono's DataGridView does not do it itself.
        private IBindingList watchedList;
        private void WatchList()
        {
            if (watchedList != null) watchedList.ListChanged -= WatchedListChanged;
            watchedList = null;
            if (dataSource == null || BindingContext == null) return;
            try { watchedList = (BindingContext[dataSource, DataMember] as CurrencyManager)?.List as IBindingList; } catch (ArgumentException) { }
            if (watchedList != null) watchedList.ListChanged += WatchedListChanged;
        }
        private void WatchedListChanged(object sender, ListChangedEventArgs e)
        {
            bool columnsChanged = e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted
                || e.ListChangedType == ListChangedType.PropertyDescriptorChanged
                || (e.ListChangedType == ListChangedType.Reset && ListBindingHelper.GetListItemProperties(sender).Count != View.Columns.Count);
            if (!columnsChanged || !View.AutoGenerateColumns) return;
            Rebind();
            DisplayLayout.ApplyToColumns();
        }
        internal int Rebinding;
        private void Rebind()
        {
            Rebinding++;
            try
            {
                View.DataSource = null;
                View.DataSource = dataSource;
                if (View.DataMember != DataMember) View.DataMember = DataMember;
            }
            finally { Rebinding--; }
        }

        private int activating;
        private bool selectionMoved;
        /// <summary>Makes the cell current; a selection that moves with it is reported with the new active row.</summary>
        internal void MakeCurrent(DataGridViewCell cell)
        {
            activating++;
            try { View.CurrentCell = cell; }
            finally { activating--; }
            if (activating == 0 && selectionMoved)
            {
                selectionMoved = false;
                AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
            }
        }

        public UltraGridRow ActiveRow
        {
            get { var r = View.CurrentRow; return r == null || r.Index < 0 ? null : GetRow(r); }
            set { if (value == null) View.CurrentCell = null; else value.Activate(); }
        }
        public UltraGridCell ActiveCell
        {
            get { var c = View.CurrentCell; return c == null || c.RowIndex < 0 ? null : GetRow(View.Rows[c.RowIndex]).Cells[c.ColumnIndex]; }
        }

        internal UltraGridRow GetRow(DataGridViewRow r) { return rows.GetValue(r, x => new UltraGridRow(this, x)); }
        internal UltraGridColumn GetColumn(DataGridViewColumn c) { return columns.GetValue(c, x => new UltraGridColumn(this, x)); }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); View.Focus(); }
        /// <summary>The grid view drops its rows when it is disposed: not a selection change.</summary>
        protected override void Dispose(bool disposing) { Rebinding++; base.Dispose(disposing); }
        protected override void OnEnabledChanged(EventArgs e) { base.OnEnabledChanged(e); View.Enabled = Enabled; }
        public void BeginInit() { }
        public void EndInit() { }
    }


    /// <summary>Layout of the grid: its bands, rows and default settings.</summary>
    public class UltraGridLayout
    {
        private readonly UltraGrid grid;
        internal UltraGridLayout(UltraGrid grid)
        {
            this.grid = grid;
            Bands = new BandsCollection(grid);
            Rows = new RowsCollection(grid);
            Override = new UltraGridOverride(grid);
            Appearance = new Appearance();
            Appearance.Changed += (s, e) => { if (Appearance.BackColor != Color.Empty) grid.View.BackgroundColor = Appearance.BackColor; };
        }
        public BandsCollection Bands { get; private set; }
        public RowsCollection Rows { get; private set; }
        public UltraGridOverride Override { get; private set; }
        public Appearance Appearance { get; set; }
        /// <summary>
        /// BorderStyle is only stored and does not change the DataGridView's border.
        /// </summary>
        public UIElementBorderStyle BorderStyle { get; set; }
        /// <summary>Applies the settings that depend on the columns once the data is bound.</summary>
        internal void ApplyToColumns()
        {
            foreach (DataGridViewColumn c in grid.View.Columns) grid.GetColumn(c).ApplyReadOnly();
        }
    }

    /// <summary>Defaults of the rows, headers and selection (for the whole grid or a band).</summary>
    public class UltraGridOverride
    {
        private readonly UltraGrid grid;
        private DefaultableBoolean allowUpdate, rowSelectors;
        private SelectType selectTypeRow;
        internal UltraGridOverride(UltraGrid grid)
        {
            this.grid = grid;
            var v = grid.View;
            RowAppearance = Watch(a => { if (a.BackColor != Color.Empty) v.RowsDefaultCellStyle.BackColor = a.BackColor; if (a.ForeColor != Color.Empty) v.RowsDefaultCellStyle.ForeColor = a.ForeColor; });
            RowAlternateAppearance = Watch(a => { if (a.BackColor != Color.Empty) v.AlternatingRowsDefaultCellStyle.BackColor = a.BackColor; });
            HeaderAppearance = Watch(a => { if (a.BackColor != Color.Empty) v.ColumnHeadersDefaultCellStyle.BackColor = a.BackColor; if (a.ForeColor != Color.Empty) v.ColumnHeadersDefaultCellStyle.ForeColor = a.ForeColor; });
            SelectedRowAppearance = Watch(a => { if (a.BackColor != Color.Empty) v.DefaultCellStyle.SelectionBackColor = a.BackColor; if (a.ForeColor != Color.Empty) v.DefaultCellStyle.SelectionForeColor = a.ForeColor; });
            CellAppearance = Watch(a => { if (a.BackColor != Color.Empty) v.DefaultCellStyle.BackColor = a.BackColor; if (a.ForeColor != Color.Empty) v.DefaultCellStyle.ForeColor = a.ForeColor; });
        }
        private static Appearance Watch(Action<Appearance> apply) { var a = new Appearance(); a.Changed += (s, e) => apply(a); return a; }
        public Appearance RowAppearance { get; private set; }
        public Appearance RowAlternateAppearance { get; private set; }
        public Appearance HeaderAppearance { get; private set; }
        public Appearance SelectedRowAppearance { get; private set; }
        public Appearance CellAppearance { get; private set; }
        /// <summary>
        /// RowSizing, RowSizingAutoMaxLines, SelectTypeGroupByRow, MaxSelectedRows,
        /// CellClickAction, AllowAddNew, AllowDelete, HeaderClickAction, AllowColSwapping and
        /// CellMultiLine are only stored here and change nothing in the DataGridView. Infragistics
        /// applies each of them to the grid's behaviour.
        /// </summary>
        public RowSizing RowSizing { get; set; }
        public int RowSizingAutoMaxLines { get; set; }
        public DefaultableBoolean RowSelectors { get { return rowSelectors; } set { rowSelectors = value; grid.View.RowHeadersVisible = value == DefaultableBoolean.True; } }
        public SelectType SelectTypeRow { get { return selectTypeRow; } set { selectTypeRow = value; grid.View.MultiSelect = value != SelectType.Single && value != SelectType.SingleAutoDrag && value != SelectType.None; } }
        public SelectType SelectTypeGroupByRow { get; set; }
        public int MaxSelectedRows { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        /// <summary>False makes every cell read-only; otherwise a column's CellActivation decides.</summary>
        public DefaultableBoolean AllowUpdate { get { return allowUpdate; } set { allowUpdate = value; grid.DisplayLayout?.ApplyToColumns(); } }
        public DefaultableBoolean AllowDelete { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        internal bool Updatable { get { return allowUpdate != DefaultableBoolean.False; } }
    }

    /// <summary>
    /// Count is fixed at 1, and any index but 0 throws, because the stub has only the root band.
    /// Infragistics instead adds a band for each child relation when the bound data is
    /// hierarchical.
    /// </summary>
    public class BandsCollection : IEnumerable
    {
        private readonly UltraGridBand band;
        internal BandsCollection(UltraGrid grid) { band = new UltraGridBand(grid); }
        public int Count { get { return 1; } }
        public UltraGridBand this[int index] { get { if (index != 0) throw new ArgumentOutOfRangeException("index"); return band; } }
        public IEnumerator GetEnumerator() { yield return band; }
    }

    /// <summary>The band of the bound table: its columns and sorting.</summary>
    public class UltraGridBand
    {
        private readonly UltraGrid grid;
        internal UltraGridBand(UltraGrid grid)
        {
            this.grid = grid;
            Columns = new ColumnsCollection(grid);
            Override = new UltraGridOverride(grid);
            SortedColumns = new SortedColumnsCollection(grid);
        }
        public ColumnsCollection Columns { get; private set; }
        public UltraGridOverride Override { get; private set; }
        public int Index { get { return 0; } }
        public string Key { get { return grid.DataMember; } }
        public bool HasSortedColumns { get { return SortedColumns.Count > 0; } }
        public SortedColumnsCollection SortedColumns { get; internal set; }
    }

    public class ColumnsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal ColumnsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return grid.View.Columns.Count; } }
        public UltraGridColumn this[int index] { get { return grid.GetColumn(grid.View.Columns[index]); } }
        public UltraGridColumn this[string key]
        {
            get
            {
                foreach (DataGridViewColumn c in grid.View.Columns)
                    if (string.Equals(c.DataPropertyName, key, StringComparison.OrdinalIgnoreCase) || string.Equals(c.Name, key, StringComparison.OrdinalIgnoreCase))
                        return grid.GetColumn(c);
                throw new ArgumentException("Key not found: " + key, "key");
            }
        }
        public bool Exists(string key)
        {
            foreach (DataGridViewColumn c in grid.View.Columns)
                if (string.Equals(c.DataPropertyName, key, StringComparison.OrdinalIgnoreCase) || string.Equals(c.Name, key, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }
        public IEnumerator GetEnumerator() { foreach (DataGridViewColumn c in grid.View.Columns) yield return grid.GetColumn(c); }
    }

    /// <summary>
    /// The columns the rows are sorted by, first to last. A bound DataView sorts by all of them;
    /// other sources by the first. A click on a header sorts by that column alone.
    /// </summary>
    public class SortedColumnsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        private readonly List<bool> descending = new List<bool>();
        internal SortedColumnsCollection(UltraGrid grid)
        {
            this.grid = grid;
            grid.View.Sorted += (s, e) =>
            {
                if (grid.SortingByCode || grid.View.SortedColumn == null) return;
                list.Clear(); descending.Clear();
                list.Add(grid.GetColumn(grid.View.SortedColumn));
                descending.Add(grid.View.SortOrder == SortOrder.Descending);
            };
        }
        public int Count { get { Prune(); return list.Count; } }
        public UltraGridColumn this[int index] { get { Prune(); return list[index]; } }
        public void Clear() { list.Clear(); descending.Clear(); Apply(); }
        internal void Reset() { list.Clear(); descending.Clear(); }
        public void Add(UltraGridColumn column, bool descending) { Set(column, descending, false); }
        /// <summary>
        /// The groupBy argument is ignored, so the column is only sorted by. In Infragistics, true
        /// also groups the rows by that column.
        /// </summary>
        public void Add(UltraGridColumn column, bool descending, bool groupBy) { Set(column, descending, false); }
        public void Remove(UltraGridColumn column) { int i = list.IndexOf(column); if (i >= 0) { list.RemoveAt(i); descending.RemoveAt(i); Apply(); } }
        internal bool? IsDescending(UltraGridColumn column) { Prune(); int i = list.IndexOf(column); return i < 0 ? (bool?)null : descending[i]; }
        internal void Set(UltraGridColumn column, bool desc, bool only)
        {
            if (only) { list.Clear(); descending.Clear(); }
            int i = list.IndexOf(column);
            if (i >= 0) descending[i] = desc; else { list.Add(column); descending.Add(desc); }
            Apply();
        }
        /// <summary>Drops columns that the grid no longer has (after a new DataSource).</summary>
        private void Prune()
        {
            for (int i = list.Count - 1; i >= 0; i--)
                if (list[i].Column.DataGridView != grid.View) { list.RemoveAt(i); descending.RemoveAt(i); }
        }
        private void Apply()
        {
            Prune();
            var v = grid.View;
            if (v.DataSource == null) return;
            grid.SortingByCode = true;
            grid.Rebinding++;
            try
            {
                DataView dv = null;
                if (grid.BindingContext != null)
                    try { dv = ((CurrencyManager)grid.BindingContext[v.DataSource, v.DataMember]).List as DataView; } catch (ArgumentException) { }
                if (dv != null)
                {
                    var parts = new List<string>();
                    for (int i = 0; i < list.Count; i++)
                        if (!string.IsNullOrEmpty(list[i].Column.DataPropertyName))
                            parts.Add("[" + list[i].Column.DataPropertyName + "]" + (descending[i] ? " DESC" : " ASC"));
                    dv.Sort = string.Join(", ", parts);
                }
                else if (list.Count > 0)
                    v.Sort(list[0].Column, descending[0] ? ListSortDirection.Descending : ListSortDirection.Ascending);
            }
            catch (InvalidOperationException) { }
            finally { grid.SortingByCode = false; grid.Rebinding--; }
        }
        public IEnumerator GetEnumerator() { Prune(); return list.GetEnumerator(); }
    }

    /// <summary>A column of the band, on a DataGridViewColumn.</summary>
    public class UltraGridColumn
    {
        private readonly UltraGrid grid;
        internal readonly DataGridViewColumn Column;
        private Activation activation = Activation.AllowEdit;
        private DefaultableBoolean multiLine;
        internal UltraGridColumn(UltraGrid grid, DataGridViewColumn column)
        {
            this.grid = grid;
            Column = column;
            Header = new GridColumnHeader(column);
            CellAppearance = new Appearance();
            CellAppearance.Changed += (s, e) => ApplyAppearance();
        }
        public string Key { get { return string.IsNullOrEmpty(Column.DataPropertyName) ? Column.Name : Column.DataPropertyName; } }
        public int Index { get { return Column.Index; } }
        public int Width { get { return Column.Width; } set { if (value > 0) Column.Width = Math.Max(value, Column.MinimumWidth); } }
        public bool Hidden { get { return !Column.Visible; } set { Column.Visible = !value; } }
        public GridColumnHeader Header { get; private set; }
        public Appearance CellAppearance { get; private set; }
        public Activation CellActivation { get { return activation; } set { activation = value; ApplyReadOnly(); } }
        /// <summary>
        /// Style, and MaxLength below, are only stored. The column keeps its DataGridView editor
        /// and has no length limit. In Infragistics, Style picks the cell editor and MaxLength caps
        /// what can be typed.
        /// </summary>
        public ColumnStyle Style { get; set; }
        public string Format { get { return Column.DefaultCellStyle.Format; } set { Column.DefaultCellStyle.Format = value; } }
        public string NullText { get { return Convert.ToString(Column.DefaultCellStyle.NullValue); } set { Column.DefaultCellStyle.NullValue = value; } }
        public DefaultableBoolean CellMultiLine
        {
            get { return multiLine; }
            set { multiLine = value; Column.DefaultCellStyle.WrapMode = value == DefaultableBoolean.True ? DataGridViewTriState.True : DataGridViewTriState.NotSet; }
        }
        public int MaxLength { get; set; }
        /// <summary>Sort direction of this column; setting Ascending or Descending sorts the grid by it.</summary>
        public SortIndicator SortIndicator
        {
            get
            {
                var d = grid.DisplayLayout.Bands[0].SortedColumns.IsDescending(this);
                return d == null ? SortIndicator.None : d.Value ? SortIndicator.Descending : SortIndicator.Ascending;
            }
            set
            {
                var sorted = grid.DisplayLayout.Bands[0].SortedColumns;
                if (value == SortIndicator.Ascending || value == SortIndicator.Descending) sorted.Set(this, value == SortIndicator.Descending, false);
                else sorted.Remove(this);
            }
        }
        /// <summary>
        /// Every Activation other than AllowEdit just makes the column read-only, so ActivateOnly
        /// and Disabled act as NoEdit. Infragistics treats them differently: Disabled cells cannot
        /// be activated and are drawn greyed.
        /// </summary>
        internal void ApplyReadOnly()
        {
            bool editable = activation == Activation.AllowEdit && grid.DisplayLayout != null && grid.DisplayLayout.Override.Updatable
                            && grid.DisplayLayout.Bands[0].Override.Updatable;
            Column.ReadOnly = !editable;
        }
        private void ApplyAppearance()
        {
            var s = Column.DefaultCellStyle;
            s.Alignment = GridColumnHeader.Align(CellAppearance.TextHAlign, CellAppearance.TextVAlign);
            if (CellAppearance.BackColor != Color.Empty) s.BackColor = CellAppearance.BackColor;
            if (CellAppearance.ForeColor != Color.Empty) s.ForeColor = CellAppearance.ForeColor;
        }
        public override string ToString() { return Key; }
    }

    /// <summary>Header of a column: its caption and alignment.</summary>
    public class GridColumnHeader
    {
        private readonly DataGridViewColumn column;
        internal GridColumnHeader(DataGridViewColumn column)
        {
            this.column = column;
            Appearance = new Appearance();
            Appearance.Changed += (s, e) => Apply();
        }
        public string Caption { get { return column.HeaderText; } set { column.HeaderText = value; } }
        public Appearance Appearance { get; private set; }
        internal void Apply() { column.HeaderCell.Style.Alignment = Align(Appearance.TextHAlign, Appearance.TextVAlign); }
        internal static DataGridViewContentAlignment Align(HAlign h, VAlign v)
        {
            int col = h == HAlign.Center ? 1 : h == HAlign.Right ? 2 : 0;
            int row = v == VAlign.Top ? 0 : v == VAlign.Bottom ? 2 : 1;
            if (h == HAlign.Default && v == VAlign.Default) return DataGridViewContentAlignment.NotSet;
            var all = new[] {
                DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.TopRight,
                DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight,
                DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight };
            return all[row * 3 + col];
        }
    }

    /// <summary>The rows of the grid in the order shown.</summary>
    public class RowsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return grid.View.Rows.Count; } }
        public UltraGridRow this[int index] { get { return grid.GetRow(grid.View.Rows[index]); } }
        public IEnumerator GetEnumerator() { foreach (DataGridViewRow r in grid.View.Rows) yield return grid.GetRow(r); }
    }

    /// <summary>A row of the grid, on a DataGridViewRow.</summary>
    public class UltraGridRow
    {
        private readonly UltraGrid grid;
        internal readonly DataGridViewRow Row;
        internal UltraGridRow(UltraGrid grid, DataGridViewRow row)
        {
            this.grid = grid;
            Row = row;
            Cells = new CellsCollection(this);
            Appearance = new Appearance();
            Appearance.Changed += (s, e) => { if (Appearance.BackColor != Color.Empty) Row.DefaultCellStyle.BackColor = Appearance.BackColor; if (Appearance.ForeColor != Color.Empty) Row.DefaultCellStyle.ForeColor = Appearance.ForeColor; };
            CellAppearance = new Appearance();
            CellAppearance.Changed += (s, e) =>
            {
                if (CellAppearance.BackColor != Color.Empty) Row.DefaultCellStyle.BackColor = CellAppearance.BackColor;
                if (CellAppearance.ForeColor != Color.Empty) Row.DefaultCellStyle.ForeColor = CellAppearance.ForeColor;
                // Of FontData, only Italic is applied. Other font settings on the row's cell
                // appearance change nothing here.
                if (CellAppearance.FontData.Italic == DefaultableBoolean.True) Row.DefaultCellStyle.Font = new Font(grid.View.Font, FontStyle.Italic);
            };
        }
        internal UltraGrid Grid { get { return grid; } }
        public int Index { get { return Row.Index; } }
        public CellsCollection Cells { get; private set; }
        public Appearance Appearance { get; private set; }
        public Appearance CellAppearance { get; private set; }
        public bool Hidden { get { return !Row.Visible; } set { Row.Visible = !value; } }
        public UltraGridBand Band { get { return grid.DisplayLayout.Bands[0]; } }
        public bool Selected { get { return Row.Selected; } set { Row.Selected = value; } }
        /// <summary>Makes this the active row (the DataGridView's current row).</summary>
        public bool Activate()
        {
            foreach (DataGridViewCell c in Row.Cells)
                if (c.Visible) { grid.MakeCurrent(c); return true; }
            return false;
        }
        public void Refresh() { grid.View.InvalidateRow(Row.Index); }
    }

    public class CellsCollection : IEnumerable
    {
        private readonly UltraGridRow row;
        internal CellsCollection(UltraGridRow row) { this.row = row; }
        public int Count { get { return row.Row.Cells.Count; } }
        public UltraGridCell this[int index] { get { return new UltraGridCell(row, row.Grid.GetColumn(row.Grid.View.Columns[index])); } }
        public UltraGridCell this[string key] { get { return new UltraGridCell(row, row.Grid.DisplayLayout.Bands[0].Columns[key]); } }
        public UltraGridCell this[UltraGridColumn column] { get { return new UltraGridCell(row, column); } }
        public IEnumerator GetEnumerator() { for (int i = 0; i < Count; i++) yield return this[i]; }
    }

    /// <summary>A cell: the value of one column in one row.</summary>
    public class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; private set; }
        public UltraGridColumn Column { get; private set; }
        private DataGridViewCell Cell { get { return Row.Row.Cells[Column.Index]; } }
        public object Value { get { return Cell.Value; } set { Cell.Value = value; } }
        public string Text { get { var f = Cell.FormattedValue; return f == null ? "" : Convert.ToString(f); } }
        /// <summary>
        /// Each read builds a new Appearance that pushes colours to the cell style only when it
        /// changes. Because of this, a value set on it is not read back later. In Infragistics, a
        /// cell keeps one Appearance object whose settings persist.
        /// </summary>
        public Appearance Appearance
        {
            get
            {
                var a = new Appearance();
                var cell = Cell;
                a.Changed += (s, e) => { if (a.BackColor != Color.Empty) cell.Style.BackColor = a.BackColor; if (a.ForeColor != Color.Empty) cell.Style.ForeColor = a.ForeColor; };
                return a;
            }
        }
        /// <summary>
        /// Reading gives only NoEdit or AllowEdit, and any value but AllowEdit set here just marks
        /// the cell read-only. ActivateOnly and Disabled therefore come back as NoEdit, unlike
        /// Infragistics, which keeps the value as set.
        /// </summary>
        public Activation Activation { get { return Cell.ReadOnly ? Activation.NoEdit : Activation.AllowEdit; } set { Cell.ReadOnly = value != Activation.AllowEdit; } }
        public bool Activate() { Row.Grid.MakeCurrent(Cell); return true; }
    }

    /// <summary>What is selected in the grid.</summary>
    public class Selected
    {
        internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); Cells = new SelectedCellsCollection(grid); }
        public SelectedRowsCollection Rows { get; private set; }
        public SelectedCellsCollection Cells { get; private set; }
    }

    public class SelectedRowsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal SelectedRowsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return grid.View.SelectedRows.Count; } }
        public UltraGridRow this[int index]
        {
            get
            {
                // In the order shown (the DataGridView lists the last selected first).
                var l = new List<DataGridViewRow>();
                foreach (DataGridViewRow r in grid.View.SelectedRows) l.Add(r);
                l.Sort((a, b) => a.Index.CompareTo(b.Index));
                return grid.GetRow(l[index]);
            }
        }
        public void Clear() { grid.View.ClearSelection(); }
        public IEnumerator GetEnumerator() { for (int i = 0; i < Count; i++) yield return this[i]; }
    }

    /// <summary>Cells selected one by one (the cells of a selected row count as the row).</summary>
    public class SelectedCellsCollection : IEnumerable
    {
        private readonly UltraGrid grid;
        internal SelectedCellsCollection(UltraGrid grid) { this.grid = grid; }
        private List<DataGridViewCell> List()
        {
            var l = new List<DataGridViewCell>();
            foreach (DataGridViewCell c in grid.View.SelectedCells)
                if (c.RowIndex >= 0 && !grid.View.Rows[c.RowIndex].Selected) l.Add(c);
            return l;
        }
        public int Count { get { return List().Count; } }
        public UltraGridCell this[int index] { get { var c = List()[index]; return grid.GetRow(grid.View.Rows[c.RowIndex]).Cells[c.ColumnIndex]; } }
        public IEnumerator GetEnumerator() { for (int i = 0; i < Count; i++) yield return this[i]; }
    }

    /// <summary>The scrolled area of the rows.</summary>
    public class RowScrollRegion
    {
        private readonly UltraGrid grid;
        internal RowScrollRegion(UltraGrid grid) { this.grid = grid; }
        public void ScrollRowIntoView(UltraGridRow row)
        {
            if (row == null || row.Index < 0) return;
            var v = grid.View;
            int first = v.FirstDisplayedScrollingRowIndex;
            int shown = Math.Max(1, v.DisplayedRowCount(false));
            try
            {
                if (first < 0 || row.Index < first) v.FirstDisplayedScrollingRowIndex = row.Index;
                else if (row.Index >= first + shown) v.FirstDisplayedScrollingRowIndex = Math.Max(0, row.Index - shown + 1);
            }
            catch (InvalidOperationException) { }
        }
        public UltraGridRow FirstRow
        {
            get { int i = grid.View.FirstDisplayedScrollingRowIndex; return i < 0 || i >= grid.View.Rows.Count ? null : grid.GetRow(grid.View.Rows[i]); }
            set { if (value != null && value.Index >= 0) try { grid.View.FirstDisplayedScrollingRowIndex = value.Index; } catch (InvalidOperationException) { } }
        }
        public int ScrollPosition
        {
            get { return Math.Max(0, grid.View.FirstDisplayedScrollingRowIndex); }
            set { if (value >= 0 && value < grid.View.Rows.Count) try { grid.View.FirstDisplayedScrollingRowIndex = value; } catch (InvalidOperationException) { } }
        }
    }
}
