Partial Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusFakDetOffeneLeistungen))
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
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.CbStern = New System.Windows.Forms.CheckBox()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblbPro = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.CbID = New System.Windows.Forms.CheckBox()
        Me.CbMitOff = New System.Windows.Forms.CheckBox()
        Me.CbProMit = New System.Windows.Forms.CheckBox()
        Me.CbProLst = New System.Windows.Forms.CheckBox()
        Me.CbRekapMit = New System.Windows.Forms.CheckBox()
        Me.CbMitFr = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbDetPro = New System.Windows.Forms.RadioButton()
        Me.RbProforma = New System.Windows.Forms.RadioButton()
        Me.RbDetail = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CbRekapMitStd = New System.Windows.Forms.CheckBox()
        Me.CbDetailQuer = New System.Windows.Forms.CheckBox()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblExportFormat = New System.Windows.Forms.Label()
        Me.CbMitBemIntern = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 311)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 229
        Me.Label8.Text = "Abteilung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(372, 437)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe hinzufügen")
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(112, 437)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen.TabIndex = 10
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(112, 336)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbProjektGruppen.TabIndex = 8
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(372, 336)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe hinzufügen")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 437)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(98, 20)
        Me.Label13.TabIndex = 226
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 336)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(98, 20)
        Me.LblProGru.TabIndex = 225
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbStern
        '
        Me.CbStern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbStern.Location = New System.Drawing.Point(558, 99)
        Me.CbStern.Name = "CbStern"
        Me.CbStern.Size = New System.Drawing.Size(144, 24)
        Me.CbStern.TabIndex = 24
        Me.CbStern.Text = "nur markierte Daten"
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(493, 236)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(99, 20)
        Me.LblBisProNr.TabIndex = 222
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(493, 212)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(99, 20)
        Me.LblVonProNr.TabIndex = 221
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblbPro
        '
        Me.LblbPro.Location = New System.Drawing.Point(8, 236)
        Me.LblbPro.Name = "LblbPro"
        Me.LblbPro.Size = New System.Drawing.Size(104, 20)
        Me.LblbPro.TabIndex = 220
        Me.LblbPro.Text = "bis Projekt"
        Me.LblbPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 212)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(104, 20)
        Me.LblVonPro.TabIndex = 219
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(222, 261)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 224
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 261)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 20)
        Me.Label14.TabIndex = 223
        Me.Label14.Text = "Zeitbereich"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 286)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(104, 20)
        Me.LblRapZusatz.TabIndex = 231
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbID
        '
        Me.CbID.AutoSize = True
        Me.CbID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbID.Location = New System.Drawing.Point(558, 80)
        Me.CbID.Name = "CbID"
        Me.CbID.Size = New System.Drawing.Size(97, 17)
        Me.CbID.TabIndex = 23
        Me.CbID.Text = "mit Rapporte-ID"
        '
        'CbMitOff
        '
        Me.CbMitOff.AutoSize = True
        Me.CbMitOff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitOff.Location = New System.Drawing.Point(379, 172)
        Me.CbMitOff.Name = "CbMitOff"
        Me.CbMitOff.Size = New System.Drawing.Size(199, 17)
        Me.CbMitOff.TabIndex = 21
        Me.CbMitOff.Text = "mit offenen Fakturen (für Detail mit Fr)"
        '
        'CbProMit
        '
        Me.CbProMit.AutoSize = True
        Me.CbProMit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbProMit.Location = New System.Drawing.Point(379, 126)
        Me.CbProMit.Name = "CbProMit"
        Me.CbProMit.Size = New System.Drawing.Size(90, 17)
        Me.CbProMit.TabIndex = 19
        Me.CbProMit.Text = "pro Mitarbeiter"
        '
        'CbProLst
        '
        Me.CbProLst.AutoSize = True
        Me.CbProLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbProLst.Location = New System.Drawing.Point(379, 149)
        Me.CbProLst.Name = "CbProLst"
        Me.CbProLst.Size = New System.Drawing.Size(110, 17)
        Me.CbProLst.TabIndex = 20
        Me.CbProLst.Text = "pro Leistungscode"
        '
        'CbRekapMit
        '
        Me.CbRekapMit.AutoSize = True
        Me.CbRekapMit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbRekapMit.Location = New System.Drawing.Point(379, 80)
        Me.CbRekapMit.Name = "CbRekapMit"
        Me.CbRekapMit.Size = New System.Drawing.Size(126, 17)
        Me.CbRekapMit.TabIndex = 17
        Me.CbRekapMit.Text = "mit Rekap. Mitarbeiter"
        '
        'CbMitFr
        '
        Me.CbMitFr.AutoSize = True
        Me.CbMitFr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitFr.Location = New System.Drawing.Point(379, 56)
        Me.CbMitFr.Name = "CbMitFr"
        Me.CbMitFr.Size = New System.Drawing.Size(96, 17)
        Me.CbMitFr.TabIndex = 16
        Me.CbMitFr.Text = "mit Betrag in Fr."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbDetPro)
        Me.GroupBox1.Controls.Add(Me.RbProforma)
        Me.GroupBox1.Controls.Add(Me.RbDetail)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(254, 88)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liste"
        '
        'RbDetPro
        '
        Me.RbDetPro.AutoSize = True
        Me.RbDetPro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetPro.Location = New System.Drawing.Point(16, 57)
        Me.RbDetPro.Name = "RbDetPro"
        Me.RbDetPro.Size = New System.Drawing.Size(138, 17)
        Me.RbDetPro.TabIndex = 2
        Me.RbDetPro.Text = "Detail + Proformafaktura"
        '
        'RbProforma
        '
        Me.RbProforma.AutoSize = True
        Me.RbProforma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbProforma.Location = New System.Drawing.Point(16, 37)
        Me.RbProforma.Name = "RbProforma"
        Me.RbProforma.Size = New System.Drawing.Size(99, 17)
        Me.RbProforma.TabIndex = 1
        Me.RbProforma.Text = "Proformafaktura"
        '
        'RbDetail
        '
        Me.RbDetail.AutoSize = True
        Me.RbDetail.Checked = True
        Me.RbDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetail.Location = New System.Drawing.Point(16, 16)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(51, 17)
        Me.RbDetail.TabIndex = 0
        Me.RbDetail.TabStop = True
        Me.RbDetail.Text = "Detail"
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 586)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 14
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 560)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 250
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 31
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance1
        Me.DtpBisDat.Location = New System.Drawing.Point(274, 262)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 5
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance2
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 262)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 4
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance3
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 312)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 7
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapZusatz
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.Appearance = Appearance4
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapZusatz.Location = New System.Drawing.Point(112, 287)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(45, 19)
        Me.TxtRapZusatz.TabIndex = 6
        '
        'ComboInstalledPrinters
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance5
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 561)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(370, 19)
        Me.ComboInstalledPrinters.TabIndex = 13
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonPro
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance6
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.HasMRUList = True
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(112, 213)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Nullable = False
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 0
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbBisProNr
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance7
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(599, 237)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisProNr.TabIndex = 3
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteId"
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbVonProNr
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance8
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(599, 213)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonProNr.TabIndex = 2
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteId"
        '
        'CmbBisPro
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance9
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.HasMRUList = True
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(112, 237)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Nullable = False
        Me.CmbBisPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisPro.TabIndex = 1
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisPro.ValueMember = "ProjekteId"
        '
        'CbRekapMitStd
        '
        Me.CbRekapMitStd.AutoSize = True
        Me.CbRekapMitStd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbRekapMitStd.Location = New System.Drawing.Point(379, 103)
        Me.CbRekapMitStd.Name = "CbRekapMitStd"
        Me.CbRekapMitStd.Size = New System.Drawing.Size(148, 17)
        Me.CbRekapMitStd.TabIndex = 18
        Me.CbRekapMitStd.Text = "mit Std. Rekap. Mitarbeiter"
        '
        'CbDetailQuer
        '
        Me.CbDetailQuer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDetailQuer.Location = New System.Drawing.Point(558, 122)
        Me.CbDetailQuer.Name = "CbDetailQuer"
        Me.CbDetailQuer.Size = New System.Drawing.Size(141, 24)
        Me.CbDetailQuer.TabIndex = 25
        Me.CbDetailQuer.Text = "Querformat"
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=workstation01.example;packet size=4096;user id=siemi;data source=dbserver01.example;persist security info=False;initial catalog=SIEMI_Mandant"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.InsertCommand = Me.SqlInsertCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = resources.GetString("SqlDeleteCommand1.CommandText")
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = resources.GetString("SqlInsertCommand1.CommandText")
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.DeleteCommand = Me.SqlDeleteCommand2
        Me.SqlDataAdapter2.InsertCommand = Me.SqlInsertCommand2
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
        Me.SqlDataAdapter2.UpdateCommand = Me.SqlUpdateCommand2
        '
        'SqlDeleteCommand2
        '
        Me.SqlDeleteCommand2.CommandText = resources.GetString("SqlDeleteCommand2.CommandText")
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = resources.GetString("SqlInsertCommand2.CommandText")
        Me.SqlInsertCommand2.Connection = Me.SqlConnection1
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'CmbExport
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance10
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 536)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 12
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblExportFormat
        '
        Me.LblExportFormat.Location = New System.Drawing.Point(8, 535)
        Me.LblExportFormat.Name = "LblExportFormat"
        Me.LblExportFormat.Size = New System.Drawing.Size(104, 20)
        Me.LblExportFormat.TabIndex = 252
        Me.LblExportFormat.Text = "Export Format"
        Me.LblExportFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitBemIntern
        '
        Me.CbMitBemIntern.AutoSize = True
        Me.CbMitBemIntern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitBemIntern.Location = New System.Drawing.Point(558, 56)
        Me.CbMitBemIntern.Name = "CbMitBemIntern"
        Me.CbMitBemIntern.Size = New System.Drawing.Size(128, 17)
        Me.CbMitBemIntern.TabIndex = 22
        Me.CbMitBemIntern.Text = "mit Bemerkung (intern)"
        '
        'FrmAusFakDetOffeneLeistungen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(732, 624)
        Me.Controls.Add(Me.CbMitBemIntern)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.LblExportFormat)
        Me.Controls.Add(Me.CbDetailQuer)
        Me.Controls.Add(Me.CbRekapMitStd)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.TxtRapZusatz)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.CbID)
        Me.Controls.Add(Me.CbMitOff)
        Me.Controls.Add(Me.CbProMit)
        Me.Controls.Add(Me.CbProLst)
        Me.Controls.Add(Me.CbRekapMit)
        Me.Controls.Add(Me.CbMitFr)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblRapZusatz)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.CbStern)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblbPro)
        Me.Controls.Add(Me.LblVonPro)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label14)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(730, 630)
        Me.Name = "FrmAusFakDetOffeneLeistungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Fakturen - Detail offene Leistungen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
