// Stand-in for the misc controls and components of the grid and editor control library
// (Infragistics.Win.Misc: button, panel, label; Infragistics.Win.UltraWinSpellChecker: a spell
// checker that finds nothing; Infragistics.Win.AppStyling.Runtime: the style runtime, which does
// nothing; Infragistics.Shared: the resource customizer). Written from the callers.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    /// <summary>Button on a Button.</summary>
    public class UltraButton : Button, ISupportInitialize
    {
        private Appearance appearance;
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public bool UseFlatMode { get; set; }
        public TextRenderingMode TextRenderingMode { get; set; }
        public void BeginInit() { }
        public void EndInit() { }

        // The form's result is the button's when its Click handlers run, and a handler may set it back
        // to None to keep a dialog open. Mono closes a modal form as soon as its result is set, so the
        // result is put in place before the handlers without that, and handed on after them.
        private static readonly System.Reflection.FieldInfo formResult = typeof(Form).GetField("dialog_result", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
        private static readonly System.Reflection.FieldInfo formClosing = typeof(Form).GetField("closing", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
        protected override void OnClick(EventArgs e)
        {
            Form form = FindForm();
            DialogResult button = DialogResult;
            if (form == null || button == DialogResult.None || formResult == null || formClosing == null) { base.OnClick(e); return; }
            DialogResult = DialogResult.None;
            formResult.SetValue(form, button);
            try { base.OnClick(e); }
            finally { DialogResult = button; }
            var result = (DialogResult)formResult.GetValue(form);
            if (result != DialogResult.None && !(bool)formClosing.GetValue(form) && !form.IsDisposed)
            {
                formResult.SetValue(form, DialogResult.None);
                form.DialogResult = result;
            }
        }
    }

    /// <summary>Panel on a Panel; its ClientArea is the panel itself.</summary>
    public class UltraPanel : Panel, ISupportInitialize
    {
        private Appearance appearance;
        public Panel ClientArea { get { return this; } }
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public new UIElementBorderStyle BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        private UIElementBorderStyle borderStyle;
        public DefaultableBoolean UseFlatMode { get; set; }
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Label on a Label.</summary>
    public class UltraLabel : Label, ISupportInitialize
    {
        private Appearance appearance;
        public Appearance Appearance
        {
            get { return appearance ?? (appearance = AppearanceBinder.Bind(this, null, new Appearance())); }
            set { appearance = AppearanceBinder.Bind(this, appearance, value); }
        }
        public bool UseAppStyling { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinSpellChecker
{
    public enum SpellCheckingMode { AsYouType = 0, OnDemand, AllAtOnce, WholeDocument }
    public enum LanguageType { Unknown = 0, English, German, GermanExtendedPostReform, French, Italian, Spanish }

    public class SpellOptions
    {
        public LanguageType LanguageParser { get; set; }
    }

    public class SpellCheckerSettings
    {
        public SpellCheckerSettings() { }
        public SpellCheckerSettings(bool spellCheck) { this.spellCheck = spellCheck; }
        internal readonly bool spellCheck;
    }

    /// <summary>Plain stand-in for the spell checker: it keeps its settings and finds no errors.</summary>
    public class UltraSpellChecker : Component, ISupportInitialize
    {
        private readonly Dictionary<Control, SpellCheckerSettings> settings = new Dictionary<Control, SpellCheckerSettings>();
        public UltraSpellChecker() { SpellOptions = new SpellOptions(); }
        public UltraSpellChecker(IContainer container) : this() { if (container != null) container.Add(this); }
        public Control ContainingControl { get; set; }
        public string Dictionary { get; set; }
        public string UserDictionary { get; set; }
        public SpellCheckingMode Mode { get; set; }
        public SpellOptions SpellOptions { get; private set; }
        public void SetSpellCheckerSettings(Control control, SpellCheckerSettings value) { if (control != null) settings[control] = value; }
        /// <summary>Checks the control's text; the stand-in has no dictionary, so nothing is found and nothing is shown.</summary>
        public void ShowSpellCheckDialog(Control control) { }
        public void ShowSpellCheckDialog() { }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The spell checker's texts that a program may replace.</summary>
    public static class Resources
    {
        private static readonly Infragistics.Shared.ResourceCustomizer customizer = new Infragistics.Shared.ResourceCustomizer();
        public static Infragistics.Shared.ResourceCustomizer Customizer { get { return customizer; } }
    }
}

namespace Infragistics.Shared
{
    /// <summary>Holds texts that replace the library's own texts, by resource name.</summary>
    public class ResourceCustomizer
    {
        private readonly Dictionary<string, string> strings = new Dictionary<string, string>(StringComparer.Ordinal);
        public ResourceCustomizer() { }
        public void SetCustomizedString(string name, string value) { strings[name] = value; }
    }
}

namespace Infragistics.Win.AppStyling.Runtime
{
    /// <summary>Plain stand-in for the application style runtime: it loads no style.</summary>
    public class AppStylistRuntime : Component, ISupportInitialize
    {
        public AppStylistRuntime() { }
        public AppStylistRuntime(IContainer container) { if (container != null) container.Add(this); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
