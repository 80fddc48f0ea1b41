Partial Class FrmAdmin
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdmin))
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TpEinstellungen = New System.Windows.Forms.TabPage()
        Me.LbSchrift_Groesse = New System.Windows.Forms.Label()
        Me.CB_Schrift_Groesse = New System.Windows.Forms.ComboBox()
        Me.UBFarbenDefaultSW = New Infragistics.Win.Misc.UltraButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TpEinstellungen1 = New System.Windows.Forms.Label()
        Me.UBFarbe0 = New Infragistics.Win.Misc.UltraButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtExportVerzAuswertungen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnExportAuswertungen = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UBFarbenDefault = New Infragistics.Win.Misc.UltraButton()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.UBFarbe4 = New Infragistics.Win.Misc.UltraButton()
        Me.LblMarkierung3 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LblMarkierung2 = New System.Windows.Forms.Label()
        Me.UBFarbe3 = New Infragistics.Win.Misc.UltraButton()
        Me.UBFarbe2 = New Infragistics.Win.Misc.UltraButton()
        Me.LblMarkierung1 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LblHintergrundfarbe = New System.Windows.Forms.Label()
        Me.UBFarbe1 = New Infragistics.Win.Misc.UltraButton()
        Me.CbPW = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtZoom = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CbDicAus = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LbUpd2 = New System.Windows.Forms.Label()
        Me.LbUpd3 = New System.Windows.Forms.Label()
        Me.BtnMUpd = New System.Windows.Forms.Button()
        Me.LbUpd1 = New System.Windows.Forms.Label()
        Me.CbAutoUpdateAus = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSave = New Infragistics.Win.Misc.UltraButton()
        Me.TxtKW = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LbKW = New System.Windows.Forms.Label()
        Me.TxtDPI = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TpRapExport = New System.Windows.Forms.TabPage()
        Me.DtpBisRapDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonRapDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.TxtDateiExport = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtVerzExport = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnRapExport = New System.Windows.Forms.Button()
        Me.BtnClose2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOKRapExport = New Infragistics.Win.Misc.UltraButton()
        Me.TpRapImport = New System.Windows.Forms.TabPage()
        Me.TxtVerzDateiImport = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnSicherungsDatei = New System.Windows.Forms.Button()
        Me.BtnClose3 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOKRapImport = New Infragistics.Win.Misc.UltraButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TpUpdate = New System.Windows.Forms.TabPage()
        Me.btnHausnummern = New Infragistics.Win.Misc.UltraButton()
        Me.UDTmwst2 = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.UDTmwst1 = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.BtnDBMwst = New Infragistics.Win.Misc.UltraButton()
        Me.BtnLstEinlesen = New Infragistics.Win.Misc.UltraButton()
        Me.TxtImportDB = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblImportDB = New System.Windows.Forms.Label()
        Me.BtnDelDef = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDBrefresh = New Infragistics.Win.Misc.UltraButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnMitErstellen = New Infragistics.Win.Misc.UltraButton()
        Me.BtnLeistungen = New Infragistics.Win.Misc.UltraButton()
        Me.BtnProErstellen = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnAdrGru = New Infragistics.Win.Misc.UltraButton()
        Me.BtnImportDatei = New System.Windows.Forms.Button()
        Me.TxtFileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtInfo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnUpdate = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose4 = New Infragistics.Win.Misc.UltraButton()
        Me.TpDiverses = New System.Windows.Forms.TabPage()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TxtDebiKto = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.BtnDebiNr = New Infragistics.Win.Misc.UltraButton()
        Me.DtpDatumAusbuchen = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.BtnREausbuchen = New Infragistics.Win.Misc.UltraButton()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.BtnPKNr = New Infragistics.Win.Misc.UltraButton()
        Me.TxtPKNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtAdrSageId = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.BtnAdrId = New Infragistics.Win.Misc.UltraButton()
        Me.CbZahlungen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbLeistungen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtInfo2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CbnurAdressen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtPW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.KnopfVerz = New System.Windows.Forms.Button()
        Me.LblSage50Mandant = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.BtnSageDebi = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbSetFlag = New System.Windows.Forms.RadioButton()
        Me.RbDelFlag = New System.Windows.Forms.RadioButton()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblBisDatum = New System.Windows.Forms.Label()
        Me.LblVonDatum = New System.Windows.Forms.Label()
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.BtnClose5 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnFlagEinAus = New Infragistics.Win.Misc.UltraButton()
        Me.PanelLohn = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CbStunden = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbStundenloehne = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbSpesen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMonatsloehne = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.BtnFlagEinAusLohn = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbSetFlagLohn = New System.Windows.Forms.RadioButton()
        Me.RbDelFlagLohn = New System.Windows.Forms.RadioButton()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TabControl1.SuspendLayout()
        Me.TpEinstellungen.SuspendLayout()
        CType(Me.TxtExportVerzAuswertungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbPW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDicAus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbAutoUpdateAus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDPI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TpRapExport.SuspendLayout()
        CType(Me.DtpBisRapDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonRapDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDateiExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVerzExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TpRapImport.SuspendLayout()
        CType(Me.TxtVerzDateiImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TpUpdate.SuspendLayout()
        CType(Me.UDTmwst2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDTmwst1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtImportDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TpDiverses.SuspendLayout()
        CType(Me.TxtDebiKto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDatumAusbuchen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPKNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAdrSageId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbZahlungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbLeistungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtInfo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbnurAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLohn.SuspendLayout()
        CType(Me.CbStunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbStundenloehne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbSpesen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbMonatsloehne, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "Pfad Import"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 181
        Me.Label8.Text = "Verzeichnis Export"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(226, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 185
        Me.Label11.Text = "bis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 20)
        Me.Label9.TabIndex = 189
        Me.Label9.Text = "Zeitbereich von"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 20)
        Me.Label10.TabIndex = 264
        Me.Label10.Text = "Dateiname"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TpEinstellungen)
        Me.TabControl1.Controls.Add(Me.TpRapExport)
        Me.TabControl1.Controls.Add(Me.TpRapImport)
        Me.TabControl1.Controls.Add(Me.TpUpdate)
        Me.TabControl1.Controls.Add(Me.TpDiverses)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1260, 734)
        Me.TabControl1.TabIndex = 266
        '
        'TpEinstellungen
        '
        Me.TpEinstellungen.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TpEinstellungen.Controls.Add(Me.LbSchrift_Groesse)
        Me.TpEinstellungen.Controls.Add(Me.CB_Schrift_Groesse)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbenDefaultSW)
        Me.TpEinstellungen.Controls.Add(Me.Label13)
        Me.TpEinstellungen.Controls.Add(Me.TpEinstellungen1)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbe0)
        Me.TpEinstellungen.Controls.Add(Me.Label12)
        Me.TpEinstellungen.Controls.Add(Me.TxtExportVerzAuswertungen)
        Me.TpEinstellungen.Controls.Add(Me.BtnExportAuswertungen)
        Me.TpEinstellungen.Controls.Add(Me.Label3)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbenDefault)
        Me.TpEinstellungen.Controls.Add(Me.Label34)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbe4)
        Me.TpEinstellungen.Controls.Add(Me.LblMarkierung3)
        Me.TpEinstellungen.Controls.Add(Me.Label37)
        Me.TpEinstellungen.Controls.Add(Me.Label36)
        Me.TpEinstellungen.Controls.Add(Me.LblMarkierung2)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbe3)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbe2)
        Me.TpEinstellungen.Controls.Add(Me.LblMarkierung1)
        Me.TpEinstellungen.Controls.Add(Me.Label33)
        Me.TpEinstellungen.Controls.Add(Me.Label32)
        Me.TpEinstellungen.Controls.Add(Me.LblHintergrundfarbe)
        Me.TpEinstellungen.Controls.Add(Me.UBFarbe1)
        Me.TpEinstellungen.Controls.Add(Me.CbPW)
        Me.TpEinstellungen.Controls.Add(Me.Label21)
        Me.TpEinstellungen.Controls.Add(Me.TxtZoom)
        Me.TpEinstellungen.Controls.Add(Me.Label17)
        Me.TpEinstellungen.Controls.Add(Me.CbDicAus)
        Me.TpEinstellungen.Controls.Add(Me.Label14)
        Me.TpEinstellungen.Controls.Add(Me.LbUpd2)
        Me.TpEinstellungen.Controls.Add(Me.LbUpd3)
        Me.TpEinstellungen.Controls.Add(Me.BtnMUpd)
        Me.TpEinstellungen.Controls.Add(Me.LbUpd1)
        Me.TpEinstellungen.Controls.Add(Me.CbAutoUpdateAus)
        Me.TpEinstellungen.Controls.Add(Me.BtnClose)
        Me.TpEinstellungen.Controls.Add(Me.BtnSave)
        Me.TpEinstellungen.Controls.Add(Me.TxtKW)
        Me.TpEinstellungen.Controls.Add(Me.LbKW)
        Me.TpEinstellungen.Controls.Add(Me.TxtDPI)
        Me.TpEinstellungen.Controls.Add(Me.Label6)
        Me.TpEinstellungen.Controls.Add(Me.Label4)
        Me.TpEinstellungen.Location = New System.Drawing.Point(4, 22)
        Me.TpEinstellungen.Name = "TpEinstellungen"
        Me.TpEinstellungen.Size = New System.Drawing.Size(1252, 708)
        Me.TpEinstellungen.TabIndex = 0
        Me.TpEinstellungen.Text = "Einstellungen"
        '
        'LbSchrift_Groesse
        '
        Me.LbSchrift_Groesse.Location = New System.Drawing.Point(23, 340)
        Me.LbSchrift_Groesse.Name = "LbSchrift_Groesse"
        Me.LbSchrift_Groesse.Size = New System.Drawing.Size(159, 20)
        Me.LbSchrift_Groesse.TabIndex = 421
        Me.LbSchrift_Groesse.Text = "Schriftgrösse für Memofelder"
        Me.LbSchrift_Groesse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CB_Schrift_Groesse
        '
        Me.CB_Schrift_Groesse.FormattingEnabled = True
        Me.CB_Schrift_Groesse.Items.AddRange(New Object() {"Standard", "Schrift 10", "Schrift 11", "Schrift 12"})
        Me.CB_Schrift_Groesse.Location = New System.Drawing.Point(188, 341)
        Me.CB_Schrift_Groesse.Name = "CB_Schrift_Groesse"
        Me.CB_Schrift_Groesse.Size = New System.Drawing.Size(135, 21)
        Me.CB_Schrift_Groesse.TabIndex = 8
        '
        'UBFarbenDefaultSW
        '
        Me.UBFarbenDefaultSW.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbenDefaultSW.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbenDefaultSW.Location = New System.Drawing.Point(282, 368)
        Me.UBFarbenDefaultSW.Name = "UBFarbenDefaultSW"
        Me.UBFarbenDefaultSW.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbenDefaultSW.TabIndex = 189
        Me.UBFarbenDefaultSW.Text = "&Default SW"
        Me.UBFarbenDefaultSW.UseAppStyling = False
        Me.UBFarbenDefaultSW.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(279, 431)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(119, 13)
        Me.Label13.TabIndex = 188
        Me.Label13.Text = "(Standard 255;255;255)"
        '
        'TpEinstellungen1
        '
        Me.TpEinstellungen1.AutoSize = True
        Me.TpEinstellungen1.Location = New System.Drawing.Point(39, 431)
        Me.TpEinstellungen1.Name = "TpEinstellungen1"
        Me.TpEinstellungen1.Size = New System.Drawing.Size(95, 13)
        Me.TpEinstellungen1.TabIndex = 187
        Me.TpEinstellungen1.Text = "Hintergrundfarbe 2"
        '
        'UBFarbe0
        '
        Me.UBFarbe0.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbe0.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbe0.Location = New System.Drawing.Point(188, 426)
        Me.UBFarbe0.Name = "UBFarbe0"
        Me.UBFarbe0.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbe0.TabIndex = 12
        Me.UBFarbe0.Text = "&Wählen"
        Me.UBFarbe0.UseAppStyling = False
        Me.UBFarbe0.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 554)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(325, 20)
        Me.Label12.TabIndex = 185
        Me.Label12.Text = "Vorgabe Exportverzeichnis für Auswertungen"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtExportVerzAuswertungen
        '
        Me.TxtExportVerzAuswertungen.Enabled = False
        Me.TxtExportVerzAuswertungen.Location = New System.Drawing.Point(173, 577)
        Me.TxtExportVerzAuswertungen.Name = "TxtExportVerzAuswertungen"
        Me.TxtExportVerzAuswertungen.Size = New System.Drawing.Size(544, 21)
        Me.TxtExportVerzAuswertungen.TabIndex = 20
        '
        'BtnExportAuswertungen
        '
        Me.BtnExportAuswertungen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnExportAuswertungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExportAuswertungen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnExportAuswertungen.Image = CType(resources.GetObject("BtnExportAuswertungen.Image"), System.Drawing.Image)
        Me.BtnExportAuswertungen.Location = New System.Drawing.Point(723, 572)
        Me.BtnExportAuswertungen.Name = "BtnExportAuswertungen"
        Me.BtnExportAuswertungen.Size = New System.Drawing.Size(25, 25)
        Me.BtnExportAuswertungen.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.BtnExportAuswertungen, "Verzeichnis wählen")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(39, 577)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.TabIndex = 184
        Me.Label3.Text = "Verzeichnis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UBFarbenDefault
        '
        Me.UBFarbenDefault.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbenDefault.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbenDefault.Location = New System.Drawing.Point(188, 368)
        Me.UBFarbenDefault.Name = "UBFarbenDefault"
        Me.UBFarbenDefault.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbenDefault.TabIndex = 10
        Me.UBFarbenDefault.Text = "&Default"
        Me.UBFarbenDefault.UseAppStyling = False
        Me.UBFarbenDefault.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(279, 518)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(116, 13)
        Me.Label34.TabIndex = 71
        Me.Label34.Text = "(Standard 10;159; 250)"
        '
        'UBFarbe4
        '
        Me.UBFarbe4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbe4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbe4.Location = New System.Drawing.Point(188, 513)
        Me.UBFarbe4.Name = "UBFarbe4"
        Me.UBFarbe4.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbe4.TabIndex = 15
        Me.UBFarbe4.Text = "&Wählen"
        Me.UBFarbe4.UseAppStyling = False
        Me.UBFarbe4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblMarkierung3
        '
        Me.LblMarkierung3.AutoSize = True
        Me.LblMarkierung3.Location = New System.Drawing.Point(39, 518)
        Me.LblMarkierung3.Name = "LblMarkierung3"
        Me.LblMarkierung3.Size = New System.Drawing.Size(133, 13)
        Me.LblMarkierung3.TabIndex = 69
        Me.LblMarkierung3.Text = "Markierung 3 (aktive Zeile)"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(279, 489)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(125, 13)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "(Standard 230; 255; 215)"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(279, 460)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(125, 13)
        Me.Label36.TabIndex = 67
        Me.Label36.Text = "(Standard 255; 224; 215)"
        '
        'LblMarkierung2
        '
        Me.LblMarkierung2.AutoSize = True
        Me.LblMarkierung2.Location = New System.Drawing.Point(39, 489)
        Me.LblMarkierung2.Name = "LblMarkierung2"
        Me.LblMarkierung2.Size = New System.Drawing.Size(69, 13)
        Me.LblMarkierung2.TabIndex = 66
        Me.LblMarkierung2.Text = "Markierung 2"
        '
        'UBFarbe3
        '
        Me.UBFarbe3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbe3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbe3.Location = New System.Drawing.Point(188, 484)
        Me.UBFarbe3.Name = "UBFarbe3"
        Me.UBFarbe3.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbe3.TabIndex = 14
        Me.UBFarbe3.Text = "&Wählen"
        Me.UBFarbe3.UseAppStyling = False
        Me.UBFarbe3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UBFarbe2
        '
        Me.UBFarbe2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbe2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbe2.Location = New System.Drawing.Point(188, 455)
        Me.UBFarbe2.Name = "UBFarbe2"
        Me.UBFarbe2.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbe2.TabIndex = 13
        Me.UBFarbe2.Text = "&Wählen"
        Me.UBFarbe2.UseAppStyling = False
        Me.UBFarbe2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblMarkierung1
        '
        Me.LblMarkierung1.AutoSize = True
        Me.LblMarkierung1.Location = New System.Drawing.Point(39, 460)
        Me.LblMarkierung1.Name = "LblMarkierung1"
        Me.LblMarkierung1.Size = New System.Drawing.Size(69, 13)
        Me.LblMarkierung1.TabIndex = 63
        Me.LblMarkierung1.Text = "Markierung 1"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(24, 373)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(40, 13)
        Me.Label33.TabIndex = 62
        Me.Label33.Text = "Farben"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(279, 402)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(125, 13)
        Me.Label32.TabIndex = 61
        Me.Label32.Text = "(Standard 240; 251; 255)"
        '
        'LblHintergrundfarbe
        '
        Me.LblHintergrundfarbe.AutoSize = True
        Me.LblHintergrundfarbe.Location = New System.Drawing.Point(39, 402)
        Me.LblHintergrundfarbe.Name = "LblHintergrundfarbe"
        Me.LblHintergrundfarbe.Size = New System.Drawing.Size(86, 13)
        Me.LblHintergrundfarbe.TabIndex = 60
        Me.LblHintergrundfarbe.Text = "Hintergrundfarbe"
        '
        'UBFarbe1
        '
        Me.UBFarbe1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UBFarbe1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UBFarbe1.Location = New System.Drawing.Point(188, 397)
        Me.UBFarbe1.Name = "UBFarbe1"
        Me.UBFarbe1.Size = New System.Drawing.Size(75, 23)
        Me.UBFarbe1.TabIndex = 11
        Me.UBFarbe1.Text = "&Wählen"
        Me.UBFarbe1.UseAppStyling = False
        Me.UBFarbe1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CbPW
        '
        Me.CbPW.Location = New System.Drawing.Point(173, 189)
        Me.CbPW.Name = "CbPW"
        Me.CbPW.Size = New System.Drawing.Size(288, 20)
        Me.CbPW.TabIndex = 4
        Me.CbPW.Text = "einschalten"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(24, 192)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 13)
        Me.Label21.TabIndex = 56
        Me.Label21.Text = "Passwort speichern"
        '
        'TxtZoom
        '
        Appearance25.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZoom.Appearance = Appearance25
        Me.TxtZoom.AutoSize = False
        Me.TxtZoom.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZoom.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtZoom.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtZoom.Location = New System.Drawing.Point(173, 141)
        Me.TxtZoom.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtZoom.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtZoom.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtZoom.MaskInput = "{LOC}-nnn"
        Me.TxtZoom.Name = "TxtZoom"
        Me.TxtZoom.NullText = "0"
        Me.TxtZoom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZoom.Size = New System.Drawing.Size(48, 17)
        Me.TxtZoom.TabIndex = 2
        Me.TxtZoom.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(24, 143)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(105, 13)
        Me.Label17.TabIndex = 55
        Me.Label17.Text = "Zoom Auswertungen"
        '
        'CbDicAus
        '
        Me.CbDicAus.Location = New System.Drawing.Point(173, 166)
        Me.CbDicAus.Name = "CbDicAus"
        Me.CbDicAus.Size = New System.Drawing.Size(288, 20)
        Me.CbDicAus.TabIndex = 3
        Me.CbDicAus.Text = "ausschalten"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 169)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "Wörterbuch"
        '
        'LbUpd2
        '
        Me.LbUpd2.AutoSize = True
        Me.LbUpd2.Location = New System.Drawing.Point(39, 265)
        Me.LbUpd2.Name = "LbUpd2"
        Me.LbUpd2.Size = New System.Drawing.Size(105, 13)
        Me.LbUpd2.TabIndex = 52
        Me.LbUpd2.Text = "- beim Programmstart"
        '
        'LbUpd3
        '
        Me.LbUpd3.AutoSize = True
        Me.LbUpd3.Location = New System.Drawing.Point(39, 292)
        Me.LbUpd3.Name = "LbUpd3"
        Me.LbUpd3.Size = New System.Drawing.Size(84, 13)
        Me.LbUpd3.TabIndex = 50
        Me.LbUpd3.Text = "- manuell starten"
        '
        'BtnMUpd
        '
        Me.BtnMUpd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnMUpd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMUpd.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnMUpd.Image = CType(resources.GetObject("BtnMUpd.Image"), System.Drawing.Image)
        Me.BtnMUpd.Location = New System.Drawing.Point(173, 286)
        Me.BtnMUpd.Name = "BtnMUpd"
        Me.BtnMUpd.Size = New System.Drawing.Size(25, 25)
        Me.BtnMUpd.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.BtnMUpd, "manuelle Updateprüfung")
        '
        'LbUpd1
        '
        Me.LbUpd1.AutoSize = True
        Me.LbUpd1.Location = New System.Drawing.Point(24, 242)
        Me.LbUpd1.Name = "LbUpd1"
        Me.LbUpd1.Size = New System.Drawing.Size(78, 13)
        Me.LbUpd1.TabIndex = 48
        Me.LbUpd1.Text = "Updateprüfung"
        '
        'CbAutoUpdateAus
        '
        Me.CbAutoUpdateAus.Location = New System.Drawing.Point(173, 262)
        Me.CbAutoUpdateAus.Name = "CbAutoUpdateAus"
        Me.CbAutoUpdateAus.Size = New System.Drawing.Size(288, 20)
        Me.CbAutoUpdateAus.TabIndex = 6
        Me.CbAutoUpdateAus.Text = "Updateprüfung ausschalten"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(209, 16)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 31
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSave
        '
        Me.BtnSave.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnSave.Location = New System.Drawing.Point(128, 16)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(75, 23)
        Me.BtnSave.TabIndex = 30
        Me.BtnSave.Text = "&OK"
        Me.BtnSave.UseAppStyling = False
        Me.BtnSave.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtKW
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKW.Appearance = Appearance2
        Me.TxtKW.AutoSize = False
        Me.TxtKW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKW.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtKW.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtKW.Location = New System.Drawing.Point(173, 95)
        Me.TxtKW.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtKW.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtKW.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtKW.MaskInput = "{LOC}-nnn"
        Me.TxtKW.Name = "TxtKW"
        Me.TxtKW.NullText = "0"
        Me.TxtKW.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtKW.Size = New System.Drawing.Size(48, 17)
        Me.TxtKW.TabIndex = 1
        Me.TxtKW.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LbKW
        '
        Me.LbKW.AutoSize = True
        Me.LbKW.Location = New System.Drawing.Point(24, 97)
        Me.LbKW.Name = "LbKW"
        Me.LbKW.Size = New System.Drawing.Size(71, 13)
        Me.LbKW.TabIndex = 43
        Me.LbKW.Text = "Korrektur KW"
        '
        'TxtDPI
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDPI.Appearance = Appearance1
        Me.TxtDPI.AutoSize = False
        Me.TxtDPI.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDPI.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtDPI.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtDPI.Location = New System.Drawing.Point(173, 72)
        Me.TxtDPI.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtDPI.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtDPI.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtDPI.MaskInput = "{LOC}nnn"
        Me.TxtDPI.Name = "TxtDPI"
        Me.TxtDPI.NullText = "0"
        Me.TxtDPI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDPI.Size = New System.Drawing.Size(48, 17)
        Me.TxtDPI.TabIndex = 0
        Me.TxtDPI.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "DPI - Bildschirm"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(158, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Grundeinstellungen Arbeitsplatz "
        '
        'TpRapExport
        '
        Me.TpRapExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TpRapExport.Controls.Add(Me.DtpBisRapDat)
        Me.TpRapExport.Controls.Add(Me.DtpVonRapDat)
        Me.TpRapExport.Controls.Add(Me.TxtDateiExport)
        Me.TpRapExport.Controls.Add(Me.TxtVerzExport)
        Me.TpRapExport.Controls.Add(Me.BtnRapExport)
        Me.TpRapExport.Controls.Add(Me.BtnClose2)
        Me.TpRapExport.Controls.Add(Me.BtnOKRapExport)
        Me.TpRapExport.Controls.Add(Me.Label8)
        Me.TpRapExport.Controls.Add(Me.Label10)
        Me.TpRapExport.Controls.Add(Me.Label9)
        Me.TpRapExport.Controls.Add(Me.Label11)
        Me.TpRapExport.Location = New System.Drawing.Point(4, 22)
        Me.TpRapExport.Name = "TpRapExport"
        Me.TpRapExport.Size = New System.Drawing.Size(1252, 708)
        Me.TpRapExport.TabIndex = 1
        Me.TpRapExport.Text = "Rapporte exportieren"
        '
        'DtpBisRapDat
        '
        Appearance27.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisRapDat.Appearance = Appearance27
        Me.DtpBisRapDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisRapDat.Location = New System.Drawing.Point(254, 102)
        Me.DtpBisRapDat.Name = "DtpBisRapDat"
        Me.DtpBisRapDat.Size = New System.Drawing.Size(92, 21)
        Me.DtpBisRapDat.TabIndex = 4
        '
        'DtpVonRapDat
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonRapDat.Appearance = Appearance15
        Me.DtpVonRapDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonRapDat.Location = New System.Drawing.Point(128, 102)
        Me.DtpVonRapDat.Name = "DtpVonRapDat"
        Me.DtpVonRapDat.Size = New System.Drawing.Size(92, 21)
        Me.DtpVonRapDat.TabIndex = 3
        '
        'TxtDateiExport
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDateiExport.Appearance = Appearance12
        Me.TxtDateiExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDateiExport.Location = New System.Drawing.Point(128, 75)
        Me.TxtDateiExport.Name = "TxtDateiExport"
        Me.TxtDateiExport.Size = New System.Drawing.Size(284, 21)
        Me.TxtDateiExport.TabIndex = 2
        '
        'TxtVerzExport
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzExport.Appearance = Appearance6
        Me.TxtVerzExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzExport.Enabled = False
        Me.TxtVerzExport.Location = New System.Drawing.Point(128, 48)
        Me.TxtVerzExport.Name = "TxtVerzExport"
        Me.TxtVerzExport.Size = New System.Drawing.Size(544, 21)
        Me.TxtVerzExport.TabIndex = 0
        '
        'BtnRapExport
        '
        Me.BtnRapExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRapExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRapExport.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnRapExport.Image = CType(resources.GetObject("BtnRapExport.Image"), System.Drawing.Image)
        Me.BtnRapExport.Location = New System.Drawing.Point(678, 46)
        Me.BtnRapExport.Name = "BtnRapExport"
        Me.BtnRapExport.Size = New System.Drawing.Size(25, 25)
        Me.BtnRapExport.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.BtnRapExport, "Verzeichnis wählen")
        '
        'BtnClose2
        '
        Me.BtnClose2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose2.Location = New System.Drawing.Point(209, 16)
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnClose2.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose2.TabIndex = 6
        Me.BtnClose2.Text = "&Schliessen"
        Me.BtnClose2.UseAppStyling = False
        Me.BtnClose2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOKRapExport
        '
        Me.BtnOKRapExport.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOKRapExport.Location = New System.Drawing.Point(128, 16)
        Me.BtnOKRapExport.Name = "BtnOKRapExport"
        Me.BtnOKRapExport.Size = New System.Drawing.Size(75, 23)
        Me.BtnOKRapExport.TabIndex = 5
        Me.BtnOKRapExport.Text = "&OK"
        Me.BtnOKRapExport.UseAppStyling = False
        Me.BtnOKRapExport.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TpRapImport
        '
        Me.TpRapImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TpRapImport.Controls.Add(Me.TxtVerzDateiImport)
        Me.TpRapImport.Controls.Add(Me.BtnSicherungsDatei)
        Me.TpRapImport.Controls.Add(Me.BtnClose3)
        Me.TpRapImport.Controls.Add(Me.BtnOKRapImport)
        Me.TpRapImport.Controls.Add(Me.Label5)
        Me.TpRapImport.Location = New System.Drawing.Point(4, 22)
        Me.TpRapImport.Name = "TpRapImport"
        Me.TpRapImport.Size = New System.Drawing.Size(1252, 708)
        Me.TpRapImport.TabIndex = 3
        Me.TpRapImport.Text = "Rapporte importieren"
        '
        'TxtVerzDateiImport
        '
        Me.TxtVerzDateiImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtVerzDateiImport.Enabled = False
        Me.TxtVerzDateiImport.Location = New System.Drawing.Point(128, 60)
        Me.TxtVerzDateiImport.Name = "TxtVerzDateiImport"
        Me.TxtVerzDateiImport.Size = New System.Drawing.Size(1073, 21)
        Me.TxtVerzDateiImport.TabIndex = 0
        '
        'BtnSicherungsDatei
        '
        Me.BtnSicherungsDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSicherungsDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSicherungsDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSicherungsDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSicherungsDatei.Image = My.Resources.Resources.branevo_siemi_icons_20px_ordner1
        Me.BtnSicherungsDatei.Location = New System.Drawing.Point(1207, 59)
        Me.BtnSicherungsDatei.Name = "BtnSicherungsDatei"
        Me.BtnSicherungsDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnSicherungsDatei.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.BtnSicherungsDatei, "Verzeichnis wählen")
        '
        'BtnClose3
        '
        Me.BtnClose3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose3.Location = New System.Drawing.Point(209, 16)
        Me.BtnClose3.Name = "BtnClose3"
        Me.BtnClose3.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose3.TabIndex = 3
        Me.BtnClose3.Text = "&Schliessen"
        Me.BtnClose3.UseAppStyling = False
        Me.BtnClose3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOKRapImport
        '
        Me.BtnOKRapImport.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOKRapImport.Location = New System.Drawing.Point(128, 16)
        Me.BtnOKRapImport.Name = "BtnOKRapImport"
        Me.BtnOKRapImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnOKRapImport.TabIndex = 2
        Me.BtnOKRapImport.Text = "&OK"
        Me.BtnOKRapImport.UseAppStyling = False
        Me.BtnOKRapImport.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 268
        Me.Label5.Text = "Datei Import"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TpUpdate
        '
        Me.TpUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TpUpdate.Controls.Add(Me.btnHausnummern)
        Me.TpUpdate.Controls.Add(Me.UDTmwst2)
        Me.TpUpdate.Controls.Add(Me.Label27)
        Me.TpUpdate.Controls.Add(Me.UDTmwst1)
        Me.TpUpdate.Controls.Add(Me.Label28)
        Me.TpUpdate.Controls.Add(Me.BtnDBMwst)
        Me.TpUpdate.Controls.Add(Me.BtnLstEinlesen)
        Me.TpUpdate.Controls.Add(Me.TxtImportDB)
        Me.TpUpdate.Controls.Add(Me.LblImportDB)
        Me.TpUpdate.Controls.Add(Me.BtnDelDef)
        Me.TpUpdate.Controls.Add(Me.BtnDBrefresh)
        Me.TpUpdate.Controls.Add(Me.Label7)
        Me.TpUpdate.Controls.Add(Me.Label2)
        Me.TpUpdate.Controls.Add(Me.BtnMitErstellen)
        Me.TpUpdate.Controls.Add(Me.BtnLeistungen)
        Me.TpUpdate.Controls.Add(Me.BtnProErstellen)
        Me.TpUpdate.Controls.Add(Me.UltraButton1)
        Me.TpUpdate.Controls.Add(Me.BtnAdrGru)
        Me.TpUpdate.Controls.Add(Me.BtnImportDatei)
        Me.TpUpdate.Controls.Add(Me.TxtFileName)
        Me.TpUpdate.Controls.Add(Me.TxtInfo)
        Me.TpUpdate.Controls.Add(Me.BtnUpdate)
        Me.TpUpdate.Controls.Add(Me.BtnClose4)
        Me.TpUpdate.Controls.Add(Me.Label1)
        Me.TpUpdate.Location = New System.Drawing.Point(4, 22)
        Me.TpUpdate.Name = "TpUpdate"
        Me.TpUpdate.Size = New System.Drawing.Size(1252, 708)
        Me.TpUpdate.TabIndex = 2
        Me.TpUpdate.Text = "Datenbank"
        '
        'btnHausnummern
        '
        Me.btnHausnummern.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.btnHausnummern.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnHausnummern.Location = New System.Drawing.Point(399, 40)
        Me.btnHausnummern.Name = "btnHausnummern"
        Me.btnHausnummern.Size = New System.Drawing.Size(187, 23)
        Me.btnHausnummern.TabIndex = 307
        Me.btnHausnummern.Text = "&Hausnummern Update"
        Me.btnHausnummern.UseAppStyling = False
        Me.btnHausnummern.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UDTmwst2
        '
        Me.UDTmwst2.AlphaBlendMode = CType(Infragistics.Win.AlphaBlendMode.Disabled, Infragistics.Win.AlphaBlendMode)
        Appearance38.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UDTmwst2.Appearance = Appearance38
        Me.UDTmwst2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UDTmwst2.Location = New System.Drawing.Point(874, 70)
        Me.UDTmwst2.Name = "UDTmwst2"
        Me.UDTmwst2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UDTmwst2.Size = New System.Drawing.Size(92, 19)
        Me.UDTmwst2.TabIndex = 304
        Me.UDTmwst2.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(599, 69)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 20)
        Me.Label27.TabIndex = 305
        Me.Label27.Text = "Zeitbereich"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UDTmwst1
        '
        Me.UDTmwst1.AlphaBlendMode = CType(Infragistics.Win.AlphaBlendMode.Disabled, Infragistics.Win.AlphaBlendMode)
        Appearance37.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UDTmwst1.Appearance = Appearance37
        Me.UDTmwst1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UDTmwst1.Location = New System.Drawing.Point(715, 70)
        Me.UDTmwst1.Name = "UDTmwst1"
        Me.UDTmwst1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UDTmwst1.Size = New System.Drawing.Size(96, 19)
        Me.UDTmwst1.TabIndex = 303
        Me.UDTmwst1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(829, 69)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(24, 20)
        Me.Label28.TabIndex = 306
        Me.Label28.Text = "bis"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnDBMwst
        '
        Me.BtnDBMwst.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnDBMwst.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnDBMwst.Location = New System.Drawing.Point(399, 68)
        Me.BtnDBMwst.Name = "BtnDBMwst"
        Me.BtnDBMwst.Size = New System.Drawing.Size(187, 23)
        Me.BtnDBMwst.TabIndex = 111
        Me.BtnDBMwst.Text = "&MWST-Zahlungen prüfen"
        Me.BtnDBMwst.UseAppStyling = False
        Me.BtnDBMwst.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnLstEinlesen
        '
        Me.BtnLstEinlesen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnLstEinlesen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnLstEinlesen.Location = New System.Drawing.Point(808, 10)
        Me.BtnLstEinlesen.Name = "BtnLstEinlesen"
        Me.BtnLstEinlesen.Size = New System.Drawing.Size(142, 23)
        Me.BtnLstEinlesen.TabIndex = 110
        Me.BtnLstEinlesen.Text = "Leistungen übernehmen"
        Me.BtnLstEinlesen.UseAppStyling = False
        Me.BtnLstEinlesen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnLstEinlesen.Visible = False
        '
        'TxtImportDB
        '
        Me.TxtImportDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance36.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtImportDB.Appearance = Appearance36
        Me.TxtImportDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtImportDB.Enabled = False
        Me.TxtImportDB.Location = New System.Drawing.Point(808, 39)
        Me.TxtImportDB.Name = "TxtImportDB"
        Me.TxtImportDB.Size = New System.Drawing.Size(428, 21)
        Me.TxtImportDB.TabIndex = 109
        Me.TxtImportDB.Visible = False
        '
        'LblImportDB
        '
        Me.LblImportDB.Location = New System.Drawing.Point(734, 40)
        Me.LblImportDB.Name = "LblImportDB"
        Me.LblImportDB.Size = New System.Drawing.Size(68, 20)
        Me.LblImportDB.TabIndex = 108
        Me.LblImportDB.Text = "Import DB"
        Me.LblImportDB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblImportDB.Visible = False
        '
        'BtnDelDef
        '
        Me.BtnDelDef.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnDelDef.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnDelDef.Location = New System.Drawing.Point(144, 97)
        Me.BtnDelDef.Name = "BtnDelDef"
        Me.BtnDelDef.Size = New System.Drawing.Size(187, 23)
        Me.BtnDelDef.TabIndex = 107
        Me.BtnDelDef.Text = "&Gelöschte Daten entfernen"
        Me.BtnDelDef.UseAppStyling = False
        Me.BtnDelDef.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDBrefresh
        '
        Me.BtnDBrefresh.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnDBrefresh.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnDBrefresh.Location = New System.Drawing.Point(144, 68)
        Me.BtnDBrefresh.Name = "BtnDBrefresh"
        Me.BtnDBrefresh.Size = New System.Drawing.Size(187, 23)
        Me.BtnDBrefresh.TabIndex = 106
        Me.BtnDBrefresh.Text = "&Datenintegrität prüfen"
        Me.BtnDBrefresh.UseAppStyling = False
        Me.BtnDBrefresh.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 20)
        Me.Label7.TabIndex = 105
        Me.Label7.Text = "Update"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 20)
        Me.Label2.TabIndex = 104
        Me.Label2.Text = "Information"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnMitErstellen
        '
        Me.BtnMitErstellen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnMitErstellen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnMitErstellen.Location = New System.Drawing.Point(592, 97)
        Me.BtnMitErstellen.Name = "BtnMitErstellen"
        Me.BtnMitErstellen.Size = New System.Drawing.Size(117, 23)
        Me.BtnMitErstellen.TabIndex = 103
        Me.BtnMitErstellen.Text = "&Mitarbeiter eröffnen"
        Me.BtnMitErstellen.UseAppStyling = False
        Me.BtnMitErstellen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnMitErstellen.Visible = False
        '
        'BtnLeistungen
        '
        Me.BtnLeistungen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnLeistungen.Location = New System.Drawing.Point(399, 97)
        Me.BtnLeistungen.Name = "BtnLeistungen"
        Me.BtnLeistungen.Size = New System.Drawing.Size(187, 23)
        Me.BtnLeistungen.TabIndex = 1
        Me.BtnLeistungen.Text = "&Leistungen+Artikel importieren"
        Me.BtnLeistungen.UseAppStyling = False
        Me.BtnLeistungen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnLeistungen.Visible = False
        '
        'BtnProErstellen
        '
        Me.BtnProErstellen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnProErstellen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnProErstellen.Location = New System.Drawing.Point(715, 97)
        Me.BtnProErstellen.Name = "BtnProErstellen"
        Me.BtnProErstellen.Size = New System.Drawing.Size(117, 23)
        Me.BtnProErstellen.TabIndex = 7
        Me.BtnProErstellen.Text = "&Projekte eröffnen"
        Me.BtnProErstellen.UseAppStyling = False
        Me.BtnProErstellen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnProErstellen.Visible = False
        '
        'UltraButton1
        '
        Me.UltraButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UltraButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.UltraButton1.Location = New System.Drawing.Point(838, 97)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(75, 23)
        Me.UltraButton1.TabIndex = 9
        Me.UltraButton1.Text = "&Korrektur"
        Me.UltraButton1.UseAppStyling = False
        Me.UltraButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton1.Visible = False
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnAdrGru.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAdrGru.Location = New System.Drawing.Point(919, 97)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(75, 23)
        Me.BtnAdrGru.TabIndex = 8
        Me.BtnAdrGru.Text = "&Korrektur"
        Me.BtnAdrGru.UseAppStyling = False
        Me.BtnAdrGru.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnAdrGru.Visible = False
        '
        'BtnImportDatei
        '
        Me.BtnImportDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnImportDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnImportDatei.Image = My.Resources.Resources.branevo_siemi_icons_20px_ordner1
        Me.BtnImportDatei.Location = New System.Drawing.Point(694, 123)
        Me.BtnImportDatei.Name = "BtnImportDatei"
        Me.BtnImportDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnImportDatei.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnImportDatei, "Verzeichnis wählen")
        Me.BtnImportDatei.Visible = False
        '
        'TxtFileName
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.Appearance = Appearance5
        Me.TxtFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.Enabled = False
        Me.TxtFileName.Location = New System.Drawing.Point(144, 126)
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Size = New System.Drawing.Size(544, 21)
        Me.TxtFileName.TabIndex = 11
        Me.TxtFileName.Visible = False
        '
        'TxtInfo
        '
        Me.TxtInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtInfo.Appearance = Appearance24
        Me.TxtInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtInfo.Location = New System.Drawing.Point(144, 153)
        Me.TxtInfo.Multiline = True
        Me.TxtInfo.Name = "TxtInfo"
        Me.TxtInfo.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInfo.Size = New System.Drawing.Size(1092, 548)
        Me.TxtInfo.TabIndex = 10
        '
        'BtnUpdate
        '
        Me.BtnUpdate.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnUpdate.Location = New System.Drawing.Point(144, 39)
        Me.BtnUpdate.Name = "BtnUpdate"
        Me.BtnUpdate.Size = New System.Drawing.Size(187, 23)
        Me.BtnUpdate.TabIndex = 6
        Me.BtnUpdate.Text = "Update auf Version 2023"
        Me.BtnUpdate.UseAppStyling = False
        Me.BtnUpdate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose4
        '
        Me.BtnClose4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose4.Location = New System.Drawing.Point(144, 10)
        Me.BtnClose4.Name = "BtnClose4"
        Me.BtnClose4.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose4.TabIndex = 0
        Me.BtnClose4.Text = "&Schliessen"
        Me.BtnClose4.UseAppStyling = False
        Me.BtnClose4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TpDiverses
        '
        Me.TpDiverses.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TpDiverses.Controls.Add(Me.Label30)
        Me.TpDiverses.Controls.Add(Me.TxtDebiKto)
        Me.TpDiverses.Controls.Add(Me.BtnDebiNr)
        Me.TpDiverses.Controls.Add(Me.DtpDatumAusbuchen)
        Me.TpDiverses.Controls.Add(Me.Label29)
        Me.TpDiverses.Controls.Add(Me.BtnREausbuchen)
        Me.TpDiverses.Controls.Add(Me.Label26)
        Me.TpDiverses.Controls.Add(Me.Label25)
        Me.TpDiverses.Controls.Add(Me.BtnPKNr)
        Me.TpDiverses.Controls.Add(Me.TxtPKNr)
        Me.TpDiverses.Controls.Add(Me.TxtAdrSageId)
        Me.TpDiverses.Controls.Add(Me.BtnAdrId)
        Me.TpDiverses.Controls.Add(Me.CbZahlungen)
        Me.TpDiverses.Controls.Add(Me.CbLeistungen)
        Me.TpDiverses.Controls.Add(Me.Label16)
        Me.TpDiverses.Controls.Add(Me.TxtInfo2)
        Me.TpDiverses.Controls.Add(Me.CbnurAdressen)
        Me.TpDiverses.Controls.Add(Me.Label20)
        Me.TpDiverses.Controls.Add(Me.TxtPW)
        Me.TpDiverses.Controls.Add(Me.Label19)
        Me.TpDiverses.Controls.Add(Me.KnopfVerz)
        Me.TpDiverses.Controls.Add(Me.LblSage50Mandant)
        Me.TpDiverses.Controls.Add(Me.Label18)
        Me.TpDiverses.Controls.Add(Me.BtnSageDebi)
        Me.TpDiverses.Controls.Add(Me.GroupBox1)
        Me.TpDiverses.Controls.Add(Me.CmbBisFakNr)
        Me.TpDiverses.Controls.Add(Me.CmbVonFakNr)
        Me.TpDiverses.Controls.Add(Me.LblBisDatum)
        Me.TpDiverses.Controls.Add(Me.LblVonDatum)
        Me.TpDiverses.Controls.Add(Me.LblBisProjekt)
        Me.TpDiverses.Controls.Add(Me.LblVonProjekt)
        Me.TpDiverses.Controls.Add(Me.BtnClose5)
        Me.TpDiverses.Controls.Add(Me.BtnFlagEinAus)
        Me.TpDiverses.Controls.Add(Me.PanelLohn)
        Me.TpDiverses.Location = New System.Drawing.Point(4, 22)
        Me.TpDiverses.Name = "TpDiverses"
        Me.TpDiverses.Padding = New System.Windows.Forms.Padding(3)
        Me.TpDiverses.Size = New System.Drawing.Size(1252, 708)
        Me.TpDiverses.TabIndex = 4
        Me.TpDiverses.Text = "Diverses"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(231, 301)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(269, 13)
        Me.Label30.TabIndex = 320
        Me.Label30.Text = "Allen Projekten ein Debitorenkonto zuweisen, z.B. 1100"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDebiKto
        '
        Appearance26.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDebiKto.Appearance = Appearance26
        Me.TxtDebiKto.AutoSize = False
        Me.TxtDebiKto.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtDebiKto.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtDebiKto.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtDebiKto.Location = New System.Drawing.Point(137, 298)
        Me.TxtDebiKto.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtDebiKto.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtDebiKto.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtDebiKto.MaskInput = "{LOC}nnnnnn"
        Me.TxtDebiKto.Name = "TxtDebiKto"
        Me.TxtDebiKto.NullText = "0"
        Me.TxtDebiKto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDebiKto.Size = New System.Drawing.Size(75, 19)
        Me.TxtDebiKto.TabIndex = 25
        Me.TxtDebiKto.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'BtnDebiNr
        '
        Me.BtnDebiNr.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnDebiNr.Location = New System.Drawing.Point(8, 296)
        Me.BtnDebiNr.Name = "BtnDebiNr"
        Me.BtnDebiNr.Size = New System.Drawing.Size(114, 23)
        Me.BtnDebiNr.TabIndex = 24
        Me.BtnDebiNr.Text = "&Update Debitoren"
        Me.BtnDebiNr.UseAppStyling = False
        Me.BtnDebiNr.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpDatumAusbuchen
        '
        Me.DtpDatumAusbuchen.AlphaBlendMode = CType(Infragistics.Win.AlphaBlendMode.Disabled, Infragistics.Win.AlphaBlendMode)
        Appearance33.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpDatumAusbuchen.Appearance = Appearance33
        Me.DtpDatumAusbuchen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpDatumAusbuchen.Location = New System.Drawing.Point(225, 402)
        Me.DtpDatumAusbuchen.Name = "DtpDatumAusbuchen"
        Me.DtpDatumAusbuchen.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpDatumAusbuchen.Size = New System.Drawing.Size(92, 19)
        Me.DtpDatumAusbuchen.TabIndex = 31
        Me.DtpDatumAusbuchen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(134, 401)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 20)
        Me.Label29.TabIndex = 317
        Me.Label29.Text = "bis Datum"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnREausbuchen
        '
        Me.BtnREausbuchen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnREausbuchen.Location = New System.Drawing.Point(8, 400)
        Me.BtnREausbuchen.Name = "BtnREausbuchen"
        Me.BtnREausbuchen.Size = New System.Drawing.Size(114, 23)
        Me.BtnREausbuchen.TabIndex = 30
        Me.BtnREausbuchen.Text = "&RE ausbuchen"
        Me.BtnREausbuchen.UseAppStyling = False
        Me.BtnREausbuchen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(230, 272)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(311, 13)
        Me.Label26.TabIndex = 314
        Me.Label26.Text = "Allen Projekten ein Personenkonto zuweisen (ab dieser Nummer)"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(230, 240)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(297, 13)
        Me.Label25.TabIndex = 313
        Me.Label25.Text = "Allen Adressen eine AdressenId zuweisen (ab dieser Nummer)"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnPKNr
        '
        Me.BtnPKNr.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnPKNr.Location = New System.Drawing.Point(8, 268)
        Me.BtnPKNr.Name = "BtnPKNr"
        Me.BtnPKNr.Size = New System.Drawing.Size(114, 23)
        Me.BtnPKNr.TabIndex = 22
        Me.BtnPKNr.Text = "&Update PK"
        Me.BtnPKNr.UseAppStyling = False
        Me.BtnPKNr.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtPKNr
        '
        Appearance32.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPKNr.Appearance = Appearance32
        Me.TxtPKNr.AutoSize = False
        Me.TxtPKNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPKNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtPKNr.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtPKNr.Location = New System.Drawing.Point(137, 272)
        Me.TxtPKNr.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtPKNr.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtPKNr.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtPKNr.MaskInput = "{LOC}nnnnnn"
        Me.TxtPKNr.Name = "TxtPKNr"
        Me.TxtPKNr.NullText = "0"
        Me.TxtPKNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPKNr.Size = New System.Drawing.Size(75, 19)
        Me.TxtPKNr.TabIndex = 23
        Me.TxtPKNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'TxtAdrSageId
        '
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtAdrSageId.Appearance = Appearance31
        Me.TxtAdrSageId.AutoSize = False
        Me.TxtAdrSageId.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtAdrSageId.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtAdrSageId.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtAdrSageId.Location = New System.Drawing.Point(137, 241)
        Me.TxtAdrSageId.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtAdrSageId.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.TxtAdrSageId.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiteralsWithPadding
        Me.TxtAdrSageId.MaskInput = "{LOC}nnnnnn"
        Me.TxtAdrSageId.Name = "TxtAdrSageId"
        Me.TxtAdrSageId.NullText = "0"
        Me.TxtAdrSageId.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtAdrSageId.Size = New System.Drawing.Size(75, 19)
        Me.TxtAdrSageId.TabIndex = 21
        Me.TxtAdrSageId.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'BtnAdrId
        '
        Me.BtnAdrId.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnAdrId.Location = New System.Drawing.Point(8, 239)
        Me.BtnAdrId.Name = "BtnAdrId"
        Me.BtnAdrId.Size = New System.Drawing.Size(114, 23)
        Me.BtnAdrId.TabIndex = 20
        Me.BtnAdrId.Text = "Update &Kunden-Nr."
        Me.BtnAdrId.UseAppStyling = False
        Me.BtnAdrId.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CbZahlungen
        '
        Me.CbZahlungen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.CbZahlungen.Checked = True
        Me.CbZahlungen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbZahlungen.Location = New System.Drawing.Point(327, 94)
        Me.CbZahlungen.Name = "CbZahlungen"
        Me.CbZahlungen.Size = New System.Drawing.Size(110, 20)
        Me.CbZahlungen.TabIndex = 3
        Me.CbZahlungen.Text = "Zahlungen"
        Me.CbZahlungen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbLeistungen
        '
        Me.CbLeistungen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.CbLeistungen.Checked = True
        Me.CbLeistungen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbLeistungen.Location = New System.Drawing.Point(327, 71)
        Me.CbLeistungen.Name = "CbLeistungen"
        Me.CbLeistungen.Size = New System.Drawing.Size(110, 20)
        Me.CbLeistungen.TabIndex = 2
        Me.CbLeistungen.Text = "Leistungen"
        Me.CbLeistungen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 441)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(99, 20)
        Me.Label16.TabIndex = 291
        Me.Label16.Text = "Informationen"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtInfo2
        '
        Me.TxtInfo2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance30.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtInfo2.Appearance = Appearance30
        Me.TxtInfo2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtInfo2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInfo2.Location = New System.Drawing.Point(137, 442)
        Me.TxtInfo2.Multiline = True
        Me.TxtInfo2.Name = "TxtInfo2"
        Me.TxtInfo2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInfo2.Size = New System.Drawing.Size(1101, 259)
        Me.TxtInfo2.TabIndex = 32
        Me.TxtInfo2.WordWrap = False
        '
        'CbnurAdressen
        '
        Me.CbnurAdressen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.CbnurAdressen.Checked = True
        Me.CbnurAdressen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbnurAdressen.Location = New System.Drawing.Point(137, 364)
        Me.CbnurAdressen.Name = "CbnurAdressen"
        Me.CbnurAdressen.Size = New System.Drawing.Size(129, 20)
        Me.CbnurAdressen.TabIndex = 28
        Me.CbnurAdressen.Text = "nur Adressen"
        Me.CbnurAdressen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(397, 341)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 20)
        Me.Label20.TabIndex = 289
        Me.Label20.Text = "Mandant"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPW
        '
        Appearance29.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.Appearance = Appearance29
        Me.TxtPW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPW.Location = New System.Drawing.Point(502, 362)
        Me.TxtPW.MaxLength = 25
        Me.TxtPW.Name = "TxtPW"
        Me.TxtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPW.Size = New System.Drawing.Size(80, 19)
        Me.TxtPW.TabIndex = 29
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(397, 362)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 20)
        Me.Label19.TabIndex = 288
        Me.Label19.Text = "Passwort"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnopfVerz
        '
        Me.KnopfVerz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfVerz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfVerz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfVerz.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfVerz.Image = CType(resources.GetObject("KnopfVerz.Image"), System.Drawing.Image)
        Me.KnopfVerz.Location = New System.Drawing.Point(1213, 339)
        Me.KnopfVerz.Name = "KnopfVerz"
        Me.KnopfVerz.Size = New System.Drawing.Size(25, 25)
        Me.KnopfVerz.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.KnopfVerz, "Infoniqa ONE 50 Mandant wählen")
        '
        'LblSage50Mandant
        '
        Me.LblSage50Mandant.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblSage50Mandant.Location = New System.Drawing.Point(499, 341)
        Me.LblSage50Mandant.Name = "LblSage50Mandant"
        Me.LblSage50Mandant.Size = New System.Drawing.Size(708, 20)
        Me.LblSage50Mandant.TabIndex = 287
        Me.LblSage50Mandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSage50Mandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(134, 341)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(264, 20)
        Me.Label18.TabIndex = 286
        Me.Label18.Text = "Debitoren von Infoniqa ONE 50 einlesen"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnSageDebi
        '
        Me.BtnSageDebi.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnSageDebi.Location = New System.Drawing.Point(8, 340)
        Me.BtnSageDebi.Name = "BtnSageDebi"
        Me.BtnSageDebi.Size = New System.Drawing.Size(114, 23)
        Me.BtnSageDebi.TabIndex = 27
        Me.BtnSageDebi.Text = "&PK einlesen"
        Me.BtnSageDebi.UseAppStyling = False
        Me.BtnSageDebi.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbSetFlag)
        Me.GroupBox1.Controls.Add(Me.RbDelFlag)
        Me.GroupBox1.Location = New System.Drawing.Point(137, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(180, 71)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Transferflag Fibu und Debitoren"
        '
        'RbSetFlag
        '
        Me.RbSetFlag.AutoSize = True
        Me.RbSetFlag.Location = New System.Drawing.Point(25, 42)
        Me.RbSetFlag.Name = "RbSetFlag"
        Me.RbSetFlag.Size = New System.Drawing.Size(59, 17)
        Me.RbSetFlag.TabIndex = 179
        Me.RbSetFlag.Text = " setzen"
        Me.RbSetFlag.UseVisualStyleBackColor = True
        '
        'RbDelFlag
        '
        Me.RbDelFlag.AutoSize = True
        Me.RbDelFlag.Checked = True
        Me.RbDelFlag.Location = New System.Drawing.Point(25, 19)
        Me.RbDelFlag.Name = "RbDelFlag"
        Me.RbDelFlag.Size = New System.Drawing.Size(65, 17)
        Me.RbDelFlag.TabIndex = 178
        Me.RbDelFlag.TabStop = True
        Me.RbDelFlag.Text = " löschen"
        Me.RbDelFlag.UseVisualStyleBackColor = True
        '
        'CmbBisFakNr
        '
        Appearance28.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.Appearance = Appearance28
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(442, 94)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 5
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonFakNr
        '
        Appearance34.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.Appearance = Appearance34
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(442, 71)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 4
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblBisDatum
        '
        Me.LblBisDatum.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblBisDatum.Location = New System.Drawing.Point(554, 93)
        Me.LblBisDatum.Name = "LblBisDatum"
        Me.LblBisDatum.Size = New System.Drawing.Size(64, 20)
        Me.LblBisDatum.TabIndex = 175
        Me.LblBisDatum.Text = "bis Datum"
        Me.LblBisDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonDatum
        '
        Me.LblVonDatum.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblVonDatum.Location = New System.Drawing.Point(554, 70)
        Me.LblVonDatum.Name = "LblVonDatum"
        Me.LblVonDatum.Size = New System.Drawing.Size(64, 20)
        Me.LblVonDatum.TabIndex = 174
        Me.LblVonDatum.Text = "von Datum"
        Me.LblVonDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.AutoSize = True
        Me.LblBisProjekt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblBisProjekt.Location = New System.Drawing.Point(626, 97)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(40, 13)
        Me.LblBisProjekt.TabIndex = 173
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.AutoSize = True
        Me.LblVonProjekt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblVonProjekt.Location = New System.Drawing.Point(626, 74)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(40, 13)
        Me.LblVonProjekt.TabIndex = 172
        Me.LblVonProjekt.Text = "Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose5
        '
        Me.BtnClose5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose5.Location = New System.Drawing.Point(137, 15)
        Me.BtnClose5.Name = "BtnClose5"
        Me.BtnClose5.Size = New System.Drawing.Size(114, 23)
        Me.BtnClose5.TabIndex = 40
        Me.BtnClose5.Text = "&Schliessen"
        Me.BtnClose5.UseAppStyling = False
        Me.BtnClose5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnFlagEinAus
        '
        Me.BtnFlagEinAus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnFlagEinAus.Location = New System.Drawing.Point(8, 58)
        Me.BtnFlagEinAus.Name = "BtnFlagEinAus"
        Me.BtnFlagEinAus.Size = New System.Drawing.Size(114, 23)
        Me.BtnFlagEinAus.TabIndex = 0
        Me.BtnFlagEinAus.Text = "Update &Fibu"
        Me.BtnFlagEinAus.UseAppStyling = False
        Me.BtnFlagEinAus.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'PanelLohn
        '
        Me.PanelLohn.Controls.Add(Me.Label24)
        Me.PanelLohn.Controls.Add(Me.CbStunden)
        Me.PanelLohn.Controls.Add(Me.CbStundenloehne)
        Me.PanelLohn.Controls.Add(Me.CbSpesen)
        Me.PanelLohn.Controls.Add(Me.CbMonatsloehne)
        Me.PanelLohn.Controls.Add(Me.BtnFlagEinAusLohn)
        Me.PanelLohn.Controls.Add(Me.GroupBox2)
        Me.PanelLohn.Controls.Add(Me.DtpBisDat)
        Me.PanelLohn.Controls.Add(Me.Label23)
        Me.PanelLohn.Controls.Add(Me.DtpVonDat)
        Me.PanelLohn.Controls.Add(Me.Label22)
        Me.PanelLohn.Location = New System.Drawing.Point(0, 143)
        Me.PanelLohn.Name = "PanelLohn"
        Me.PanelLohn.Size = New System.Drawing.Size(1238, 90)
        Me.PanelLohn.TabIndex = 10
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(324, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(104, 20)
        Me.Label24.TabIndex = 307
        Me.Label24.Text = "Lohnarten"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbStunden
        '
        Me.CbStunden.AutoSize = True
        Me.CbStunden.Location = New System.Drawing.Point(517, 53)
        Me.CbStunden.Name = "CbStunden"
        Me.CbStunden.Size = New System.Drawing.Size(63, 17)
        Me.CbStunden.TabIndex = 16
        Me.CbStunden.Text = "Stunden"
        Me.CbStunden.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbStundenloehne
        '
        Me.CbStundenloehne.AutoSize = True
        Me.CbStundenloehne.Location = New System.Drawing.Point(691, 53)
        Me.CbStundenloehne.Name = "CbStundenloehne"
        Me.CbStundenloehne.Size = New System.Drawing.Size(91, 17)
        Me.CbStundenloehne.TabIndex = 18
        Me.CbStundenloehne.Text = "Stundenlöhne"
        Me.CbStundenloehne.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbSpesen
        '
        Me.CbSpesen.AutoSize = True
        Me.CbSpesen.Location = New System.Drawing.Point(443, 53)
        Me.CbSpesen.Name = "CbSpesen"
        Me.CbSpesen.Size = New System.Drawing.Size(60, 17)
        Me.CbSpesen.TabIndex = 15
        Me.CbSpesen.Text = "Spesen"
        Me.CbSpesen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbMonatsloehne
        '
        Me.CbMonatsloehne.AutoSize = True
        Me.CbMonatsloehne.Location = New System.Drawing.Point(599, 53)
        Me.CbMonatsloehne.Name = "CbMonatsloehne"
        Me.CbMonatsloehne.Size = New System.Drawing.Size(86, 17)
        Me.CbMonatsloehne.TabIndex = 17
        Me.CbMonatsloehne.Text = "Monatslöhne"
        Me.CbMonatsloehne.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnFlagEinAusLohn
        '
        Me.BtnFlagEinAusLohn.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnFlagEinAusLohn.Location = New System.Drawing.Point(8, 14)
        Me.BtnFlagEinAusLohn.Name = "BtnFlagEinAusLohn"
        Me.BtnFlagEinAusLohn.Size = New System.Drawing.Size(114, 23)
        Me.BtnFlagEinAusLohn.TabIndex = 11
        Me.BtnFlagEinAusLohn.Text = "Update &Lohn"
        Me.BtnFlagEinAusLohn.UseAppStyling = False
        Me.BtnFlagEinAusLohn.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbSetFlagLohn)
        Me.GroupBox2.Controls.Add(Me.RbDelFlagLohn)
        Me.GroupBox2.Location = New System.Drawing.Point(137, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(180, 71)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Transferflag Lohn"
        '
        'RbSetFlagLohn
        '
        Me.RbSetFlagLohn.AutoSize = True
        Me.RbSetFlagLohn.Location = New System.Drawing.Point(25, 42)
        Me.RbSetFlagLohn.Name = "RbSetFlagLohn"
        Me.RbSetFlagLohn.Size = New System.Drawing.Size(59, 17)
        Me.RbSetFlagLohn.TabIndex = 1
        Me.RbSetFlagLohn.Text = " setzen"
        Me.RbSetFlagLohn.UseVisualStyleBackColor = True
        '
        'RbDelFlagLohn
        '
        Me.RbDelFlagLohn.AutoSize = True
        Me.RbDelFlagLohn.Checked = True
        Me.RbDelFlagLohn.Location = New System.Drawing.Point(25, 19)
        Me.RbDelFlagLohn.Name = "RbDelFlagLohn"
        Me.RbDelFlagLohn.Size = New System.Drawing.Size(65, 17)
        Me.RbDelFlagLohn.TabIndex = 0
        Me.RbDelFlagLohn.TabStop = True
        Me.RbDelFlagLohn.Text = " löschen"
        Me.RbDelFlagLohn.UseVisualStyleBackColor = True
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = CType(Infragistics.Win.AlphaBlendMode.Disabled, Infragistics.Win.AlphaBlendMode)
        Appearance35.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance35
        Me.DtpBisDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Location = New System.Drawing.Point(599, 26)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 14
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(324, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(96, 20)
        Me.Label23.TabIndex = 301
        Me.Label23.Text = "Zeitbereich"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = CType(Infragistics.Win.AlphaBlendMode.Disabled, Infragistics.Win.AlphaBlendMode)
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance22
        Me.DtpVonDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Location = New System.Drawing.Point(440, 26)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(96, 19)
        Me.DtpVonDat.TabIndex = 13
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(554, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 20)
        Me.Label22.TabIndex = 302
        Me.Label22.Text = "bis"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAdmin
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(1268, 735)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(860, 700)
        Me.Name = "FrmAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administration"
        Me.TabControl1.ResumeLayout(False)
        Me.TpEinstellungen.ResumeLayout(False)
        Me.TpEinstellungen.PerformLayout()
        CType(Me.TxtExportVerzAuswertungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbPW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDicAus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbAutoUpdateAus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDPI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TpRapExport.ResumeLayout(False)
        Me.TpRapExport.PerformLayout()
        CType(Me.DtpBisRapDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonRapDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDateiExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVerzExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TpRapImport.ResumeLayout(False)
        Me.TpRapImport.PerformLayout()
        CType(Me.TxtVerzDateiImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TpUpdate.ResumeLayout(False)
        Me.TpUpdate.PerformLayout()
        CType(Me.UDTmwst2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDTmwst1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtImportDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TpDiverses.ResumeLayout(False)
        Me.TpDiverses.PerformLayout()
        CType(Me.TxtDebiKto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDatumAusbuchen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPKNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAdrSageId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbZahlungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbLeistungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtInfo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbnurAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLohn.ResumeLayout(False)
        Me.PanelLohn.PerformLayout()
        CType(Me.CbStunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbStundenloehne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbSpesen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbMonatsloehne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
