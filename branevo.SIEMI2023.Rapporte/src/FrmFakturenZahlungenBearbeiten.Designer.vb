<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenZahlungenBearbeiten
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenZahlungenBearbeiten))
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblWaehrung = New System.Windows.Forms.Label()
        Me.LblAnzahl = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblWaehrung1 = New System.Windows.Forms.Label()
        Me.LblWaehrung2 = New System.Windows.Forms.Label()
        Me.CbAbzuege = New System.Windows.Forms.CheckBox()
        Me.CbGutschrift = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblWaehrung3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CbAuszahlung = New System.Windows.Forms.CheckBox()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern = New Infragistics.Win.Misc.UltraButton()
        Me.DtpFakDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UneFakNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtBezeichnung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UneAnzahlFW = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CmbWaehrung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBanken = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UneMWST1 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneMWST2 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneMWST3 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblProjekt = New System.Windows.Forms.Label()
        Me.TxtKommentar = New System.Windows.Forms.RichTextBox()
        Me.CbGutschriftKunde = New System.Windows.Forms.CheckBox()
        Me.UneMWST6 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LblWaehrung6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.UneMWST7 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LblWaehrung7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.UneMWST9 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LblWaehrung9 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        CType(Me.DtpFakDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMWST1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMWST2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMWST3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.UneMWST6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMWST7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMWST9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Label8
        Me.Label8.Location = New System.Drawing.Point(8, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 268
        Me.Label8.Text = "Bezeichnung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label7
        Me.Label7.Location = New System.Drawing.Point(8, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 267
        Me.Label7.Text = "Zahlungsdatum"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label6
        Me.Label6.Location = New System.Drawing.Point(8, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 20)
        Me.Label6.TabIndex = 266
        Me.Label6.Text = "Faktura-Nr."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblWaehrung
        Me.LblWaehrung.Location = New System.Drawing.Point(229, 145)
        Me.LblWaehrung.Name = "LblWaehrung"
        Me.LblWaehrung.Size = New System.Drawing.Size(72, 20)
        Me.LblWaehrung.TabIndex = 271
        Me.LblWaehrung.Text = "Fr."
        Me.LblWaehrung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblAnzahl
        Me.LblAnzahl.Location = New System.Drawing.Point(8, 145)
        Me.LblAnzahl.Name = "LblAnzahl"
        Me.LblAnzahl.Size = New System.Drawing.Size(88, 20)
        Me.LblAnzahl.TabIndex = 270
        Me.LblAnzahl.Text = "Betrag"
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label1
        Me.Label1.Location = New System.Drawing.Point(8, 195)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.TabIndex = 272
        Me.Label1.Text = "Geldkonto"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label2
        Me.Label2.Location = New System.Drawing.Point(8, 294)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.TabIndex = 273
        Me.Label2.Text = "MWST red. Satz"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label3
        Me.Label3.Location = New System.Drawing.Point(8, 318)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 274
        Me.Label3.Text = "MWST norm. Satz"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblWaehrung1
        Me.LblWaehrung1.Location = New System.Drawing.Point(232, 294)
        Me.LblWaehrung1.Name = "LblWaehrung1"
        Me.LblWaehrung1.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung1.TabIndex = 277
        Me.LblWaehrung1.Text = "Fr."
        Me.LblWaehrung1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblWaehrung2
        Me.LblWaehrung2.Location = New System.Drawing.Point(232, 318)
        Me.LblWaehrung2.Name = "LblWaehrung2"
        Me.LblWaehrung2.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung2.TabIndex = 278
        Me.LblWaehrung2.Text = "Fr."
        Me.LblWaehrung2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CbAbzuege
        Me.CbAbzuege.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAbzuege.Location = New System.Drawing.Point(232, 71)
        Me.CbAbzuege.Name = "CbAbzuege"
        Me.CbAbzuege.Size = New System.Drawing.Size(135, 24)
        Me.CbAbzuege.TabIndex = 13
        Me.CbAbzuege.Text = "Abzüge (z.B. Skonti)"
        'CbGutschrift
        Me.CbGutschrift.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbGutschrift.Location = New System.Drawing.Point(376, 71)
        Me.CbGutschrift.Name = "CbGutschrift"
        Me.CbGutschrift.Size = New System.Drawing.Size(165, 24)
        Me.CbGutschrift.TabIndex = 14
        Me.CbGutschrift.Text = "Gutschriften (Einnahmen)"
        'Label4
        Me.Label4.Location = New System.Drawing.Point(8, 343)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 20)
        Me.Label4.TabIndex = 280
        Me.Label4.Text = "Betrag Export"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblWaehrung3
        Me.LblWaehrung3.Location = New System.Drawing.Point(232, 343)
        Me.LblWaehrung3.Name = "LblWaehrung3"
        Me.LblWaehrung3.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung3.TabIndex = 282
        Me.LblWaehrung3.Text = "Fr."
        Me.LblWaehrung3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label5
        Me.Label5.Location = New System.Drawing.Point(8, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.TabIndex = 284
        Me.Label5.Text = "Kommentar"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label9
        Me.Label9.Location = New System.Drawing.Point(8, 170)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 20)
        Me.Label9.TabIndex = 285
        Me.Label9.Text = "Betrag FW"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CbAuszahlung
        Me.CbAuszahlung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAuszahlung.Location = New System.Drawing.Point(558, 71)
        Me.CbAuszahlung.Name = "CbAuszahlung"
        Me.CbAuszahlung.Size = New System.Drawing.Size(208, 24)
        Me.CbAuszahlung.TabIndex = 15
        Me.CbAuszahlung.Text = "Auszahlungen (Rückzahlungen)"
        'BtnQuit
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(209, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 21
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        'BtnSpeichern
        Me.BtnSpeichern.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnSpeichern.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnSpeichern.Location = New System.Drawing.Point(128, 11)
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Size = New System.Drawing.Size(75, 23)
        Me.BtnSpeichern.TabIndex = 20
        Me.BtnSpeichern.Text = "&Speichern"
        Me.BtnSpeichern.UseAppStyling = False
        Me.BtnSpeichern.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        'DtpFakDat
        Me.DtpFakDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.DtpFakDat.Appearance = Appearance1
        Me.DtpFakDat.Location = New System.Drawing.Point(128, 74)
        Me.DtpFakDat.Name = "DtpFakDat"
        Me.DtpFakDat.PromptChar = " "c
        Me.DtpFakDat.Size = New System.Drawing.Size(90, 19)
        Me.DtpFakDat.TabIndex = 0
        Me.DtpFakDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        'UneFakNr
        Appearance2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneFakNr.Appearance = Appearance2
        Me.UneFakNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNr.Enabled = False
        Me.UneFakNr.Location = New System.Drawing.Point(128, 50)
        Me.UneFakNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNr.Name = "UneFakNr"
        Me.UneFakNr.NullText = "0"
        Me.UneFakNr.PromptChar = " "c
        Me.UneFakNr.Size = New System.Drawing.Size(90, 19)
        Me.UneFakNr.TabIndex = 100
        Me.UneFakNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        'TxtBezeichnung
        Appearance3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtBezeichnung.Appearance = Appearance3
        Me.TxtBezeichnung.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtBezeichnung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBezeichnung.Location = New System.Drawing.Point(128, 121)
        Me.TxtBezeichnung.MaxLength = 200
        Me.TxtBezeichnung.Name = "TxtBezeichnung"
        Me.TxtBezeichnung.Size = New System.Drawing.Size(572, 19)
        Me.TxtBezeichnung.TabIndex = 1
        'UneAnzahlFW
        Appearance4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneAnzahlFW.Appearance = Appearance4
        Me.UneAnzahlFW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahlFW.Location = New System.Drawing.Point(128, 171)
        Me.UneAnzahlFW.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahlFW.Name = "UneAnzahlFW"
        Me.UneAnzahlFW.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahlFW.PromptChar = " "c
        Me.UneAnzahlFW.Size = New System.Drawing.Size(90, 19)
        Me.UneAnzahlFW.TabIndex = 50
        Me.UneAnzahlFW.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'UneAnzahl
        Appearance5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneAnzahl.Appearance = Appearance5
        Me.UneAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahl.Location = New System.Drawing.Point(128, 146)
        Me.UneAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.NullText = "0"
        Me.UneAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahl.PromptChar = " "c
        Me.UneAnzahl.Size = New System.Drawing.Size(90, 19)
        Me.UneAnzahl.TabIndex = 2
        Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'CmbWaehrung
        Appearance6.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbWaehrung.Appearance = Appearance6
        Me.CmbWaehrung.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbWaehrung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbWaehrung.LimitToList = True
        Me.CmbWaehrung.Location = New System.Drawing.Point(232, 171)
        Me.CmbWaehrung.MaxLength = 10
        Me.CmbWaehrung.Name = "CmbWaehrung"
        Me.CmbWaehrung.Size = New System.Drawing.Size(73, 19)
        Me.CmbWaehrung.TabIndex = 51
        'CmbBanken
        Appearance7.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBanken.Appearance = Appearance7
        Me.CmbBanken.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBanken.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBanken.HasMRUList = True
        Me.CmbBanken.LimitToList = True
        Me.CmbBanken.Location = New System.Drawing.Point(128, 196)
        Me.CmbBanken.MaxLength = 200
        Me.CmbBanken.Name = "CmbBanken"
        Me.CmbBanken.Nullable = False
        Me.CmbBanken.Size = New System.Drawing.Size(572, 19)
        Me.CmbBanken.TabIndex = 5
        Me.CmbBanken.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        'UneMWST1
        Appearance8.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST1.Appearance = Appearance8
        Me.UneMWST1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST1.Enabled = False
        Me.UneMWST1.Location = New System.Drawing.Point(128, 295)
        Me.UneMWST1.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST1.Name = "UneMWST1"
        Me.UneMWST1.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST1.PromptChar = " "c
        Me.UneMWST1.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST1.TabIndex = 7
        Me.UneMWST1.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'UneMWST2
        Appearance9.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST2.Appearance = Appearance9
        Me.UneMWST2.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST2.Enabled = False
        Me.UneMWST2.Location = New System.Drawing.Point(128, 319)
        Me.UneMWST2.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST2.Name = "UneMWST2"
        Me.UneMWST2.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST2.PromptChar = " "c
        Me.UneMWST2.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST2.TabIndex = 8
        Me.UneMWST2.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'UneMWST3
        Appearance10.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST3.Appearance = Appearance10
        Me.UneMWST3.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST3.Enabled = False
        Me.UneMWST3.Location = New System.Drawing.Point(128, 344)
        Me.UneMWST3.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST3.Name = "UneMWST3"
        Me.UneMWST3.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST3.PromptChar = " "c
        Me.UneMWST3.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST3.TabIndex = 9
        Me.UneMWST3.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'StatusStrip1
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 497)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(766, 22)
        Me.StatusStrip1.TabIndex = 286
        Me.StatusStrip1.Text = "StatusStrip1"
        'ToolStripStatusLabel1
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 21)
        'ToolStripStatusLabel2
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 21)
        'ToolStripStatusLabel3
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 21)
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(311, 174)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(149, 13)
        Me.Label10.TabIndex = 287
        Me.Label10.Text = "Informativ, keine Umrechnung"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblProjekt
        Me.LblProjekt.Location = New System.Drawing.Point(229, 49)
        Me.LblProjekt.Name = "LblProjekt"
        Me.LblProjekt.Size = New System.Drawing.Size(440, 20)
        Me.LblProjekt.TabIndex = 288
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'TxtKommentar
        Me.TxtKommentar.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtKommentar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKommentar.Location = New System.Drawing.Point(128, 221)
        Me.TxtKommentar.Name = "TxtKommentar"
        Me.TxtKommentar.Size = New System.Drawing.Size(572, 70)
        Me.TxtKommentar.TabIndex = 6
        Me.TxtKommentar.Text = ""
        'CbGutschriftKunde
        Me.CbGutschriftKunde.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbGutschriftKunde.Location = New System.Drawing.Point(232, 91)
        Me.CbGutschriftKunde.Name = "CbGutschriftKunde"
        Me.CbGutschriftKunde.Size = New System.Drawing.Size(309, 24)
        Me.CbGutschriftKunde.TabIndex = 16
        Me.CbGutschriftKunde.Text = "Gutschrift an Kunde bezahlt (Rechnung negativ)"
        'UneMWST6
        Appearance11.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST6.Appearance = Appearance11
        Me.UneMWST6.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST6.Enabled = False
        Me.UneMWST6.Location = New System.Drawing.Point(128, 369)
        Me.UneMWST6.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST6.Name = "UneMWST6"
        Me.UneMWST6.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST6.PromptChar = " "c
        Me.UneMWST6.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST6.TabIndex = 10
        Me.UneMWST6.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'LblWaehrung6
        Me.LblWaehrung6.Location = New System.Drawing.Point(232, 368)
        Me.LblWaehrung6.Name = "LblWaehrung6"
        Me.LblWaehrung6.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung6.TabIndex = 291
        Me.LblWaehrung6.Text = "Fr."
        Me.LblWaehrung6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label12
        Me.Label12.Location = New System.Drawing.Point(8, 368)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 20)
        Me.Label12.TabIndex = 290
        Me.Label12.Text = "MWST Code 6"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'UneMWST7
        Appearance12.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST7.Appearance = Appearance12
        Me.UneMWST7.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST7.Enabled = False
        Me.UneMWST7.Location = New System.Drawing.Point(128, 394)
        Me.UneMWST7.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST7.Name = "UneMWST7"
        Me.UneMWST7.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST7.PromptChar = " "c
        Me.UneMWST7.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST7.TabIndex = 11
        Me.UneMWST7.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'LblWaehrung7
        Me.LblWaehrung7.Location = New System.Drawing.Point(232, 393)
        Me.LblWaehrung7.Name = "LblWaehrung7"
        Me.LblWaehrung7.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung7.TabIndex = 294
        Me.LblWaehrung7.Text = "Fr."
        Me.LblWaehrung7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label14
        Me.Label14.Location = New System.Drawing.Point(8, 393)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 20)
        Me.Label14.TabIndex = 293
        Me.Label14.Text = "MWST Code 7"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'UneMWST9
        Appearance13.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMWST9.Appearance = Appearance13
        Me.UneMWST9.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMWST9.Enabled = False
        Me.UneMWST9.Location = New System.Drawing.Point(128, 419)
        Me.UneMWST9.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneMWST9.Name = "UneMWST9"
        Me.UneMWST9.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneMWST9.PromptChar = " "c
        Me.UneMWST9.Size = New System.Drawing.Size(90, 19)
        Me.UneMWST9.TabIndex = 12
        Me.UneMWST9.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        'LblWaehrung9
        Me.LblWaehrung9.Location = New System.Drawing.Point(232, 418)
        Me.LblWaehrung9.Name = "LblWaehrung9"
        Me.LblWaehrung9.Size = New System.Drawing.Size(48, 20)
        Me.LblWaehrung9.TabIndex = 297
        Me.LblWaehrung9.Text = "Fr."
        Me.LblWaehrung9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label16
        Me.Label16.Location = New System.Drawing.Point(8, 418)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 20)
        Me.Label16.TabIndex = 296
        Me.Label16.Text = "MWST Code 9"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'FrmFakturenZahlungenBearbeiten
        Me.AcceptButton = Me.BtnSpeichern
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(766, 519)
        Me.Controls.Add(Me.UneMWST9)
        Me.Controls.Add(Me.LblWaehrung9)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.UneMWST7)
        Me.Controls.Add(Me.LblWaehrung7)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.UneMWST6)
        Me.Controls.Add(Me.LblWaehrung6)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CbGutschriftKunde)
        Me.Controls.Add(Me.TxtKommentar)
        Me.Controls.Add(Me.LblProjekt)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.UneMWST3)
        Me.Controls.Add(Me.UneMWST2)
        Me.Controls.Add(Me.UneMWST1)
        Me.Controls.Add(Me.CmbBanken)
        Me.Controls.Add(Me.UneAnzahlFW)
        Me.Controls.Add(Me.UneAnzahl)
        Me.Controls.Add(Me.CmbWaehrung)
        Me.Controls.Add(Me.TxtBezeichnung)
        Me.Controls.Add(Me.DtpFakDat)
        Me.Controls.Add(Me.UneFakNr)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSpeichern)
        Me.Controls.Add(Me.CbAuszahlung)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblWaehrung3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CbGutschrift)
        Me.Controls.Add(Me.CbAbzuege)
        Me.Controls.Add(Me.LblWaehrung2)
        Me.Controls.Add(Me.LblWaehrung1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblWaehrung)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFakturenZahlungenBearbeiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fakturen - Zahlungen bearbeiten"
        CType(Me.DtpFakDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMWST1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMWST2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMWST3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.UneMWST6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMWST7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMWST9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung As System.Windows.Forms.Label
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung1 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung2 As System.Windows.Forms.Label
    Friend WithEvents CbAbzuege As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CbGutschrift As System.Windows.Forms.CheckBox
    Friend WithEvents CbAuszahlung As System.Windows.Forms.CheckBox
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSpeichern As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DtpFakDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UneFakNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents TxtBezeichnung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UneAnzahlFW As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CmbWaehrung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBanken As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneMWST1 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMWST2 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMWST3 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMWST6 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMWST7 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMWST9 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung7 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung6 As System.Windows.Forms.Label
    Friend WithEvents LblWaehrung9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents TxtKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents CbGutschriftKunde As System.Windows.Forms.CheckBox
End Class
