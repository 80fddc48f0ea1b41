// Stand-in for the grid and editor control library that the forms are built from
// (namespace Infragistics.Win: appearances, value lists and their enums).
// Written from the callers in this program; only the members they use. Appearance and style
// settings are plain properties; colours are applied to the standard control where the
// controls below can do so in one line.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }
    public enum AutoCompleteMode { Default = 0, None = 1, Append = 2, Suggest = 3, SuggestAppend = 4 }
    public enum AutoSuggestFilterMode { Default = 0, StartsWith = 1, Contains = 2 }
    public enum UIElementBorderStyle { Default = 0, None, Solid, Dashed, Dotted, Inset, InsetSoft, Raised, RaisedSoft, Etched, Rounded1, Rounded1Etched, Rounded4, Rounded4Thick, TwoColor, WindowsVista }
    public enum UIElementButtonStyle
    {
        Default = 0, Flat, Button, Button3D, PopupBorderless, Borderless, FlatBorderless, Office2003,
        Office2003ToolbarButton, WindowsXPCommandButton, OfficeXPToolbarButton, VisualStudio2005Button,
        WindowsXPButton, ButtonSoft, HotTrackFlat3D, Office2003Button, Office2003HighlightOptionButton,
        Office2007Button, Office2007ButtonSeamless, Office2007CommandButton, Office2007RibbonButton,
        VisualStudio2005ButtonBaseEmbedded, WindowsVista, WindowsVistaButton, VistaButton, Eraser,
        Office2010Button, Office2013Button, ScenicRibbonButton, ButtonSoftExtended, Office2013
    }
    public enum DropDownStyle { Default = 0, DropDown, DropDownList }
    public enum HAlign { Default = 0, Left, Center, Right }
    public enum VAlign { Default = 0, Top, Middle, Bottom }
    public enum ValueListSortStyle { None = 0, Ascending, Descending, AscendingByValue, DescendingByValue }
    public enum AlphaBlendMode { Standard = 0, Optimized, Disabled, Enabled, Opaque }
    public enum ButtonDisplayStyle { Always = 0, Never, OnMouseEnter, OnMouseHover, OnFocus, OnMouseEnterOrFocus }
    public enum TextRenderingMode { Default = 0, GDI, GDIPlus }
    public enum Alpha { Default = 0, UseAlphaLevel, Opaque, Transparent }
    public enum ScaleImage { Never = 0, Always, OnlyWhenNeeded }

    /// <summary>Font settings of an appearance.</summary>
    public class FontData
    {
        public float SizeInPoints { get; set; }
        public string Name { get; set; }
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
    }

    /// <summary>Colours and alignment of an element; the control that shows it applies the colours.</summary>
    public class Appearance : Component
    {
        private Color backColor = Color.Empty, foreColor = Color.Empty;
        public Appearance() { FontData = new FontData(); }
        public Appearance(string key) : this() { Key = key; }
        public Appearance(string key, int id) : this() { Key = key; }
        /// <summary>Raised when a colour changes, so the control showing this appearance repaints it.</summary>
        public event EventHandler Changed;
        public string Key { get; set; }
        public Color BackColor { get { return backColor; } set { backColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        /// <summary>
        /// Disabled colours are only stored. Bind copies just BackColor and ForeColor to the
        /// control, whereas the library's controls draw a disabled element in these colours.
        /// </summary>
        public Color BackColorDisabled { get; set; }
        public Color ForeColorDisabled { get; set; }
        private HAlign textHAlign;
        private VAlign textVAlign;
        /// <summary>
        /// Alignment changes raise Changed, but Bind reads only the two colours, so the standard
        /// control's text alignment stays as it is. The library aligns the element's text by these
        /// values.
        /// </summary>
        public HAlign TextHAlign { get { return textHAlign; } set { textHAlign = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public VAlign TextVAlign { get { return textVAlign; } set { textVAlign = value; Changed?.Invoke(this, EventArgs.Empty); } }
        /// <summary>
        /// Font settings and the image are kept but never reach the control's Font or drawing here,
        /// unlike the library, whose controls render the element with them.
        /// </summary>
        public FontData FontData { get; private set; }
        public object Image { get; set; }
        public Alpha ThemedElementAlpha { get; set; }
    }

    public class AppearancesCollection : CollectionBase
    {
        public Appearance Add(Appearance appearance) { List.Add(appearance); return appearance; }
        public Appearance Add(string key) { var a = new Appearance(key); List.Add(a); return a; }
        public Appearance this[int index] { get { return (Appearance)List[index]; } }
    }

    /// <summary>Helper that applies an appearance's colours to a standard control.</summary>
    internal static class AppearanceBinder
    {
        internal static Appearance Bind(System.Windows.Forms.Control control, Appearance old, Appearance value)
        {
            if (value == null) return null;
            Color appliedBack = Color.Empty, appliedFore = Color.Empty;
            EventHandler apply = (s, e) =>
            {
                // A colour set back to Empty gives the control its own colour again.
                if (value.BackColor != appliedBack)
                {
                    if (value.BackColor != Color.Empty) try { control.BackColor = value.BackColor; } catch (ArgumentException) { }
                    else control.ResetBackColor();
                    appliedBack = value.BackColor;
                }
                if (value.ForeColor != appliedFore)
                {
                    if (value.ForeColor != Color.Empty) control.ForeColor = value.ForeColor; else control.ResetForeColor();
                    appliedFore = value.ForeColor;
                }
            };
            value.Changed += apply;
            apply(value, EventArgs.Empty);
            return value;
        }
    }

    /// <summary>One entry of a value list: the stored value and the text shown for it.</summary>
    public class ValueListItem
    {
        private string displayText;
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; this.displayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText
        {
            get { return displayText ?? (DataValue == null || DataValue is DBNull ? "" : Convert.ToString(DataValue)); }
            set { displayText = value; }
        }
        public object Tag { get; set; }
        public Appearance Appearance { get; set; }
        public int Index { get { return ValueList == null ? -1 : ValueList.ValueListItems.IndexOf(this); } }
        public ValueList ValueList { get; internal set; }
        public override string ToString() { return DisplayText; }
    }

    /// <summary>A list of value list items with the selected one.</summary>
    public class ValueList
    {
        private int selectedIndex = -1;
        public ValueList() { ValueListItems = new ValueListItemsCollection(this); }
        /// <summary>
        /// ValueListItems is internal in this stub, so only code inside the stub can reach the
        /// items through it. In the library this property is public.
        /// </summary>
        internal ValueListItemsCollection ValueListItems { get; private set; }
        private ValueListSortStyle sortStyle;
        /// <summary>Order of the items; setting it sorts the items already there.</summary>
        public ValueListSortStyle SortStyle { get { return sortStyle; } set { sortStyle = value; if (value != ValueListSortStyle.None) ValueListItems.Sort(value); } }
        public string Key { get; set; }
        /// <summary>Raised when SelectedIndex changes (the owning control shows the selection).</summary>
        internal event EventHandler SelectedIndexChanged;
        public int SelectedIndex
        {
            get { return selectedIndex; }
            set
            {
                if (value < -1 || value >= ValueListItems.Count) value = -1;
                if (value == selectedIndex) return;
                selectedIndex = value;
                SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public ValueListItem SelectedItem
        {
            get { return selectedIndex >= 0 && selectedIndex < ValueListItems.Count ? ValueListItems[selectedIndex] : null; }
            set { SelectedIndex = value == null ? -1 : ValueListItems.IndexOf(value); }
        }
        internal void SetSelectedIndexSilently(int index) { selectedIndex = index; }
        /// <summary>Index of the first item whose DataValue equals the value (loosely, as text), or -1.</summary>
        internal int FindByDataValue(object value)
        {
            for (int i = 0; i < ValueListItems.Count; i++)
                if (ValueListItemsCollection.SameValue(ValueListItems[i].DataValue, value)) return i;
            return -1;
        }
    }

    /// <summary>
    /// The items of a value list. Changes are mirrored into the list that a standard control shows
    /// (e.g. a ComboBox's Items), so the control and the collection keep the same order.
    /// </summary>
    public class ValueListItemsCollection : IList, IEnumerable<ValueListItem>
    {
        private readonly List<ValueListItem> items = new List<ValueListItem>();
        internal IList Mirror;
        internal event EventHandler Changed;
        public ValueListItemsCollection(ValueList owner) { ValueList = owner; }
        public ValueList ValueList { get; private set; }
        public int Count { get { return items.Count; } }
        public ValueListItem this[int index]
        {
            get { return items[index]; }
            set { items[index] = value; if (Mirror != null) Mirror[index] = value; OnChanged(); }
        }
        public ValueListItem this[string key]
        {
            get { foreach (var i in items) if (string.Equals(i.DisplayText, key, StringComparison.OrdinalIgnoreCase)) return i; return null; }
        }
        public ValueListItem Add(object dataValue) { return Add(new ValueListItem(dataValue)); }
        public ValueListItem Add(object dataValue, string displayText) { return Add(new ValueListItem(dataValue, displayText)); }
        public ValueListItem Add(ValueListItem item)
        {
            int at = items.Count;
            var sort = ValueList == null ? ValueListSortStyle.None : ValueList.SortStyle;
            if (sort != ValueListSortStyle.None)
            {
                at = 0;
                while (at < items.Count && Compare(items[at], item, sort) <= 0) at++;
            }
            Insert(at, item);
            return item;
        }
        public void AddRange(ValueListItem[] newItems) { foreach (var i in newItems) Add(i); }
        public void Insert(int index, ValueListItem item)
        {
            item.ValueList = ValueList;
            items.Insert(index, item);
            if (Mirror != null) Mirror.Insert(index, item);
            if (ValueList != null && ValueList.SelectedIndex >= index) ValueList.SetSelectedIndexSilently(ValueList.SelectedIndex + 1);
            OnChanged();
        }
        public void Remove(ValueListItem item) { int i = items.IndexOf(item); if (i >= 0) RemoveAt(i); }
        public void RemoveAt(int index)
        {
            items.RemoveAt(index);
            if (Mirror != null) Mirror.RemoveAt(index);
            if (ValueList != null && ValueList.SelectedIndex >= items.Count) ValueList.SetSelectedIndexSilently(-1);
            OnChanged();
        }
        public void Clear()
        {
            items.Clear();
            if (Mirror != null) Mirror.Clear();
            if (ValueList != null) ValueList.SetSelectedIndexSilently(-1);
            OnChanged();
        }
        public int IndexOf(ValueListItem item) { return items.IndexOf(item); }
        internal void Sort(ValueListSortStyle style)
        {
            var selected = ValueList == null ? null : ValueList.SelectedItem;
            var sorted = new List<ValueListItem>(items);
            // stable: equal items keep their order
            var order = new Dictionary<ValueListItem, int>();
            for (int i = 0; i < sorted.Count; i++) order[sorted[i]] = i;
            sorted.Sort((a, b) => { int c = Compare(a, b, style); return c != 0 ? c : order[a].CompareTo(order[b]); });
            bool same = true;
            for (int i = 0; i < sorted.Count && same; i++) same = ReferenceEquals(sorted[i], items[i]);
            if (same) return;
            items.Clear(); items.AddRange(sorted);
            if (Mirror != null) { Mirror.Clear(); foreach (var i in sorted) Mirror.Add(i); }
            if (ValueList != null) ValueList.SetSelectedIndexSilently(selected == null ? -1 : items.IndexOf(selected));
            OnChanged();
        }
        public bool Contains(ValueListItem item) { return items.Contains(item); }
        public ValueListItem[] All { get { return items.ToArray(); } }
        private void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }

        internal static int Compare(ValueListItem a, ValueListItem b, ValueListSortStyle style)
        {
            int c;
            if (style == ValueListSortStyle.AscendingByValue || style == ValueListSortStyle.DescendingByValue)
            {
                var x = a.DataValue as IComparable;
                c = x != null && b.DataValue != null && a.DataValue.GetType() == b.DataValue.GetType()
                    ? x.CompareTo(b.DataValue)
                    : string.Compare(Convert.ToString(a.DataValue), Convert.ToString(b.DataValue), StringComparison.CurrentCultureIgnoreCase);
            }
            else c = string.Compare(a.DisplayText, b.DisplayText, StringComparison.CurrentCultureIgnoreCase);
            return style == ValueListSortStyle.Descending || style == ValueListSortStyle.DescendingByValue ? -c : c;
        }

        internal static bool SameValue(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            if (a.Equals(b)) return true;
            if (IsNumber(a) && IsNumber(b))
            {
                try { return Convert.ToDecimal(a) == Convert.ToDecimal(b); } catch (Exception) { return false; }
            }
            return string.Equals(Convert.ToString(a), Convert.ToString(b), StringComparison.Ordinal);
        }
        private static bool IsNumber(object o)
        {
            return o is int || o is short || o is long || o is byte || o is decimal || o is double || o is float || o is uint || o is ushort || o is ulong || o is sbyte;
        }

        // IList (so VB code can index and enumerate it like a list)
        object IList.this[int index] { get { return items[index]; } set { this[index] = (ValueListItem)value; } }
        bool IList.IsReadOnly { get { return false; } }
        bool IList.IsFixedSize { get { return false; } }
        int IList.Add(object value) { Add(value as ValueListItem ?? new ValueListItem(value)); return items.Count - 1; }
        bool IList.Contains(object value) { return items.Contains(value as ValueListItem); }
        int IList.IndexOf(object value) { return items.IndexOf(value as ValueListItem); }
        void IList.Insert(int index, object value) { Insert(index, (ValueListItem)value); }
        void IList.Remove(object value) { Remove(value as ValueListItem); }
        void ICollection.CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        bool ICollection.IsSynchronized { get { return false; } }
        object ICollection.SyncRoot { get { return this; } }
        public IEnumerator<ValueListItem> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }
}
