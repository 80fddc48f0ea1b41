<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusRapArbU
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

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents RbFakturierte As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffene As System.Windows.Forms.RadioButton
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RbSollzeit As System.Windows.Forms.RadioButton
    Friend WithEvents CmbGJahr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblGJahr As System.Windows.Forms.Label
    Friend WithEvents RbMonat As System.Windows.Forms.RadioButton
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusRapArbU))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbMonat = New System.Windows.Forms.RadioButton
        Me.RbSollzeit = New System.Windows.Forms.RadioButton
        Me.RbAufgaben = New System.Windows.Forms.RadioButton
        Me.RbFakturierte = New System.Windows.Forms.RadioButton
        Me.RbOffene = New System.Windows.Forms.RadioButton
        Me.RbAlle = New System.Windows.Forms.RadioButton
        Me.RbBudget = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblKurzz = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.CbDirekt = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.CmbGJahr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.LblGJahr = New System.Windows.Forms.Label
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbGJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbMonat)
        Me.GroupBox2.Controls.Add(Me.RbSollzeit)
        Me.GroupBox2.Controls.Add(Me.RbAufgaben)
        Me.GroupBox2.Controls.Add(Me.RbFakturierte)
        Me.GroupBox2.Controls.Add(Me.RbOffene)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbBudget)
        Me.GroupBox2.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 174)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Leistungen"
        '
        'RbMonat
        '
        Me.RbMonat.AutoSize = True
        Me.RbMonat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMonat.Location = New System.Drawing.Point(16, 141)
        Me.RbMonat.Name = "RbMonat"
        Me.RbMonat.Size = New System.Drawing.Size(102, 17)
        Me.RbMonat.TabIndex = 6
        Me.RbMonat.Text = "Monatsübersicht"
        '
        'RbSollzeit
        '
        Me.RbSollzeit.AutoSize = True
        Me.RbSollzeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSollzeit.Location = New System.Drawing.Point(16, 121)
        Me.RbSollzeit.Name = "RbSollzeit"
        Me.RbSollzeit.Size = New System.Drawing.Size(112, 17)
        Me.RbSollzeit.TabIndex = 5
        Me.RbSollzeit.Text = "Sollzeitenvergleich"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.AutoSize = True
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(16, 81)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(70, 17)
        Me.RbAufgaben.TabIndex = 3
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbFakturierte
        '
        Me.RbFakturierte.AutoSize = True
        Me.RbFakturierte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbFakturierte.Location = New System.Drawing.Point(16, 61)
        Me.RbFakturierte.Name = "RbFakturierte"
        Me.RbFakturierte.Size = New System.Drawing.Size(173, 17)
        Me.RbFakturierte.TabIndex = 2
        Me.RbFakturierte.Text = "fakturierte Leistungen Rapporte"
        '
        'RbOffene
        '
        Me.RbOffene.AutoSize = True
        Me.RbOffene.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOffene.Location = New System.Drawing.Point(16, 41)
        Me.RbOffene.Name = "RbOffene"
        Me.RbOffene.Size = New System.Drawing.Size(156, 17)
        Me.RbOffene.TabIndex = 1
        Me.RbOffene.Text = "offene Leistungen Rapporte"
        '
        'RbAlle
        '
        Me.RbAlle.AutoSize = True
        Me.RbAlle.Checked = True
        Me.RbAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlle.Location = New System.Drawing.Point(16, 21)
        Me.RbAlle.Name = "RbAlle"
        Me.RbAlle.Size = New System.Drawing.Size(142, 17)
        Me.RbAlle.TabIndex = 0
        Me.RbAlle.TabStop = True
        Me.RbAlle.Text = "alle Leistungen Rapporte"
        '
        'RbBudget
        '
        Me.RbBudget.AutoSize = True
        Me.RbBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBudget.Location = New System.Drawing.Point(16, 101)
        Me.RbBudget.Name = "RbBudget"
        Me.RbBudget.Size = New System.Drawing.Size(58, 17)
        Me.RbBudget.TabIndex = 4
        Me.RbBudget.Text = "Budget"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 259)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 198
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 234)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 197
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(227, 284)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 200
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 284)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 20)
        Me.Label14.TabIndex = 199
        Me.Label14.Text = "Zeitbereich"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 309)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 20)
        Me.Label8.TabIndex = 204
        Me.Label8.Text = "Abteilung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 410)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 7
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 384)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 207
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboInstalledPrinters
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance1
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 385)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(400, 19)
        Me.ComboInstalledPrinters.TabIndex = 6
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 10
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbAbteilung
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance2
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 310)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 4
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance3
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(112, 235)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 0
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance4
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(112, 260)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 1
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance5
        Me.DtpBisDat.Location = New System.Drawing.Point(257, 285)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 3
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance6
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 285)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(96, 19)
        Me.DtpVonDat.TabIndex = 2
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbGJahr
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbGJahr.Appearance = Appearance7
        Me.CmbGJahr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.CmbGJahr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbGJahr.HasMRUList = True
        Me.CmbGJahr.LimitToList = True
        Me.CmbGJahr.Location = New System.Drawing.Point(112, 335)
        Me.CmbGJahr.MaxLength = 50
        Me.CmbGJahr.Name = "CmbGJahr"
        Me.CmbGJahr.Nullable = False
        Me.CmbGJahr.Size = New System.Drawing.Size(96, 19)
        Me.CmbGJahr.TabIndex = 5
        Me.CmbGJahr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblGJahr
        '
        Me.LblGJahr.Location = New System.Drawing.Point(8, 334)
        Me.LblGJahr.Name = "LblGJahr"
        Me.LblGJahr.Size = New System.Drawing.Size(96, 20)
        Me.LblGJahr.TabIndex = 224
        Me.LblGJahr.Text = "Geschäftsjahr"
        Me.LblGJahr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbExport
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance8
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 360)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 271
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 359)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.TabIndex = 272
        Me.Label3.Text = "Export Format"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusRapArbU
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(560, 447)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbGJahr)
        Me.Controls.Add(Me.LblGJahr)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label14)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusRapArbU"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Rapporte - Arbeitszeitkontrolle Übersicht"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbGJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
