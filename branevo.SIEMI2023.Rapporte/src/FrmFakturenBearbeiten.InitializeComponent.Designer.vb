Partial Class FrmFakturenBearbeiten
  Inherits System.Windows.Forms.Form

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenBearbeiten))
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
    Me.LblProjektNr = New System.Windows.Forms.Label()
    Me.LbProjekt = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.CbMitKommentar = New System.Windows.Forms.CheckBox()
    Me.CbHonorarSpesen = New System.Windows.Forms.CheckBox()
    Me.CbMitLstProTag = New System.Windows.Forms.CheckBox()
    Me.CbReplace = New System.Windows.Forms.CheckBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.LblProjekt = New System.Windows.Forms.Label()
    Me.LblProjekt2 = New System.Windows.Forms.Label()
    Me.CbOhneLst = New System.Windows.Forms.CheckBox()
    Me.CbMitNichtVerrLst = New System.Windows.Forms.CheckBox()
    Me.BtnDetail = New System.Windows.Forms.Button()
    Me.BtnAdresse = New System.Windows.Forms.Button()
    Me.CbEZ = New System.Windows.Forms.CheckBox()
    Me.CbEZOhne = New System.Windows.Forms.CheckBox()
    Me.CbZuAb = New System.Windows.Forms.CheckBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
    Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
    Me.UneSprache = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.UneVorlage = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.BtnVorlageBearbeiten = New System.Windows.Forms.Button()
    Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.TxtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.UneVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.UneBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.LblProjektKomm = New System.Windows.Forms.Label()
    Me.LblProjekt2Komm = New System.Windows.Forms.Label()
    Me.UneBetrag99 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.LblEZ = New System.Windows.Forms.Label()
    Me.LbEZ99 = New System.Windows.Forms.Label()
    Me.LblAnzahl = New System.Windows.Forms.Label()
    Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.LblEZaCHF = New System.Windows.Forms.Label()
    Me.UneBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.CbEZDirekt = New System.Windows.Forms.CheckBox()
    Me.LblOptionen = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.LblReAdresseNeu = New System.Windows.Forms.Label()
    Me.LbAdressen = New System.Windows.Forms.ListBox()
    Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
    Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
    Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
    Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
    Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
    Me.CbFix = New System.Windows.Forms.CheckBox()
    Me.CbDirektDoc = New System.Windows.Forms.CheckBox()
    Me.BtnAnhang = New System.Windows.Forms.Button()
    Me.BtnAnhangNeu = New System.Windows.Forms.Button()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.BtnEmail = New System.Windows.Forms.Button()
    Me.BtnWordPDF = New System.Windows.Forms.Button()
    Me.BtnProjekte = New System.Windows.Forms.Button()
    Me.BtnOrdner = New System.Windows.Forms.Button()
    Me.BtnZahlungen = New System.Windows.Forms.Button()
    Me.BtnEinPDF = New System.Windows.Forms.Button()
    Me.LblDokumentart = New System.Windows.Forms.Label()
    Me.LblAdresseAktuellTitel = New System.Windows.Forms.Label()
    Me.LblAdresseAktuell = New System.Windows.Forms.Label()
    Me.URbWord = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
    Me.URbReport = New Infragistics.Win.UltraWinEditors.UltraRadioButton()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.LblVersandart = New System.Windows.Forms.Label()
    Me.CbDirektReport = New System.Windows.Forms.CheckBox()
    Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.DsProjekte1 = New branevo.SIEMI2023.Rapporte.dsProjekte()
    Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.CbDetail1 = New System.Windows.Forms.CheckBox()
    Me.CbDetailWord = New System.Windows.Forms.CheckBox()
    CType (Me.UneSprache, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneVorlage, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneBetrag99, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.UneBetrag, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.URbWord, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.URbReport, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.DsProjekte1, System.ComponentModel.ISupportInitialize).BeginInit
    CType (Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'LblProjektNr
    '
    Me.LblProjektNr.Location = New System.Drawing.Point(511, 40)
    Me.LblProjektNr.Name = "LblProjektNr"
    Me.LblProjektNr.Size = New System.Drawing.Size(88, 20)
    Me.LblProjektNr.TabIndex = 137
    Me.LblProjektNr.Text = "Projekt-Nr."
    Me.LblProjektNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LbProjekt
    '
    Me.LbProjekt.Location = New System.Drawing.Point(8, 40)
    Me.LbProjekt.Name = "LbProjekt"
    Me.LbProjekt.Size = New System.Drawing.Size(72, 20)
    Me.LbProjekt.TabIndex = 134
    Me.LbProjekt.Text = "Projekt"
    Me.LbProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(8, 64)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(72, 20)
    Me.Label3.TabIndex = 140
    Me.Label3.Text = "von Faktura"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(8, 102)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(72, 20)
    Me.Label4.TabIndex = 142
    Me.Label4.Text = "bis Faktura"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(8, 140)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(72, 20)
    Me.Label5.TabIndex = 144
    Me.Label5.Text = "Sprache"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(8, 164)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(72, 20)
    Me.Label6.TabIndex = 146
    Me.Label6.Text = "Vorlage"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'CbMitKommentar
    '
    Me.CbMitKommentar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbMitKommentar.Location = New System.Drawing.Point(136, 269)
    Me.CbMitKommentar.Name = "CbMitKommentar"
    Me.CbMitKommentar.Size = New System.Drawing.Size(232, 20)
    Me.CbMitKommentar.TabIndex = 13
    Me.CbMitKommentar.Text = "mit Kommentar"
    '
    'CbHonorarSpesen
    '
    Me.CbHonorarSpesen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbHonorarSpesen.Location = New System.Drawing.Point(136, 289)
    Me.CbHonorarSpesen.Name = "CbHonorarSpesen"
    Me.CbHonorarSpesen.Size = New System.Drawing.Size(240, 20)
    Me.CbHonorarSpesen.TabIndex = 14
    Me.CbHonorarSpesen.Text = "Honorar und Spesen zusammen"
    '
    'CbMitLstProTag
    '
    Me.CbMitLstProTag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbMitLstProTag.Location = New System.Drawing.Point(136, 309)
    Me.CbMitLstProTag.Name = "CbMitLstProTag"
    Me.CbMitLstProTag.Size = New System.Drawing.Size(232, 20)
    Me.CbMitLstProTag.TabIndex = 15
    Me.CbMitLstProTag.Text = "mit Leistungen pro Tag"
    '
    'CbReplace
    '
    Me.CbReplace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbReplace.Location = New System.Drawing.Point(136, 249)
    Me.CbReplace.Name = "CbReplace"
    Me.CbReplace.Size = New System.Drawing.Size(280, 20)
    Me.CbReplace.TabIndex = 12
    Me.CbReplace.Text = "Rechnungsdokument(e) überschreiben"
    '
    'Label7
    '
    Me.Label7.Location = New System.Drawing.Point(8, 636)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(128, 20)
    Me.Label7.TabIndex = 169
    Me.Label7.Text = "Verzeichnis Dokumente"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblProjekt
    '
    Me.LblProjekt.AutoSize = true
    Me.LblProjekt.Location = New System.Drawing.Point(246, 68)
    Me.LblProjekt.Margin = New System.Windows.Forms.Padding(0)
    Me.LblProjekt.Name = "LblProjekt"
    Me.LblProjekt.Size = New System.Drawing.Size(40, 13)
    Me.LblProjekt.TabIndex = 172
    Me.LblProjekt.Text = "Projekt"
    Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblProjekt2
    '
    Me.LblProjekt2.AutoSize = true
    Me.LblProjekt2.Location = New System.Drawing.Point(246, 106)
    Me.LblProjekt2.Name = "LblProjekt2"
    Me.LblProjekt2.Size = New System.Drawing.Size(40, 13)
    Me.LblProjekt2.TabIndex = 173
    Me.LblProjekt2.Text = "Projekt"
    Me.LblProjekt2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'CbOhneLst
    '
    Me.CbOhneLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbOhneLst.Location = New System.Drawing.Point(136, 369)
    Me.CbOhneLst.Name = "CbOhneLst"
    Me.CbOhneLst.Size = New System.Drawing.Size(232, 20)
    Me.CbOhneLst.TabIndex = 18
    Me.CbOhneLst.Text = "nur Totale ausweisen"
    '
    'CbMitNichtVerrLst
    '
    Me.CbMitNichtVerrLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbMitNichtVerrLst.Location = New System.Drawing.Point(136, 349)
    Me.CbMitNichtVerrLst.Name = "CbMitNichtVerrLst"
    Me.CbMitNichtVerrLst.Size = New System.Drawing.Size(256, 20)
    Me.CbMitNichtVerrLst.TabIndex = 17
    Me.CbMitNichtVerrLst.Text = "nicht verrechenbare Leistungen ausweisen"
    '
    'BtnDetail
    '
    Me.BtnDetail.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnDetail.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnDetail.Image = CType(resources.GetObject("BtnDetail.Image"),System.Drawing.Image)
    Me.BtnDetail.Location = New System.Drawing.Point(298, 7)
    Me.BtnDetail.Name = "BtnDetail"
    Me.BtnDetail.Size = New System.Drawing.Size(25, 25)
    Me.BtnDetail.TabIndex = 42
    Me.ToolTip1.SetToolTip(Me.BtnDetail, "Detail zur Faktura")
    '
    'BtnAdresse
    '
    Me.BtnAdresse.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnAdresse.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnAdresse.Image = CType(resources.GetObject("BtnAdresse.Image"),System.Drawing.Image)
    Me.BtnAdresse.Location = New System.Drawing.Point(329, 7)
    Me.BtnAdresse.Name = "BtnAdresse"
    Me.BtnAdresse.Size = New System.Drawing.Size(25, 25)
    Me.BtnAdresse.TabIndex = 43
    Me.ToolTip1.SetToolTip(Me.BtnAdresse, "Adresse bearbeiten")
    '
    'CbEZ
    '
    Me.CbEZ.AutoSize = true
    Me.CbEZ.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbEZ.Location = New System.Drawing.Point(136, 506)
    Me.CbEZ.Name = "CbEZ"
    Me.CbEZ.Size = New System.Drawing.Size(183, 17)
    Me.CbEZ.TabIndex = 23
    Me.CbEZ.Text = "nur Einzahlungsschein(e) erstellen"
    '
    'CbEZOhne
    '
    Me.CbEZOhne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbEZOhne.Location = New System.Drawing.Point(136, 546)
    Me.CbEZOhne.Name = "CbEZOhne"
    Me.CbEZOhne.Size = New System.Drawing.Size(232, 20)
    Me.CbEZOhne.TabIndex = 25
    Me.CbEZOhne.Text = "ohne Einzahlungsschein(e) drucken"
    '
    'CbZuAb
    '
    Me.CbZuAb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbZuAb.Location = New System.Drawing.Point(136, 329)
    Me.CbZuAb.Name = "CbZuAb"
    Me.CbZuAb.Size = New System.Drawing.Size(232, 20)
    Me.CbZuAb.TabIndex = 16
    Me.CbZuAb.Text = "Zu- / Abschläge ausweisen"
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(8, 611)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(120, 20)
    Me.Label2.TabIndex = 239
    Me.Label2.Text = "Drucker EZ/Report"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'BtnClose
    '
    Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
    Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnClose.Location = New System.Drawing.Point(217, 8)
    Me.BtnClose.Name = "BtnClose"
    Me.BtnClose.Size = New System.Drawing.Size(75, 23)
    Me.BtnClose.TabIndex = 41
    Me.BtnClose.Text = "&Schliessen"
    Me.BtnClose.UseAppStyling = false
    Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'BtnOK
    '
    Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
    Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnOK.Location = New System.Drawing.Point(136, 8)
    Me.BtnOK.Name = "BtnOK"
    Me.BtnOK.Size = New System.Drawing.Size(75, 23)
    Me.BtnOK.TabIndex = 40
    Me.BtnOK.Text = "&OK"
    Me.BtnOK.UseAppStyling = false
    Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'UneSprache
    '
    Me.UneSprache.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneSprache.Appearance = Appearance1
    Me.UneSprache.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.UneSprache.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneSprache.DisplayMember = ""
    Me.UneSprache.HasMRUList = true
    Me.UneSprache.LimitToList = true
    Me.UneSprache.Location = New System.Drawing.Point(136, 141)
    Me.UneSprache.MaxLength = 50
    Me.UneSprache.Name = "UneSprache"
    Me.UneSprache.Nullable = false
    Me.UneSprache.Size = New System.Drawing.Size(104, 19)
    Me.UneSprache.TabIndex = 4
    Me.UneSprache.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    Me.UneSprache.ValueMember = ""
    '
    'UneVorlage
    '
    Me.UneVorlage.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneVorlage.Appearance = Appearance2
    Me.UneVorlage.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.UneVorlage.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneVorlage.DisplayMember = ""
    Me.UneVorlage.Location = New System.Drawing.Point(136, 166)
    Me.UneVorlage.MaxLength = 50
    Me.UneVorlage.Name = "UneVorlage"
    Me.UneVorlage.Size = New System.Drawing.Size(254, 19)
    Me.UneVorlage.TabIndex = 5
    Me.UneVorlage.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    Me.UneVorlage.ValueMember = ""
    '
    'BtnVorlageBearbeiten
    '
    Me.BtnVorlageBearbeiten.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnVorlageBearbeiten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnVorlageBearbeiten.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnVorlageBearbeiten.Image = CType(resources.GetObject("BtnVorlageBearbeiten.Image"),System.Drawing.Image)
    Me.BtnVorlageBearbeiten.Location = New System.Drawing.Point(396, 162)
    Me.BtnVorlageBearbeiten.Name = "BtnVorlageBearbeiten"
    Me.BtnVorlageBearbeiten.Size = New System.Drawing.Size(24, 24)
    Me.BtnVorlageBearbeiten.TabIndex = 6
    Me.ToolTip1.SetToolTip(Me.BtnVorlageBearbeiten, "Vorlage bearbeiten")
    '
    'ComboInstalledPrinters
    '
    Me.ComboInstalledPrinters.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.ComboInstalledPrinters.Appearance = Appearance3
    Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
    Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.ComboInstalledPrinters.HasMRUList = true
    Me.ComboInstalledPrinters.LimitToList = true
    Me.ComboInstalledPrinters.Location = New System.Drawing.Point(136, 612)
    Me.ComboInstalledPrinters.MaxLength = 50
    Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
    Me.ComboInstalledPrinters.Nullable = false
    Me.ComboInstalledPrinters.Size = New System.Drawing.Size(568, 19)
    Me.ComboInstalledPrinters.TabIndex = 30
    Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'TxtOrdner
    '
    Me.TxtOrdner.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.TxtOrdner.Enabled = false
    Me.TxtOrdner.Location = New System.Drawing.Point(136, 637)
    Me.TxtOrdner.MaxLength = 200
    Me.TxtOrdner.Name = "TxtOrdner"
    Me.TxtOrdner.Size = New System.Drawing.Size(568, 19)
    Me.TxtOrdner.TabIndex = 31
    '
    'UneVonFakNr
    '
    Me.UneVonFakNr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneVonFakNr.Appearance = Appearance4
    Me.UneVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.UneVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneVonFakNr.LimitToList = true
    Me.UneVonFakNr.Location = New System.Drawing.Point(136, 65)
    Me.UneVonFakNr.MaxLength = 30
    Me.UneVonFakNr.Name = "UneVonFakNr"
    Me.UneVonFakNr.Size = New System.Drawing.Size(104, 19)
    Me.UneVonFakNr.TabIndex = 2
    Me.UneVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'UneBisFakNr
    '
    Me.UneBisFakNr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBisFakNr.Appearance = Appearance5
    Me.UneBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.UneBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBisFakNr.LimitToList = true
    Me.UneBisFakNr.Location = New System.Drawing.Point(136, 103)
    Me.UneBisFakNr.MaxLength = 30
    Me.UneBisFakNr.Name = "UneBisFakNr"
    Me.UneBisFakNr.Size = New System.Drawing.Size(104, 19)
    Me.UneBisFakNr.TabIndex = 3
    Me.UneBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'LblProjektKomm
    '
    Me.LblProjektKomm.AutoSize = true
    Me.LblProjektKomm.Location = New System.Drawing.Point(246, 83)
    Me.LblProjektKomm.Name = "LblProjektKomm"
    Me.LblProjektKomm.Size = New System.Drawing.Size(60, 13)
    Me.LblProjektKomm.TabIndex = 240
    Me.LblProjektKomm.Text = "Kommentar"
    Me.LblProjektKomm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblProjekt2Komm
    '
    Me.LblProjekt2Komm.AutoSize = true
    Me.LblProjekt2Komm.Location = New System.Drawing.Point(246, 121)
    Me.LblProjekt2Komm.Name = "LblProjekt2Komm"
    Me.LblProjekt2Komm.Size = New System.Drawing.Size(60, 13)
    Me.LblProjekt2Komm.TabIndex = 241
    Me.LblProjekt2Komm.Text = "Kommentar"
    Me.LblProjekt2Komm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'UneBetrag99
    '
    Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBetrag99.Appearance = Appearance6
    Me.UneBetrag99.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBetrag99.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneBetrag99.Location = New System.Drawing.Point(566, 573)
    Me.UneBetrag99.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
    Me.UneBetrag99.Name = "UneBetrag99"
    Me.UneBetrag99.NullText = "0"
    Me.UneBetrag99.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
    Me.UneBetrag99.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneBetrag99.Size = New System.Drawing.Size(102, 19)
    Me.UneBetrag99.TabIndex = 28
    Me.UneBetrag99.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'LblEZ
    '
    Me.LblEZ.Location = New System.Drawing.Point(8, 504)
    Me.LblEZ.Name = "LblEZ"
    Me.LblEZ.Size = New System.Drawing.Size(128, 20)
    Me.LblEZ.TabIndex = 248
    Me.LblEZ.Text = "Einzahlungsschein(e)"
    Me.LblEZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LbEZ99
    '
    Me.LbEZ99.Location = New System.Drawing.Point(447, 571)
    Me.LbEZ99.Name = "LbEZ99"
    Me.LbEZ99.Size = New System.Drawing.Size(103, 20)
    Me.LbEZ99.TabIndex = 249
    Me.LbEZ99.Text = "letzter Betrag Fr."
    Me.LbEZ99.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblAnzahl
    '
    Me.LblAnzahl.Location = New System.Drawing.Point(133, 571)
    Me.LblAnzahl.Name = "LblAnzahl"
    Me.LblAnzahl.Size = New System.Drawing.Size(53, 20)
    Me.LblAnzahl.TabIndex = 250
    Me.LblAnzahl.Text = "Anzahl"
    Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'UneAnzahl
    '
    Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneAnzahl.Appearance = Appearance7
    Me.UneAnzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneAnzahl.Location = New System.Drawing.Point(192, 572)
    Me.UneAnzahl.MaskInput = "{LOC}nnn"
    Me.UneAnzahl.MaxValue = 20
    Me.UneAnzahl.MinValue = 1
    Me.UneAnzahl.Name = "UneAnzahl"
    Me.UneAnzahl.NullText = "0"
    Me.UneAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneAnzahl.Size = New System.Drawing.Size(48, 19)
    Me.UneAnzahl.TabIndex = 26
    Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'LblEZaCHF
    '
    Me.LblEZaCHF.Location = New System.Drawing.Point(259, 572)
    Me.LblEZaCHF.Name = "LblEZaCHF"
    Me.LblEZaCHF.Size = New System.Drawing.Size(59, 20)
    Me.LblEZaCHF.TabIndex = 252
    Me.LblEZaCHF.Text = "à Fr."
    Me.LblEZaCHF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'UneBetrag
    '
    Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBetrag.Appearance = Appearance8
    Me.UneBetrag.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.UneBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneBetrag.Enabled = false
    Me.UneBetrag.Location = New System.Drawing.Point(324, 573)
    Me.UneBetrag.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
    Me.UneBetrag.Name = "UneBetrag"
    Me.UneBetrag.NullText = "0"
    Me.UneBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
    Me.UneBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneBetrag.Size = New System.Drawing.Size(92, 19)
    Me.UneBetrag.TabIndex = 27
    Me.UneBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'CbEZDirekt
    '
    Me.CbEZDirekt.AutoSize = true
    Me.CbEZDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbEZDirekt.Location = New System.Drawing.Point(136, 526)
    Me.CbEZDirekt.Name = "CbEZDirekt"
    Me.CbEZDirekt.Size = New System.Drawing.Size(211, 17)
    Me.CbEZDirekt.TabIndex = 24
    Me.CbEZDirekt.Text = "Einzahlungsschein(e) direkt auf &Drucker"
    '
    'LblOptionen
    '
    Me.LblOptionen.Location = New System.Drawing.Point(8, 249)
    Me.LblOptionen.Name = "LblOptionen"
    Me.LblOptionen.Size = New System.Drawing.Size(72, 20)
    Me.LblOptionen.TabIndex = 253
    Me.LblOptionen.Text = "Optionen"
    Me.LblOptionen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label10
    '
    Me.Label10.Location = New System.Drawing.Point(447, 188)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(211, 20)
    Me.Label10.TabIndex = 254
    Me.Label10.Text = "Adresse für Faktura wählen"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblReAdresseNeu
    '
    Me.LblReAdresseNeu.AutoSize = true
    Me.LblReAdresseNeu.Location = New System.Drawing.Point(447, 288)
    Me.LblReAdresseNeu.Name = "LblReAdresseNeu"
    Me.LblReAdresseNeu.Size = New System.Drawing.Size(45, 13)
    Me.LblReAdresseNeu.TabIndex = 255
    Me.LblReAdresseNeu.Text = "Adresse"
    Me.LblReAdresseNeu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LbAdressen
    '
    Me.LbAdressen.FormattingEnabled = true
    Me.LbAdressen.Location = New System.Drawing.Point(450, 213)
    Me.LbAdressen.Name = "LbAdressen"
    Me.LbAdressen.Size = New System.Drawing.Size(254, 69)
    Me.LbAdressen.TabIndex = 258
    '
    'SqlConnection1
    '
    Me.SqlConnection1.FireInfoMessageEventOnUserErrors = false
    '
    'SqlSelectCommand1
    '
    Me.SqlSelectCommand1.CommandText = "SELECT        ProjekteId, ProjekteCode, ProjekteNummer"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"FROM            mProjekte"
    '
    'SqlUpdateCommand1
    '
    Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 0, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 0, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_ProjekteNummer", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, CType(0,Byte), CType(0,Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, true, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
    '
    'SqlDeleteCommand1
    '
    Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_ProjekteNummer", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, CType(0,Byte), CType(0,Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, true, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, false, CType(0,Byte), CType(0,Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
    '
    'SqlDataAdapter1
    '
    Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
    Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
    Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
    Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
    '
    'CbFix
    '
    Me.CbFix.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbFix.Location = New System.Drawing.Point(674, 570)
    Me.CbFix.Name = "CbFix"
    Me.CbFix.Size = New System.Drawing.Size(39, 24)
    Me.CbFix.TabIndex = 29
    Me.CbFix.Text = "fix"
    '
    'CbDirektDoc
    '
    Me.CbDirektDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbDirektDoc.Location = New System.Drawing.Point(136, 389)
    Me.CbDirektDoc.Name = "CbDirektDoc"
    Me.CbDirektDoc.Size = New System.Drawing.Size(304, 20)
    Me.CbDirektDoc.TabIndex = 19
    Me.CbDirektDoc.Text = "Word Rechnungsdokument direkt auf Drucker"
    '
    'BtnAnhang
    '
    Me.BtnAnhang.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnAnhang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnAnhang.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnAnhang.Image = CType(resources.GetObject("BtnAnhang.Image"),System.Drawing.Image)
    Me.BtnAnhang.Location = New System.Drawing.Point(481, 7)
    Me.BtnAnhang.Name = "BtnAnhang"
    Me.BtnAnhang.Size = New System.Drawing.Size(25, 25)
    Me.BtnAnhang.TabIndex = 48
    Me.ToolTip1.SetToolTip(Me.BtnAnhang, "Anhang ansehen")
    '
    'BtnAnhangNeu
    '
    Me.BtnAnhangNeu.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnAnhangNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnAnhangNeu.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnAnhangNeu.Image = CType(resources.GetObject("BtnAnhangNeu.Image"),System.Drawing.Image)
    Me.BtnAnhangNeu.Location = New System.Drawing.Point(450, 7)
    Me.BtnAnhangNeu.Name = "BtnAnhangNeu"
    Me.BtnAnhangNeu.Size = New System.Drawing.Size(25, 25)
    Me.BtnAnhangNeu.TabIndex = 47
    Me.ToolTip1.SetToolTip(Me.BtnAnhangNeu, "Anhang einlesen")
    '
    'BtnEmail
    '
    Me.BtnEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnEmail.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnEmail.Image = CType(resources.GetObject("BtnEmail.Image"),System.Drawing.Image)
    Me.BtnEmail.Location = New System.Drawing.Point(396, 210)
    Me.BtnEmail.Name = "BtnEmail"
    Me.BtnEmail.Size = New System.Drawing.Size(25, 25)
    Me.BtnEmail.TabIndex = 11
    Me.ToolTip1.SetToolTip(Me.BtnEmail, "E-Mail Rechnung und Einzahlungsschein")
    '
    'BtnWordPDF
    '
    Me.BtnWordPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnWordPDF.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnWordPDF.Image = CType(resources.GetObject("BtnWordPDF.Image"),System.Drawing.Image)
    Me.BtnWordPDF.Location = New System.Drawing.Point(343, 210)
    Me.BtnWordPDF.Name = "BtnWordPDF"
    Me.BtnWordPDF.Size = New System.Drawing.Size(25, 25)
    Me.BtnWordPDF.TabIndex = 9
    Me.ToolTip1.SetToolTip(Me.BtnWordPDF, "Worddokument auf PDF Vorlage kopieren und bearbeiten")
    '
    'BtnProjekte
    '
    Me.BtnProjekte.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnProjekte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnProjekte.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnProjekte.Image = CType(resources.GetObject("BtnProjekte.Image"),System.Drawing.Image)
    Me.BtnProjekte.Location = New System.Drawing.Point(360, 7)
    Me.BtnProjekte.Name = "BtnProjekte"
    Me.BtnProjekte.Size = New System.Drawing.Size(25, 25)
    Me.BtnProjekte.TabIndex = 44
    Me.ToolTip1.SetToolTip(Me.BtnProjekte, "Projekt bearbeiten")
    '
    'BtnOrdner
    '
    Me.BtnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnOrdner.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnOrdner.Image = CType(resources.GetObject("BtnOrdner.Image"),System.Drawing.Image)
    Me.BtnOrdner.Location = New System.Drawing.Point(391, 7)
    Me.BtnOrdner.Name = "BtnOrdner"
    Me.BtnOrdner.Size = New System.Drawing.Size(25, 25)
    Me.BtnOrdner.TabIndex = 45
    Me.ToolTip1.SetToolTip(Me.BtnOrdner, "Verzeichnis der Adresse für Faktura öffnen")
    '
    'BtnZahlungen
    '
    Me.BtnZahlungen.Cursor = System.Windows.Forms.Cursors.Hand
    Me.BtnZahlungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnZahlungen.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnZahlungen.Image = CType(resources.GetObject("BtnZahlungen.Image"),System.Drawing.Image)
    Me.BtnZahlungen.Location = New System.Drawing.Point(422, 7)
    Me.BtnZahlungen.Name = "BtnZahlungen"
    Me.BtnZahlungen.Size = New System.Drawing.Size(25, 25)
    Me.BtnZahlungen.TabIndex = 46
    Me.ToolTip1.SetToolTip(Me.BtnZahlungen, "Zahlungen Übersicht")
    '
    'BtnEinPDF
    '
    Me.BtnEinPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnEinPDF.ForeColor = System.Drawing.SystemColors.Control
    Me.BtnEinPDF.Image = CType(resources.GetObject("BtnEinPDF.Image"),System.Drawing.Image)
    Me.BtnEinPDF.Location = New System.Drawing.Point(367, 210)
    Me.BtnEinPDF.Name = "BtnEinPDF"
    Me.BtnEinPDF.Size = New System.Drawing.Size(25, 25)
    Me.BtnEinPDF.TabIndex = 10
    Me.ToolTip1.SetToolTip(Me.BtnEinPDF, "PDF Dateien zu einer PDF zusammenfügen")
    '
    'LblDokumentart
    '
    Me.LblDokumentart.Location = New System.Drawing.Point(8, 212)
    Me.LblDokumentart.Name = "LblDokumentart"
    Me.LblDokumentart.Size = New System.Drawing.Size(120, 20)
    Me.LblDokumentart.TabIndex = 259
    Me.LblDokumentart.Text = "Rechnungsart"
    Me.LblDokumentart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblAdresseAktuellTitel
    '
    Me.LblAdresseAktuellTitel.Location = New System.Drawing.Point(447, 392)
    Me.LblAdresseAktuellTitel.Name = "LblAdresseAktuellTitel"
    Me.LblAdresseAktuellTitel.Size = New System.Drawing.Size(211, 20)
    Me.LblAdresseAktuellTitel.TabIndex = 261
    Me.LblAdresseAktuellTitel.Text = "Rechnungsadresse"
    Me.LblAdresseAktuellTitel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblAdresseAktuell
    '
    Me.LblAdresseAktuell.AutoSize = true
    Me.LblAdresseAktuell.Location = New System.Drawing.Point(447, 416)
    Me.LblAdresseAktuell.Name = "LblAdresseAktuell"
    Me.LblAdresseAktuell.Size = New System.Drawing.Size(45, 13)
    Me.LblAdresseAktuell.TabIndex = 262
    Me.LblAdresseAktuell.Text = "Adresse"
    Me.LblAdresseAktuell.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'URbWord
    '
    Me.URbWord.Checked = true
    Me.URbWord.Location = New System.Drawing.Point(136, 213)
    Me.URbWord.Name = "URbWord"
    Me.URbWord.Size = New System.Drawing.Size(92, 20)
    Me.URbWord.TabIndex = 7
    Me.URbWord.Text = "Worddatei"
    '
    'URbReport
    '
    Me.URbReport.Location = New System.Drawing.Point(227, 213)
    Me.URbReport.Name = "URbReport"
    Me.URbReport.Size = New System.Drawing.Size(120, 20)
    Me.URbReport.TabIndex = 8
    Me.URbReport.TabStop = false
    Me.URbReport.Text = "Report"
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(246, 140)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(66, 20)
    Me.Label1.TabIndex = 265
    Me.Label1.Text = "Versandart "
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblVersandart
    '
    Me.LblVersandart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.LblVersandart.Location = New System.Drawing.Point(329, 140)
    Me.LblVersandart.Name = "LblVersandart"
    Me.LblVersandart.Size = New System.Drawing.Size(61, 20)
    Me.LblVersandart.TabIndex = 266
    Me.LblVersandart.Text = "Post"
    Me.LblVersandart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'CbDirektReport
    '
    Me.CbDirektReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbDirektReport.Location = New System.Drawing.Point(136, 409)
    Me.CbDirektReport.Name = "CbDirektReport"
    Me.CbDirektReport.Size = New System.Drawing.Size(304, 20)
    Me.CbDirektReport.TabIndex = 20
    Me.CbDirektReport.Text = "direkt auf Drucker"
    '
    'CmbProjekteNummer
    '
    Me.CmbProjekteNummer.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.CmbProjekteNummer.Appearance = Appearance9
    Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CmbProjekteNummer.DataMember = "mProjekte"
    Me.CmbProjekteNummer.DataSource = Me.DsProjekte1
    Me.CmbProjekteNummer.DisplayMember = "ProjekteNummer"
    Me.CmbProjekteNummer.HasMRUList = true
    Me.CmbProjekteNummer.Location = New System.Drawing.Point(584, 41)
    Me.CmbProjekteNummer.MaxLength = 50
    Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
    Me.CmbProjekteNummer.Size = New System.Drawing.Size(120, 19)
    Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
    Me.CmbProjekteNummer.TabIndex = 1
    Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    Me.CmbProjekteNummer.ValueMember = "ProjekteId"
    '
    'DsProjekte1
    '
    Me.DsProjekte1.DataSetName = "dsProjekte"
    Me.DsProjekte1.Locale = New System.Globalization.CultureInfo("de-CH")
    Me.DsProjekte1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    '
    'CmbProjekteCode
    '
    Me.CmbProjekteCode.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
    Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.CmbProjekteCode.Appearance = Appearance10
    Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
    Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CmbProjekteCode.DataMember = "mProjekte"
    Me.CmbProjekteCode.DataSource = Me.DsProjekte1
    Me.CmbProjekteCode.DisplayMember = "ProjekteCode"
    Me.CmbProjekteCode.HasMRUList = true
    Me.CmbProjekteCode.Location = New System.Drawing.Point(136, 41)
    Me.CmbProjekteCode.MaxLength = 50
    Me.CmbProjekteCode.Name = "CmbProjekteCode"
    Me.CmbProjekteCode.NullText = " "
    Me.CmbProjekteCode.Size = New System.Drawing.Size(370, 19)
    Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
    Me.CmbProjekteCode.TabIndex = 0
    Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    Me.CmbProjekteCode.ValueMember = "ProjekteId"
    '
    'Label8
    '
    Me.Label8.Location = New System.Drawing.Point(8, 445)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(128, 20)
    Me.Label8.TabIndex = 268
    Me.Label8.Text = "Detail zur Faktura"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'CbDetail1
    '
    Me.CbDetail1.AutoSize = true
    Me.CbDetail1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbDetail1.Location = New System.Drawing.Point(136, 447)
    Me.CbDetail1.Name = "CbDetail1"
    Me.CbDetail1.Size = New System.Drawing.Size(194, 17)
    Me.CbDetail1.TabIndex = 21
    Me.CbDetail1.Text = "Detail 1 zu Faktura als PDF erstellen"
    '
    'CbDetailWord
    '
    Me.CbDetailWord.AutoSize = true
    Me.CbDetailWord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CbDetailWord.Location = New System.Drawing.Point(136, 468)
    Me.CbDetailWord.Name = "CbDetailWord"
    Me.CbDetailWord.Size = New System.Drawing.Size(234, 17)
    Me.CbDetailWord.TabIndex = 22
    Me.CbDetailWord.Text = "Detail zu Faktura im Worddokument erstellen"
    '
    'FrmFakturenBearbeiten
    '
    Me.AcceptButton = Me.BtnOK
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.BtnClose
    Me.ClientSize = New System.Drawing.Size(764, 694)
    Me.Controls.Add(Me.BtnEinPDF)
    Me.Controls.Add(Me.BtnZahlungen)
    Me.Controls.Add(Me.CbDetailWord)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.CbDetail1)
    Me.Controls.Add(Me.BtnOrdner)
    Me.Controls.Add(Me.BtnProjekte)
    Me.Controls.Add(Me.CbDirektReport)
    Me.Controls.Add(Me.LblVersandart)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.BtnWordPDF)
    Me.Controls.Add(Me.URbReport)
    Me.Controls.Add(Me.URbWord)
    Me.Controls.Add(Me.LblAdresseAktuell)
    Me.Controls.Add(Me.LblAdresseAktuellTitel)
    Me.Controls.Add(Me.LblDokumentart)
    Me.Controls.Add(Me.BtnEmail)
    Me.Controls.Add(Me.BtnAnhangNeu)
    Me.Controls.Add(Me.BtnAnhang)
    Me.Controls.Add(Me.CbDirektDoc)
    Me.Controls.Add(Me.CbFix)
    Me.Controls.Add(Me.LbAdressen)
    Me.Controls.Add(Me.LblReAdresseNeu)
    Me.Controls.Add(Me.Label10)
    Me.Controls.Add(Me.LblOptionen)
    Me.Controls.Add(Me.CbEZDirekt)
    Me.Controls.Add(Me.UneBetrag)
    Me.Controls.Add(Me.LblEZaCHF)
    Me.Controls.Add(Me.UneAnzahl)
    Me.Controls.Add(Me.LblAnzahl)
    Me.Controls.Add(Me.LbEZ99)
    Me.Controls.Add(Me.UneBetrag99)
    Me.Controls.Add(Me.LblEZ)
    Me.Controls.Add(Me.LblProjekt2Komm)
    Me.Controls.Add(Me.LblProjektKomm)
    Me.Controls.Add(Me.UneBisFakNr)
    Me.Controls.Add(Me.UneVonFakNr)
    Me.Controls.Add(Me.TxtOrdner)
    Me.Controls.Add(Me.ComboInstalledPrinters)
    Me.Controls.Add(Me.BtnVorlageBearbeiten)
    Me.Controls.Add(Me.UneVorlage)
    Me.Controls.Add(Me.UneSprache)
    Me.Controls.Add(Me.CmbProjekteNummer)
    Me.Controls.Add(Me.CmbProjekteCode)
    Me.Controls.Add(Me.BtnClose)
    Me.Controls.Add(Me.BtnOK)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.CbZuAb)
    Me.Controls.Add(Me.CbEZOhne)
    Me.Controls.Add(Me.CbEZ)
    Me.Controls.Add(Me.BtnAdresse)
    Me.Controls.Add(Me.BtnDetail)
    Me.Controls.Add(Me.CbMitNichtVerrLst)
    Me.Controls.Add(Me.CbOhneLst)
    Me.Controls.Add(Me.LblProjekt2)
    Me.Controls.Add(Me.LblProjekt)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.CbReplace)
    Me.Controls.Add(Me.CbMitLstProTag)
    Me.Controls.Add(Me.CbHonorarSpesen)
    Me.Controls.Add(Me.CbMitKommentar)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.LblProjektNr)
    Me.Controls.Add(Me.LbProjekt)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    Me.MaximizeBox = false
    Me.MinimizeBox = false
    Me.MinimumSize = New System.Drawing.Size(720, 650)
    Me.Name = "FrmFakturenBearbeiten"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Fakturen bearbeiten"
    CType (Me.UneSprache, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneVorlage, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneVonFakNr, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneBisFakNr, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneBetrag99, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.UneBetrag, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.URbWord, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.URbReport, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.DsProjekte1, System.ComponentModel.ISupportInitialize).EndInit
    CType (Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
End Class
