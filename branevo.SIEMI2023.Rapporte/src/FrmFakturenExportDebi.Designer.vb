<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportDebi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents LblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblSesamMandant As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents KnopfSesamFibu As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents KnopfVerz As System.Windows.Forms.Button
    Friend WithEvents CBSaldosatz As System.Windows.Forms.CheckBox
    Friend WithEvents KnopfZahlBed As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZahlBed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents KnopfPK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents KnopfKonti As Infragistics.Win.Misc.UltraButton
    Friend WithEvents KnopfPK1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtPW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CbNullTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label8 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportDebi))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblSesamMandant = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.KnopfSesamFibu = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.KnopfVerz = New System.Windows.Forms.Button()
        Me.CBSaldosatz = New System.Windows.Forms.CheckBox()
        Me.KnopfZahlBed = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZahlBed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.KnopfPK = New Infragistics.Win.Misc.UltraButton()
        Me.KnopfKonti = New Infragistics.Win.Misc.UltraButton()
        Me.KnopfPK1 = New Infragistics.Win.Misc.UltraButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtPW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CbNullTransfer = New System.Windows.Forms.CheckBox()
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(248, 68)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(341, 20)
        Me.LblBisProjekt.TabIndex = 179
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(248, 45)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(341, 20)
        Me.LblVonProjekt.TabIndex = 178
        Me.LblVonProjekt.Text = "Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 177
        Me.Label4.Text = "bis Faktura"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 176
        Me.Label3.Text = "von Faktura"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 244)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 20)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Infoniqa ONE 50 Mandant"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSesamMandant
        '
        Me.LblSesamMandant.Location = New System.Drawing.Point(173, 244)
        Me.LblSesamMandant.Name = "LblSesamMandant"
        Me.LblSesamMandant.Size = New System.Drawing.Size(559, 20)
        Me.LblSesamMandant.TabIndex = 10
        Me.LblSesamMandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSesamMandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 271)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 183
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(142, 273)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(627, 198)
        Me.RichTextBox1.TabIndex = 11
        Me.RichTextBox1.Text = ""
        '
        'KnopfSesamFibu
        '
        Me.KnopfSesamFibu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfSesamFibu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfSesamFibu.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfSesamFibu.Image = CType(resources.GetObject("KnopfSesamFibu.Image"), System.Drawing.Image)
        Me.KnopfSesamFibu.Location = New System.Drawing.Point(231, 120)
        Me.KnopfSesamFibu.Name = "KnopfSesamFibu"
        Me.KnopfSesamFibu.Size = New System.Drawing.Size(25, 25)
        Me.KnopfSesamFibu.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.KnopfSesamFibu, "Fibukonto wählen")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 123)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.TabIndex = 190
        Me.Label10.Text = "Fibukonto Debitoren"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(262, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(264, 20)
        Me.Label5.TabIndex = 191
        Me.Label5.Text = "(für neue Projekte)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnopfVerz
        '
        Me.KnopfVerz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfVerz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfVerz.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfVerz.Image = CType(resources.GetObject("KnopfVerz.Image"), System.Drawing.Image)
        Me.KnopfVerz.Location = New System.Drawing.Point(141, 242)
        Me.KnopfVerz.Name = "KnopfVerz"
        Me.KnopfVerz.Size = New System.Drawing.Size(25, 25)
        Me.KnopfVerz.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.KnopfVerz, "Infoniqa ONE 50 Mandant wählen")
        '
        'CBSaldosatz
        '
        Me.CBSaldosatz.AutoSize = True
        Me.CBSaldosatz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBSaldosatz.Location = New System.Drawing.Point(142, 150)
        Me.CBSaldosatz.Name = "CBSaldosatz"
        Me.CBSaldosatz.Size = New System.Drawing.Size(126, 17)
        Me.CBSaldosatz.TabIndex = 4
        Me.CBSaldosatz.Text = "Saldosatzabrechnung"
        '
        'KnopfZahlBed
        '
        Me.KnopfZahlBed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfZahlBed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfZahlBed.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfZahlBed.Image = CType(resources.GetObject("KnopfZahlBed.Image"), System.Drawing.Image)
        Me.KnopfZahlBed.Location = New System.Drawing.Point(230, 193)
        Me.KnopfZahlBed.Name = "KnopfZahlBed"
        Me.KnopfZahlBed.Size = New System.Drawing.Size(25, 25)
        Me.KnopfZahlBed.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.KnopfZahlBed, "Zahlungsbedingungen prüfen")
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 194
        Me.Label6.Text = "Zahlungsbedingungen"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(223, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 13
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(142, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 12
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbVonFakNr
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.Appearance = Appearance1
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(142, 46)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisFakNr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.Appearance = Appearance2
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(142, 70)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtFibuKontoDebi
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.Appearance = Appearance3
        Me.TxtFibuKontoDebi.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDebi.Location = New System.Drawing.Point(142, 123)
        Me.TxtFibuKontoDebi.MaxLength = 11
        Me.TxtFibuKontoDebi.Name = "TxtFibuKontoDebi"
        Me.TxtFibuKontoDebi.Size = New System.Drawing.Size(80, 19)
        Me.TxtFibuKontoDebi.TabIndex = 2
        '
        'TxtZahlBed
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZahlBed.Appearance = Appearance4
        Me.TxtZahlBed.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZahlBed.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtZahlBed.Location = New System.Drawing.Point(142, 196)
        Me.TxtZahlBed.MaxLength = 5
        Me.TxtZahlBed.Name = "TxtZahlBed"
        Me.TxtZahlBed.Size = New System.Drawing.Size(80, 19)
        Me.TxtZahlBed.TabIndex = 6
        '
        'KnopfPK
        '
        Me.KnopfPK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfPK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.KnopfPK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfPK.Location = New System.Drawing.Point(650, 8)
        Me.KnopfPK.Name = "KnopfPK"
        Me.KnopfPK.Size = New System.Drawing.Size(119, 23)
        Me.KnopfPK.TabIndex = 100
        Me.KnopfPK.Text = "alle &PK abgleichen"
        Me.KnopfPK.UseAppStyling = False
        Me.KnopfPK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.KnopfPK.Visible = False
        '
        'KnopfKonti
        '
        Me.KnopfKonti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfKonti.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.KnopfKonti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfKonti.Location = New System.Drawing.Point(650, 37)
        Me.KnopfKonti.Name = "KnopfKonti"
        Me.KnopfKonti.Size = New System.Drawing.Size(119, 23)
        Me.KnopfKonti.TabIndex = 101
        Me.KnopfKonti.Text = "&Konti testen"
        Me.KnopfKonti.UseAppStyling = False
        Me.KnopfKonti.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.KnopfKonti.Visible = False
        '
        'KnopfPK1
        '
        Me.KnopfPK1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfPK1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.KnopfPK1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfPK1.Location = New System.Drawing.Point(650, 66)
        Me.KnopfPK1.Name = "KnopfPK1"
        Me.KnopfPK1.Size = New System.Drawing.Size(119, 23)
        Me.KnopfPK1.TabIndex = 102
        Me.KnopfPK1.Text = "&Einzel-PK erstellen"
        Me.KnopfPK1.UseAppStyling = False
        Me.KnopfPK1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.KnopfPK1.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 221)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 20)
        Me.Label7.TabIndex = 198
        Me.Label7.Text = "Passwort"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPW
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.Appearance = Appearance5
        Me.TxtPW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPW.Location = New System.Drawing.Point(142, 221)
        Me.TxtPW.MaxLength = 25
        Me.TxtPW.Name = "TxtPW"
        Me.TxtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPW.Size = New System.Drawing.Size(80, 19)
        Me.TxtPW.TabIndex = 8
        '
        'CbNullTransfer
        '
        Me.CbNullTransfer.AutoSize = True
        Me.CbNullTransfer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNullTransfer.Location = New System.Drawing.Point(142, 173)
        Me.CbNullTransfer.Name = "CbNullTransfer"
        Me.CbNullTransfer.Size = New System.Drawing.Size(332, 17)
        Me.CbNullTransfer.TabIndex = 5
        Me.CbNullTransfer.Text = "Fakturen mit Saldo 0 auch übertragen =>> in Sage nicht möglich!!"
        Me.CbNullTransfer.Visible = False
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(142, 92)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 199
        Me.ToolTip1.SetToolTip(Me.BtnAuswahl, "Fakturen für Übergabe wählen")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 200
        Me.Label8.Text = "oder Auswahl Fakturen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmFakturenExportDebi
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(781, 481)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.CbNullTransfer)
        Me.Controls.Add(Me.TxtPW)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.KnopfPK1)
        Me.Controls.Add(Me.KnopfKonti)
        Me.Controls.Add(Me.KnopfPK)
        Me.Controls.Add(Me.TxtZahlBed)
        Me.Controls.Add(Me.TxtFibuKontoDebi)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.KnopfZahlBed)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CBSaldosatz)
        Me.Controls.Add(Me.KnopfVerz)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.KnopfSesamFibu)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblSesamMandant)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblBisProjekt)
        Me.Controls.Add(Me.LblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(760, 520)
        Me.Name = "FrmFakturenExportDebi"
        Me.Text = "Infoniqa ONE 50 Debitoren Schnittstelle"
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
