// Stand-in for the editor controls of the grid and editor control library
// (namespaces Infragistics.Win.UltraWinEditors and Infragistics.Win.UltraWinMaskedEdit).
// Each control is a working Windows Forms control built on the nearest standard one
// (TextBox, ComboBox, NumericUpDown, CheckBox, RadioButton, Panel, PictureBox, TrackBar);
// Value/Text/Checked/SelectedItem hold what the user typed or picked, and the events the
// forms handle are raised when the matching thing happens. Written from the callers.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.UltraWinMaskedEdit;

namespace Infragistics.Win
{
    /// <summary>The text part of an editor: selection and length.</summary>
    public class EditorWithText
    {
        private readonly Func<TextBoxBase> box;
        internal EditorWithText(Func<TextBoxBase> box) { this.box = box; }
        public int SelectionStart { get { var b = box(); return b == null ? 0 : b.SelectionStart; } set { var b = box(); if (b != null) b.SelectionStart = value; } }
        public int SelectionLength { get { var b = box(); return b == null ? 0 : b.SelectionLength; } set { var b = box(); if (b != null) b.SelectionLength = value; } }
        public int TextLength { get { var b = box(); return b == null ? 0 : b.TextLength; } }
        public string SelectedText { get { var b = box(); return b == null ? "" : b.SelectedText; } set { var b = box(); if (b != null) b.SelectedText = value; } }
        public void SelectAll() { var b = box(); if (b != null) b.SelectAll(); }
    }
}

namespace Infragistics.Win.UltraWinEditors
{
    public enum NumericType { Integer = 0, Double, Decimal }

    /// <summary>What all editors with a text part share (the forms cast a combo editor to it to ask for the focus).</summary>
    public interface TextEditorControlBase
    {
        bool Focused { get; }
        string Text { get; set; }
        object Value { get; set; }
    }

    /// <summary>Text editor on a TextBox; Value is the text.</summary>
    public class TextEditorBase : TextBox, ISupportInitialize, TextEditorControlBase
    {
        private Appearance appearance;
        private UIElementBorderStyle borderStyle;
        private object lastValue;
        public TextEditorBase()
        {
            Editor = new EditorWithText(() => this);
            Appearances = new AppearancesCollection();
        }
        public event EventHandler ValueChanged;
        public event EventHandler AfterEnterEditMode;
        public EditorWithText Editor { get; private set; }
        public AppearancesCollection Appearances { get; private set; }
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public new UIElementBorderStyle BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        /// <summary>
        /// These display settings, and Nullable and NullText below, are only stored in this stub
        /// and change nothing on screen. The library's editors draw by them, and show NullText
        /// while the value is empty.
        /// </summary>
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public AlphaBlendMode AlphaBlendMode { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public bool Nullable { get; set; }
        public string NullText { get; set; }
        public virtual object Value
        {
            get { return Text; }
            set { Text = value == null || value is DBNull ? "" : Convert.ToString(value); }
        }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            var v = Value;
            if (!Equals(v, lastValue)) { lastValue = v; ValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); AfterEnterEditMode?.Invoke(this, EventArgs.Empty); }
        public void BeginInit() { }
        public void EndInit() { }
    }


    public class UltraTextEditor : TextEditorBase { }

    /// <summary>Date editor: a TextBox holding the date as day.month.year, as the forms expect.</summary>
    public class UltraDateTimeEditor : TextEditorBase
    {
        private const string DateFormat = "dd.MM.yyyy";
        /// <summary>A new editor holds today's date; forms that want it empty set Value = Nothing.</summary>
        public UltraDateTimeEditor() { MaxLength = 10; Text = DateTime.Today.ToString(DateFormat, CultureInfo.InvariantCulture); }
        /// <summary>F4 or Alt+Down opens a calendar to pick the date from.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled && (e.KeyCode == Keys.F4 || (e.Alt && e.KeyCode == Keys.Down))) { e.Handled = true; DropDown(); }
        }
        public void DropDown()
        {
            var cal = new MonthCalendar { MaxSelectionCount = 1 };
            var v = Value;
            if (v != null) cal.SetDate((DateTime)v);
            var host = new ToolStripControlHost(cal) { Margin = Padding.Empty, Padding = Padding.Empty };
            var drop = new ToolStripDropDown { Padding = Padding.Empty };
            drop.Items.Add(host);
            cal.DateSelected += (s, e) => { Value = e.Start; drop.Close(); };
            drop.Show(this, new Point(0, Height));
        }
        /// <summary>
        /// PromptChar, MaskInput and FormatString are only stored in this stub, and the date is
        /// always shown and written as day.month.year. The library's date editor edits and displays
        /// the date by its mask and format string.
        /// </summary>
        public char PromptChar { get; set; }
        public string MaskInput { get; set; }
        public string FormatString { get; set; }
        /// <summary>The typed date, or Nothing while the text is empty or no date.</summary>
        public override object Value
        {
            get { DateTime d; return Parse(Text, out d) ? (object)d : null; }
            set
            {
                if (value == null || value is DBNull) { Text = ""; return; }
                DateTime d;
                if (value is DateTime) d = (DateTime)value;
                else if (!Parse(Convert.ToString(value), out d)) { Text = ""; return; }
                Text = d.ToString(DateFormat, CultureInfo.InvariantCulture);
            }
        }
        public DateTime DateTime
        {
            get { var v = Value; return v == null ? DateTime.Today : (DateTime)v; }
            set { Value = value; }
        }
        internal static bool Parse(string s, out DateTime d)
        {
            s = (s ?? "").Trim();
            if (s.Length == 0) { d = DateTime.MinValue; return false; }
            return DateTime.TryParseExact(s, new[] { "dd.MM.yyyy", "d.M.yyyy", "dd.MM.yy", "d.M.yy", "dd.MM.yyyy HH:mm", "dd.MM.yyyy HH:mm:ss" },
                       CultureInfo.InvariantCulture, DateTimeStyles.None, out d)
                || DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d);
        }
    }


    /// <summary>Numeric editor on a NumericUpDown; Value is an Integer, Double or Decimal after NumericType.</summary>
    public class UltraNumericEditor : NumericUpDown, TextEditorControlBase
    {
        private Appearance appearance;
        private UIElementBorderStyle borderStyle;
        private NumericType numericType = NumericType.Integer;
        private string maskInput;
        private bool raising;
        public UltraNumericEditor()
        {
            Minimum = -999999999999m;
            Maximum = 999999999999m;
            Editor = new EditorWithText(() => InnerTextBox);
            // A click in the number's text counts as a click on the editor (the forms select the text then).
            var box = InnerTextBox;
            if (box != null) box.MouseClick += (s, e) => OnMouseClick(new MouseEventArgs(e.Button, e.Clicks, e.X + box.Left, e.Y + box.Top, e.Delta));
        }
        public new event EventHandler ValueChanged;
        public event EventHandler AfterEnterEditMode;
        public EditorWithText Editor { get; private set; }
        internal TextBoxBase InnerTextBox { get { foreach (Control c in Controls) if (c is TextBoxBase) return (TextBoxBase)c; return null; } }
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public new UIElementBorderStyle BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public NumericType NumericType
        {
            get { return numericType; }
            set { numericType = value; if (value == NumericType.Integer) DecimalPlaces = 0; else if (maskInput == null && DecimalPlaces == 0) DecimalPlaces = 2; }
        }
        /// <summary>Input mask such as "{LOC}nn.n" or "-nnn,nnn.nn": its digits after the point give the decimal places.</summary>
        public string MaskInput
        {
            get { return maskInput; }
            set
            {
                maskInput = value;
                var m = (value ?? "").Replace("{LOC}", "").Replace("{loc}", "");
                int dot = m.IndexOf('.');
                DecimalPlaces = dot < 0 ? 0 : m.Length - dot - 1;
                ThousandsSeparator = m.IndexOf(',') >= 0;
            }
        }
        public object MinValue { get { return Minimum; } set { Minimum = ToDecimal(value, Minimum); } }
        public object MaxValue { get { return Maximum; } set { Maximum = ToDecimal(value, Maximum); } }
        /// <summary>
        /// Most of the settings from here down are only stored in this stub and change nothing on
        /// screen or in input. The spin buttons of the underlying NumericUpDown always show
        /// whatever SpinButtonDisplayStyle says. Value never gives null even when Nullable is set,
        /// whereas the library's editor with Nullable set can be left without a value and shows
        /// NullText then.
        /// </summary>
        public char PromptChar { get; set; }
        public MaskedEditTabNavigation TabNavigation { get; set; }
        public MaskMode MaskClipMode { get; set; }
        public MaskMode MaskDisplayMode { get; set; }
        public ButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public string NullText { get; set; }
        public bool Nullable { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public AlphaBlendMode AlphaBlendMode { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public string FormatString { get; set; }

        /// <summary>The number shown (what the user typed counts at once), as NumericType says.</summary>
        public new object Value
        {
            get
            {
                decimal d = Current();
                switch (numericType)
                {
                    case NumericType.Integer: return (int)Math.Round(d);
                    case NumericType.Double: return (double)d;
                    default: return d;
                }
            }
            set
            {
                decimal d = ToDecimal(value, 0m);
                if (d < Minimum) d = Minimum;
                if (d > Maximum) d = Maximum;
                base.Value = d;
                base.Text = d.ToString((ThousandsSeparator ? "N" : "F") + DecimalPlaces, CultureInfo.CurrentCulture);
            }
        }
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; decimal d; if (TryParse(value, out d)) { if (d < Minimum) d = Minimum; if (d > Maximum) d = Maximum; base.Value = d; } }
        }
        public void SelectAll() { var b = InnerTextBox; if (b != null) b.SelectAll(); else Select(0, Text.Length); }
        /// <summary>True while the user edits the number (the focus is in its text part).</summary>
        public override bool Focused { get { return base.Focused || ContainsFocus; } }
        public int SelectionStart { get { return Editor.SelectionStart; } set { Editor.SelectionStart = value; } }
        public int SelectionLength { get { return Editor.SelectionLength; } set { Editor.SelectionLength = value; } }
        public string SelectedText { get { return Editor.SelectedText; } set { Editor.SelectedText = value; } }
        public int TextLength { get { return Editor.TextLength; } }
        private decimal Current()
        {
            decimal d;
            if (TryParse(base.Text, out d)) { if (d < Minimum) d = Minimum; if (d > Maximum) d = Maximum; return d; }
            return base.Value;
        }
        private static bool TryParse(string s, out decimal d)
        {
            return decimal.TryParse((s ?? "").Trim(), NumberStyles.Number, CultureInfo.CurrentCulture, out d)
                || decimal.TryParse((s ?? "").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, out d);
        }
        private static decimal ToDecimal(object value, decimal fallback)
        {
            if (value == null || value is DBNull) return 0m;
            if (value is string) { decimal d; return TryParse((string)value, out d) ? d : 0m; }
            try { return Convert.ToDecimal(value, CultureInfo.CurrentCulture); } catch (Exception) { return fallback; }
        }
        private object lastRaised;
        private void RaiseValueChanged()
        {
            if (raising) return;
            var v = Value;
            if (Equals(v, lastRaised)) return;
            raising = true;
            try { lastRaised = v; ValueChanged?.Invoke(this, EventArgs.Empty); } finally { raising = false; }
        }
        protected override void OnValueChanged(EventArgs e) { base.OnValueChanged(e); RaiseValueChanged(); }
        protected override void OnTextBoxTextChanged(object source, EventArgs e) { base.OnTextBoxTextChanged(source, e); RaiseValueChanged(); }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); AfterEnterEditMode?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>Drop-down editor on a ComboBox holding ValueListItems (DataValue, DisplayText), or bound to a DataSource.</summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize, TextEditorControlBase
    {
        private readonly ValueList valueList = new ValueList();
        private Appearance appearance;
        private object dataSource;
        private string dataMember = "", valueMember = "", displayMember = "";
        private IBindingList boundList;
        private Win.AutoCompleteMode autoCompleteMode;
        private CharacterCasing characterCasing;
        private int lastIndex = -1;
        private object lastValue;
        private bool syncing;
        public UltraComboEditor()
        {
            valueList.ValueListItems.Mirror = base.Items;
            base.DropDownStyle = ComboBoxStyle.DropDown;
        }
        private Win.DropDownStyle dropDownStyle;
        /// <summary>DropDownList lets the user only pick; DropDown (the default) also lets him type.</summary>
        public new Win.DropDownStyle DropDownStyle
        {
            get { return dropDownStyle; }
            set { dropDownStyle = value; base.DropDownStyle = value == Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }
        public event EventHandler SelectionChanged;
        public event EventHandler ValueChanged;
        public event EventHandler AfterEnterEditMode;

        public new ValueListItemsCollection Items { get { return valueList.ValueListItems; } }
        public ValueList ValueList { get { return valueList; } }
        public ValueListSortStyle SortStyle { get { return valueList.SortStyle; } set { valueList.SortStyle = value; } }

        /// <summary>Index of the item shown: the picked one, or the one whose text the user typed.</summary>
        public new int SelectedIndex
        {
            get
            {
                int i = base.SelectedIndex;
                string t = Text;
                if (i >= 0 && i < Items.Count && string.Equals(Items[i].DisplayText, t, StringComparison.OrdinalIgnoreCase)) return i;
                return FindExact(t);
            }
            set
            {
                if (value < -1 || value >= Items.Count) return;
                base.SelectedIndex = value;
                if (value == -1) base.Text = "";
                Sync();
            }
        }
        public new ValueListItem SelectedItem
        {
            get { int i = SelectedIndex; return i >= 0 ? Items[i] : null; }
            set { SelectedIndex = value == null ? -1 : Items.IndexOf(value); }
        }
        /// <summary>DataValue of the item shown; else the typed text ("" when empty), or Nothing for a DropDownList.</summary>
        public object Value
        {
            get
            {
                var item = SelectedItem;
                if (item != null) return item.DataValue;
                return base.DropDownStyle == ComboBoxStyle.DropDownList ? null : Text;
            }
            set
            {
                int i = valueList.FindByDataValue(value);
                if (i >= 0) SelectedIndex = i;
                else if (value == null || value is DBNull) SelectedIndex = -1;
                else { base.SelectedIndex = -1; base.Text = Convert.ToString(value); Sync(); }
            }
        }
        /// <summary>True while the user edits in the combo (also when the focus is in its text part).</summary>
        public override bool Focused { get { return base.Focused || ContainsFocus; } }
        public bool IsItemInList() { return FindExact(Text) >= 0; }
        public bool IsItemInList(string text) { return FindExact(text) >= 0; }
        private int FindExact(string t)
        {
            for (int k = 0; k < Items.Count; k++)
                if (string.Equals(Items[k].DisplayText, t, StringComparison.OrdinalIgnoreCase)) return k;
            return -1;
        }

        // Data binding: the bound rows become the items (DataValue from ValueMember, DisplayText from DisplayMember).
        public new object DataSource { get { return dataSource; } set { dataSource = value; Rebind(); } }
        public string DataMember { get { return dataMember; } set { dataMember = value ?? ""; Rebind(); } }
        public new string ValueMember { get { return valueMember; } set { valueMember = value ?? ""; Rebind(); } }
        public new string DisplayMember { get { return displayMember; } set { displayMember = value ?? ""; Rebind(); } }
        private bool initializing;
        private void Rebind()
        {
            if (initializing) return;
            if (boundList != null) { boundList.ListChanged -= BoundListChanged; boundList = null; }
            if (dataSource == null) return;
            IList list;
            // A DisplayMember "Table.Column" on a DataSet without DataMember names the list through its path.
            string member = dataMember.Length == 0 && displayMember.IndexOf('.') > 0 ? displayMember.Substring(0, displayMember.LastIndexOf('.')) : dataMember;
            try { list = ListBindingHelper.GetList(dataSource, member) as IList; } catch (ArgumentException) { return; }
            if (list == null) return;
            boundList = list as IBindingList;
            if (boundList != null) boundList.ListChanged += BoundListChanged;
            Refill(list);
        }
        private void BoundListChanged(object sender, ListChangedEventArgs e)
        {
            var list = (IList)sender;
            if (e.ListChangedType == ListChangedType.ItemAdded && e.NewIndex == list.Count - 1 && Items.Count == list.Count - 1)
                Items.Add(MakeItem(list[e.NewIndex], ListBindingHelper.GetListItemProperties(list)));
            else if (e.ListChangedType != ListChangedType.PropertyDescriptorAdded && e.ListChangedType != ListChangedType.PropertyDescriptorChanged && e.ListChangedType != ListChangedType.PropertyDescriptorDeleted)
                Refill(list);
        }
        private void Refill(IList list)
        {
            object keep = Value;
            var props = ListBindingHelper.GetListItemProperties(list);
            BeginUpdate();
            try
            {
                Items.Clear();
                foreach (var row in list) Items.Add(MakeItem(row, props));
            }
            finally { EndUpdate(); }
            if (keep != null && valueList.FindByDataValue(keep) >= 0) Value = keep;
        }
        private ValueListItem MakeItem(object row, PropertyDescriptorCollection props)
        {
            object v = Member(row, props, valueMember);
            object d = Member(row, props, displayMember.Length > 0 ? displayMember : valueMember);
            if (valueMember.Length == 0) v = d;
            return new ValueListItem(v, d == null || d is DBNull ? "" : Convert.ToString(d));
        }
        private static object Member(object row, PropertyDescriptorCollection props, string member)
        {
            if (string.IsNullOrEmpty(member)) return row;
            var p = props.Find(member, true) ?? props.Find(member.Substring(member.LastIndexOf('.') + 1), true);
            int n;
            if (p == null && int.TryParse(member, out n) && n >= 0 && n < props.Count) p = props[n];
            return p == null ? row : p.GetValue(row);
        }

        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public new Win.AutoCompleteMode AutoCompleteMode { get { return autoCompleteMode; } set { autoCompleteMode = value; } }
        public AutoSuggestFilterMode AutoSuggestFilterMode { get; set; }
        public CharacterCasing CharacterCasing { get { return characterCasing; } set { characterCasing = value; } }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public AlphaBlendMode AlphaBlendMode { get; set; }
        public bool AlwaysInEditMode { get; set; }
        /// <summary>
        /// HasMRUList, MaxMRUItems and LimitToList are only stored in this stub. The user can
        /// always type text that matches no item, and Value then gives that text. The library's
        /// combo editor with LimitToList set keeps the user to the items of its list.
        /// </summary>
        public bool HasMRUList { get; set; }
        public int MaxMRUItems { get; set; }
        public bool LimitToList { get; set; }
        public bool Nullable { get; set; }
        public string NullText { get; set; }

        private void Sync()
        {
            if (syncing) return;
            syncing = true;
            try
            {
                int i = SelectedIndex;
                if (i != lastIndex) { lastIndex = i; SelectionChanged?.Invoke(this, EventArgs.Empty); }
                var v = Value;
                if (!ValueListItemsCollection.SameValue(v ?? "", lastValue ?? "")) { lastValue = v; ValueChanged?.Invoke(this, EventArgs.Empty); }
            }
            finally { syncing = false; }
        }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); Sync(); }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Sync(); }
        private string lastTyped = "";
        private bool completing;
        /// <summary>
        /// After the user typed: applies CharacterCasing, and completes the typed start with the
        /// first item that begins with it (AutoCompleteMode Append/SuggestAppend); an item equal to
        /// the typed text is chosen with nothing appended.
        /// </summary>
        protected override void OnTextUpdate(EventArgs e)
        {
            base.OnTextUpdate(e);
            if (completing) return;
            completing = true;
            try
            {
                string text = Text;
                int caret = SelectionStart;
                if (characterCasing != CharacterCasing.Normal)
                {
                    string cased = characterCasing == CharacterCasing.Upper ? text.ToUpper() : text.ToLower();
                    if (cased != text) { base.Text = cased; text = cased; Select(caret, 0); }
                }
                bool grew = text.Length > lastTyped.Length && caret == text.Length;
                lastTyped = text;
                // This stub shows no list of matches for Suggest or SuggestAppend; only the
                // appending half of SuggestAppend is done here. In the library, both modes drop
                // down the items that match what was typed.
                if (grew && text.Length > 0 && autoCompleteMode != Win.AutoCompleteMode.None && autoCompleteMode != Win.AutoCompleteMode.Default
                    && autoCompleteMode != Win.AutoCompleteMode.Suggest && base.DropDownStyle != ComboBoxStyle.DropDownList)
                {
                    for (int k = 0; k < Items.Count; k++)
                    {
                        string t = Items[k].DisplayText;
                        if (t.StartsWith(text, StringComparison.CurrentCultureIgnoreCase))
                        {
                            base.SelectedIndex = k;
                            if (t.Length == text.Length) t = text; // the typed text is an item: it stays as typed
                            if (Text != t) base.Text = t;
                            Select(text.Length, t.Length - text.Length);
                            break;
                        }
                    }
                }
            }
            finally { completing = false; }
            Sync();
        }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); AfterEnterEditMode?.Invoke(this, EventArgs.Empty); }
        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Rebind(); }
    }

    /// <summary>Base name of the list editors (the combo editor).</summary>
    public class UltraListControlBase : UltraComboEditor { }

    /// <summary>Check box on a CheckBox.</summary>
    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        private Appearance appearance;
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        /// <summary>
        /// ButtonStyle, UseFlatMode, UseOsThemes and UseAppStyling are only stored in this stub;
        /// the check box is drawn as a plain Windows Forms CheckBox whatever they say, unlike the
        /// library's control, which draws by them.
        /// </summary>
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public Color BackColorInternal { get { return BackColor; } set { BackColor = value; } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Radio button on a RadioButton.</summary>
    public class UltraRadioButton : RadioButton, ISupportInitialize
    {
        private Appearance appearance;
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        /// <summary>
        /// As with the check editor, these style settings are only stored in this stub, and the
        /// button is drawn as a plain Windows Forms RadioButton whatever they say.
        /// </summary>
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public Color BackColorInternal { get { return BackColor; } set { BackColor = value; } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Option set: its value list items shown as radio buttons in a panel; ValueList.SelectedIndex is the one ticked.</summary>
    public class UltraOptionSet : Panel, ISupportInitialize
    {
        private readonly ValueList valueList = new ValueList();
        private Appearance appearance;
        private bool building;
        private object lastValue;
        public UltraOptionSet()
        {
            valueList.ValueListItems.Changed += (s, e) => Build();
            valueList.SelectedIndexChanged += (s, e) => ShowSelection();
        }
        public event EventHandler ValueChanged;
        public ValueListItemsCollection Items { get { return valueList.ValueListItems; } }
        public ValueList ValueList { get { return valueList; } }
        public object Value
        {
            get { var i = valueList.SelectedItem; return i == null ? null : i.DataValue; }
            set { valueList.SelectedIndex = valueList.FindByDataValue(value); }
        }
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public new UIElementBorderStyle BorderStyle { get; set; }
        /// <summary>
        /// ButtonStyle and the other style settings are only stored in this stub, and each option
        /// is a plain Windows Forms RadioButton. BorderStyle hides the panel's own border property
        /// and draws no border at all here.
        /// </summary>
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        private void Build()
        {
            building = true;
            SuspendLayout();
            try
            {
                Controls.Clear();
                int y = 2;
                for (int i = 0; i < Items.Count; i++)
                {
                    var rb = new RadioButton { Text = Items[i].DisplayText, AutoSize = true, Location = new Point(2, y), Tag = i, Checked = i == valueList.SelectedIndex };
                    rb.CheckedChanged += Radio_CheckedChanged;
                    rb.Click += (s, e) => OnClick(e);
                    Controls.Add(rb);
                    y += Math.Max(rb.PreferredSize.Height, 17);
                }
            }
            finally { ResumeLayout(); building = false; }
        }
        private void Radio_CheckedChanged(object sender, EventArgs e)
        {
            var rb = (RadioButton)sender;
            if (building || !rb.Checked) return;
            valueList.SelectedIndex = (int)rb.Tag;
        }
        private void ShowSelection()
        {
            building = true;
            try { foreach (Control c in Controls) if (c is RadioButton) ((RadioButton)c).Checked = (int)c.Tag == valueList.SelectedIndex; }
            finally { building = false; }
            var v = Value;
            if (!ValueListItemsCollection.SameValue(v, lastValue)) { lastValue = v; ValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Picture box on a PictureBox; ScaleImage Always zooms the image.</summary>
    public class UltraPictureBox : PictureBox
    {
        private ScaleImage scaleImage;
        public Color BorderShadowColor { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public Appearance Appearance { get; set; }
        public ScaleImage ScaleImage
        {
            get { return scaleImage; }
            set { scaleImage = value; SizeMode = value == ScaleImage.Never ? PictureBoxSizeMode.Normal : PictureBoxSizeMode.Zoom; }
        }
        public bool UseAppStyling { get; set; }
    }

    /// <summary>Track bar on a TrackBar.</summary>
    public class UltraTrackBar : TrackBar
    {
        public int MinValue { get { return Minimum; } set { Minimum = value; } }
        public int MaxValue { get { return Maximum; } set { Maximum = value; } }
        public object ValueObject { get { return Value; } set { Value = Convert.ToInt32(value); } }
        public Appearance Appearance { get; set; }
        public bool UseAppStyling { get; set; }
    }
}

namespace Infragistics.Win.UltraWinMaskedEdit
{
    public enum MaskedEditTabNavigation { NextControl = 0, NextSection, Item }
    public enum MaskMode { Raw = 0, IncludeLiterals, IncludePromptChars, IncludeBoth, IncludeLiteralsWithPadding }
    public enum EditAsType { UseSpecifiedMask = 0, String, Integer, Double, Currency, Date, Time, DateTime, Time_24HourFormat, TimeSpan }

    /// <summary>
    /// Masked editor on a TextBox. The text keeps the mask's literals (":" for an empty "hh:mm"
    /// mask, as the forms test for); a time is shown as HH:mm, and typed digits such as 0830 become
    /// 08:30 when the user leaves the field.
    /// </summary>
    public class UltraMaskedEdit : Infragistics.Win.UltraWinEditors.TextEditorBase
    {
        private string inputMask = "";
        public string InputMask { get { return inputMask; } set { inputMask = value ?? ""; if (base.Text.Length == 0) base.Text = Literals; } }
        /// <summary>
        /// EditAs, PromptChar and TabNavigation are only stored in this stub, and typing is not
        /// held to the mask: any character is accepted, and only times are reshaped, on leaving the
        /// field. The library's masked editor accepts only the characters each mask position allows
        /// while typing and shows PromptChar in the empty positions.
        /// </summary>
        public EditAsType EditAs { get; set; }
        public char PromptChar { get; set; }
        public MaskedEditTabNavigation TabNavigation { get; set; }
        public int NonAutoSizeHeight { get; set; }
        private bool IsTime { get { var m = inputMask.ToLowerInvariant(); return m.Contains("hh") && m.Contains("mm") || EditAs == EditAsType.TimeSpan || EditAs == EditAsType.Time || EditAs == EditAsType.Time_24HourFormat; } }
        /// <summary>The mask's literal characters, which stay in the text when nothing is typed.</summary>
        private string Literals
        {
            get
            {
                var sb = new System.Text.StringBuilder();
                foreach (char c in inputMask.Replace("{LOC}", "").Replace("{loc}", ""))
                    if (!char.IsLetterOrDigit(c) && c != '#' && c != '&') sb.Append(c);
                return sb.ToString();
            }
        }
        public override string Text { get { return base.Text; } set { base.Text = Normalize(value); } }
        private string Normalize(string value)
        {
            value = (value ?? "").Trim();
            if (value.Length == 0 || value == Literals) return Literals;
            if (!IsTime) return value;
            DateTime d; TimeSpan t;
            string digits = value.Replace(":", "").Replace(".", "").Trim();
            if (value.IndexOf(':') < 0 && digits.Length >= 3 && digits.Length <= 4 && long.TryParse(digits, out _))
                value = digits.Substring(0, digits.Length - 2) + ":" + digits.Substring(digits.Length - 2);
            if (TimeSpan.TryParse(value, CultureInfo.InvariantCulture, out t) && t.TotalHours < 24 && t.Ticks >= 0) return new DateTime(t.Ticks).ToString("HH:mm", CultureInfo.InvariantCulture);
            if (DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d.ToString("HH:mm", CultureInfo.InvariantCulture);
            return value;
        }
        protected override void OnLeave(EventArgs e)
        {
            string n = Normalize(base.Text);
            if (n != base.Text) base.Text = n;
            base.OnLeave(e);
        }
    }
}
