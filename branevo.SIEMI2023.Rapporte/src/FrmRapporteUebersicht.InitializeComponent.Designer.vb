Partial Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapporteUebersicht))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem17 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem18 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem19 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.BtnEinstellungen = New System.Windows.Forms.Button
        Me.LblFakturiert = New System.Windows.Forms.Label
        Me.LblRapportArt = New System.Windows.Forms.Label
        Me.PanelTageszeiten = New System.Windows.Forms.Panel
        Me.LbDiffErfasst = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxtZeit4b = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeit4v = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeit3b = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeit3v = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtSaldoTageszeiten = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtZeit2b = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeit2v = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtZeit1b = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeit1v = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.Label5 = New System.Windows.Forms.Label
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton
        Me.BtnNeuSave = New Infragistics.Win.Misc.UltraButton
        Me.PanelUebersicht = New System.Windows.Forms.Panel
        Me.CmsGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuRapporteId = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuAnsatzNummer = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuLeistungenFaktor = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuBetrag = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuFakturenNummer = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuRabatt = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuProAnzahl = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuZeitEinGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuZeitAusGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.LblSpesenAbgerechnet = New System.Windows.Forms.Label
        Me.LblVisum1abgegeben = New System.Windows.Forms.Label
        Me.CbRapportFensterProgrammStartAus = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UneRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.BtnSuchen = New Infragistics.Win.Misc.UltraButton
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton
        Me.BtnCopy = New Infragistics.Win.Misc.UltraButton
        Me.BtnDelete = New Infragistics.Win.Misc.UltraButton
        Me.CmbKurzzeichen = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.BtnDrucken2 = New System.Windows.Forms.Button
        Me.BtnDrucken = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbBudget = New System.Windows.Forms.RadioButton
        Me.RbAufgaben = New System.Windows.Forms.RadioButton
        Me.RbRapport = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblKurzz = New System.Windows.Forms.Label
        Me.PanelBearbeiten = New System.Windows.Forms.Panel
        Me.BtnKopieren2 = New System.Windows.Forms.Button
        Me.BtnKopieren1 = New System.Windows.Forms.Button
        Me.CbTextFestBem = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.BtnValidierenBem = New System.Windows.Forms.Button
        Me.BtnTextKonsBem = New System.Windows.Forms.Button
        Me.TxtBemerkung = New System.Windows.Forms.RichTextBox
        Me.CmsKommentar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsKommentar1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsKommentar2 = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsKommentar3 = New System.Windows.Forms.ToolStripMenuItem
        Me.LblBemerkung = New System.Windows.Forms.Label
        Me.TxtKommentar = New System.Windows.Forms.RichTextBox
        Me.BtnValidieren = New System.Windows.Forms.Button
        Me.UneProAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.LblProAnz = New System.Windows.Forms.Label
        Me.UneRabatt = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.LblRabatt = New System.Windows.Forms.Label
        Me.BtnAnhangNeu = New System.Windows.Forms.Button
        Me.BtnAnhang = New System.Windows.Forms.Button
        Me.BtnProSuchen = New System.Windows.Forms.Button
        Me.TxtSaldo = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UneFaktorBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.BtnHeute = New Infragistics.Win.Misc.UltraButton
        Me.CbAnzahlFesthalten = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.TxtZeitBis = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeitVon = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.CbTextFest = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.CbLstFesthalten = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UneAnsatzBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.CmbAnsatzNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbLeistungsCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbLeistungsbezeichnung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UneMinuten = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneStunden = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneAnzahlFW = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.CmbWaehrung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.DtpRapDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.LblTag = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.BtnTextKons = New System.Windows.Forms.Button
        Me.LblMin = New System.Windows.Forms.Label
        Me.BtnBisZeit = New System.Windows.Forms.Button
        Me.BtnVonZeit = New System.Windows.Forms.Button
        Me.LblAnsVon = New System.Windows.Forms.Label
        Me.LblBemerkungen = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LblFaktor = New System.Windows.Forms.Label
        Me.LblFW = New System.Windows.Forms.Label
        Me.LblEinheit = New System.Windows.Forms.Label
        Me.LblKommentar = New System.Windows.Forms.Label
        Me.LblZeit = New System.Windows.Forms.Label
        Me.LblAnzahl = New System.Windows.Forms.Label
        Me.LblRapZusatz = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LblAnsatzBetrag = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.LblProjektNr = New System.Windows.Forms.Label
        Me.LblProjekt = New System.Windows.Forms.Label
        Me.LblStd = New System.Windows.Forms.Label
        Me.LblDatum = New System.Windows.Forms.Label
        Me.PanelInfo = New System.Windows.Forms.Panel
        Me.LbBudgetStdProzent = New System.Windows.Forms.Label
        Me.LblBudgetStd = New System.Windows.Forms.Label
        Me.PbBudgetStd = New System.Windows.Forms.ProgressBar
        Me.LbBudgetProzent = New System.Windows.Forms.Label
        Me.LbLimProzent = New System.Windows.Forms.Label
        Me.LblBudget = New System.Windows.Forms.Label
        Me.PbBudget = New System.Windows.Forms.ProgressBar
        Me.LblLim = New System.Windows.Forms.Label
        Me.PbLimite = New System.Windows.Forms.ProgressBar
        Me.LblProInfo = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.UpInfo = New Infragistics.Win.Misc.UltraPanel
        Me.UlInfo = New Infragistics.Win.Misc.UltraLabel
        Me.UpFerien = New Infragistics.Win.Misc.UltraPanel
        Me.LblText62 = New System.Windows.Forms.Label
        Me.LblText52 = New System.Windows.Forms.Label
        Me.LblText42 = New System.Windows.Forms.Label
        Me.LblText61 = New System.Windows.Forms.Label
        Me.LblText51 = New System.Windows.Forms.Label
        Me.LblText41 = New System.Windows.Forms.Label
        Me.LblText6 = New System.Windows.Forms.Label
        Me.LblText5 = New System.Windows.Forms.Label
        Me.LblText4 = New System.Windows.Forms.Label
        Me.UpUeberzeit = New Infragistics.Win.Misc.UltraPanel
        Me.LblText3 = New System.Windows.Forms.Label
        Me.LblText32 = New System.Windows.Forms.Label
        Me.LblText22 = New System.Windows.Forms.Label
        Me.LblText31 = New System.Windows.Forms.Label
        Me.LblText21 = New System.Windows.Forms.Label
        Me.LblText1 = New System.Windows.Forms.Label
        Me.LblText2 = New System.Windows.Forms.Label
        Me.LblText12 = New System.Windows.Forms.Label
        Me.LblText11 = New System.Windows.Forms.Label
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton
        Me.CmbGJahr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbKurzzeichen1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.UpBisDatum = New Infragistics.Win.Misc.UltraPanel
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.UneRapNr1 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.RBZeitbereich = New System.Windows.Forms.RadioButton
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.RBRapportNr = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.LblGJahr = New System.Windows.Forms.Label
        Me.LblText0 = New System.Windows.Forms.Label
        Me.LblText02 = New System.Windows.Forms.Label
        Me.LblText01 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.UltraSpellChecker = New Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker(Me.components)
        Me.CmnuRapBe = New System.Windows.Forms.ContextMenu
        Me.MnuZeitAusEin = New System.Windows.Forms.MenuItem
        Me.MnuTageszeitEinAus = New System.Windows.Forms.MenuItem
        Me.MnuZeitStdMin = New System.Windows.Forms.MenuItem
        Me.MnuFWAusEin = New System.Windows.Forms.MenuItem
        Me.MnuProInfoAusEin = New System.Windows.Forms.MenuItem
        Me.MnuProVorschau = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MnuTabProNr = New System.Windows.Forms.MenuItem
        Me.MnuTabAnsNr = New System.Windows.Forms.MenuItem
        Me.MnuTabAnsBet = New System.Windows.Forms.MenuItem
        Me.MnuTabLstBez = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MnuJJJJKW = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MnuTextkonserven = New System.Windows.Forms.MenuItem
        Me.MnuPositionshalter = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.AppStylistRuntime1 = New Infragistics.Win.AppStyling.Runtime.AppStylistRuntime(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PanelTageszeiten.SuspendLayout()
        CType(Me.TxtSaldoTageszeiten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelUebersicht.SuspendLayout()
        Me.CmsGrid.SuspendLayout()
        CType(Me.CbRapportFensterProgrammStartAus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbKurzzeichen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.PanelBearbeiten.SuspendLayout()
        CType(Me.CbTextFestBem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CmsKommentar.SuspendLayout()
        CType(Me.UneProAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRabatt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSaldo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFaktorBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbAnzahlFesthalten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbTextFest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbLstFesthalten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnsatzBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAnsatzNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungsbezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMinuten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneStunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpRapDat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.UpInfo.ClientArea.SuspendLayout()
        Me.UpInfo.SuspendLayout()
        Me.UpFerien.ClientArea.SuspendLayout()
        Me.UpFerien.SuspendLayout()
        Me.UpUeberzeit.ClientArea.SuspendLayout()
        Me.UpUeberzeit.SuspendLayout()
        CType(Me.CmbGJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbKurzzeichen1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.UpBisDatum.ClientArea.SuspendLayout()
        Me.UpBisDatum.SuspendLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRapNr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraSpellChecker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1332, 778)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.BtnEinstellungen)
        Me.TabPage1.Controls.Add(Me.LblFakturiert)
        Me.TabPage1.Controls.Add(Me.LblRapportArt)
        Me.TabPage1.Controls.Add(Me.PanelTageszeiten)
        Me.TabPage1.Controls.Add(Me.BtnQuit)
        Me.TabPage1.Controls.Add(Me.BtnNeuSave)
        Me.TabPage1.Controls.Add(Me.PanelUebersicht)
        Me.TabPage1.Controls.Add(Me.PanelBearbeiten)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1324, 752)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rapporte bearbeiten"
        '
        'BtnEinstellungen
        '
        Me.BtnEinstellungen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnEinstellungen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEinstellungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEinstellungen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnEinstellungen.Image = CType(resources.GetObject("BtnEinstellungen.Image"), System.Drawing.Image)
        Me.BtnEinstellungen.Location = New System.Drawing.Point(266, 358)
        Me.BtnEinstellungen.Name = "BtnEinstellungen"
        Me.BtnEinstellungen.Size = New System.Drawing.Size(25, 25)
        Me.BtnEinstellungen.TabIndex = 257
        Me.ToolTip1.SetToolTip(Me.BtnEinstellungen, "Einstellungen bearbeiten")
        '
        'LblFakturiert
        '
        Me.LblFakturiert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFakturiert.AutoSize = True
        Me.LblFakturiert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFakturiert.ForeColor = System.Drawing.Color.Red
        Me.LblFakturiert.Location = New System.Drawing.Point(1140, 363)
        Me.LblFakturiert.Name = "LblFakturiert"
        Me.LblFakturiert.Size = New System.Drawing.Size(115, 13)
        Me.LblFakturiert.TabIndex = 251
        Me.LblFakturiert.Text = "* F a k t u r i e r t *"
        Me.LblFakturiert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblFakturiert.UseMnemonic = False
        '
        'LblRapportArt
        '
        Me.LblRapportArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblRapportArt.AutoSize = True
        Me.LblRapportArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRapportArt.ForeColor = System.Drawing.Color.Red
        Me.LblRapportArt.Location = New System.Drawing.Point(1140, 363)
        Me.LblRapportArt.Name = "LblRapportArt"
        Me.LblRapportArt.Size = New System.Drawing.Size(85, 13)
        Me.LblRapportArt.TabIndex = 252
        Me.LblRapportArt.Text = "* B u d g e t *"
        Me.LblRapportArt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelTageszeiten
        '
        Me.PanelTageszeiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelTageszeiten.Controls.Add(Me.LbDiffErfasst)
        Me.PanelTageszeiten.Controls.Add(Me.Label16)
        Me.PanelTageszeiten.Controls.Add(Me.Label15)
        Me.PanelTageszeiten.Controls.Add(Me.Label11)
        Me.PanelTageszeiten.Controls.Add(Me.Label12)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit4b)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit4v)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit3b)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit3v)
        Me.PanelTageszeiten.Controls.Add(Me.TxtSaldoTageszeiten)
        Me.PanelTageszeiten.Controls.Add(Me.Label10)
        Me.PanelTageszeiten.Controls.Add(Me.Label8)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit2b)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit2v)
        Me.PanelTageszeiten.Controls.Add(Me.Label6)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit1b)
        Me.PanelTageszeiten.Controls.Add(Me.TxtZeit1v)
        Me.PanelTageszeiten.Controls.Add(Me.Label5)
        Me.PanelTageszeiten.Location = New System.Drawing.Point(492, 351)
        Me.PanelTageszeiten.Name = "PanelTageszeiten"
        Me.PanelTageszeiten.Size = New System.Drawing.Size(642, 35)
        Me.PanelTageszeiten.TabIndex = 254
        '
        'LbDiffErfasst
        '
        Me.LbDiffErfasst.ForeColor = System.Drawing.Color.Red
        Me.LbDiffErfasst.Location = New System.Drawing.Point(206, 9)
        Me.LbDiffErfasst.Name = "LbDiffErfasst"
        Me.LbDiffErfasst.Size = New System.Drawing.Size(52, 20)
        Me.LbDiffErfasst.TabIndex = 271
        Me.LbDiffErfasst.Text = " 0.00"
        Me.LbDiffErfasst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(435, 8)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 20)
        Me.Label16.TabIndex = 270
        Me.Label16.Text = "/"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(483, 8)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 20)
        Me.Label15.TabIndex = 269
        Me.Label15.Text = "-"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(528, 8)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(10, 20)
        Me.Label11.TabIndex = 268
        Me.Label11.Text = "/"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(573, 8)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(10, 20)
        Me.Label12.TabIndex = 267
        Me.Label12.Text = "-"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtZeit4b
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit4b.Appearance = Appearance1
        Me.TxtZeit4b.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit4b.InputMask = "{LOC}hh:mm"
        Me.TxtZeit4b.Location = New System.Drawing.Point(583, 9)
        Me.TxtZeit4b.Name = "TxtZeit4b"
        Me.TxtZeit4b.NonAutoSizeHeight = 20
        Me.TxtZeit4b.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit4b.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit4b.TabIndex = 266
        Me.TxtZeit4b.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit4b.Text = ":"
        '
        'TxtZeit4v
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit4v.Appearance = Appearance2
        Me.TxtZeit4v.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit4v.InputMask = "{LOC}hh:mm"
        Me.TxtZeit4v.Location = New System.Drawing.Point(538, 9)
        Me.TxtZeit4v.Name = "TxtZeit4v"
        Me.TxtZeit4v.NonAutoSizeHeight = 20
        Me.TxtZeit4v.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit4v.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit4v.TabIndex = 265
        Me.TxtZeit4v.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit4v.Text = ":"
        '
        'TxtZeit3b
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit3b.Appearance = Appearance3
        Me.TxtZeit3b.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit3b.InputMask = "{LOC}hh:mm"
        Me.TxtZeit3b.Location = New System.Drawing.Point(493, 9)
        Me.TxtZeit3b.Name = "TxtZeit3b"
        Me.TxtZeit3b.NonAutoSizeHeight = 20
        Me.TxtZeit3b.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit3b.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit3b.TabIndex = 259
        Me.TxtZeit3b.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit3b.Text = ":"
        '
        'TxtZeit3v
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit3v.Appearance = Appearance4
        Me.TxtZeit3v.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit3v.InputMask = "{LOC}hh:mm"
        Me.TxtZeit3v.Location = New System.Drawing.Point(448, 9)
        Me.TxtZeit3v.Name = "TxtZeit3v"
        Me.TxtZeit3v.NonAutoSizeHeight = 20
        Me.TxtZeit3v.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit3v.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit3v.TabIndex = 258
        Me.TxtZeit3v.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit3v.Text = ":"
        '
        'TxtSaldoTageszeiten
        '
        Appearance5.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtSaldoTageszeiten.Appearance = Appearance5
        Me.TxtSaldoTageszeiten.AutoSize = False
        Me.TxtSaldoTageszeiten.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSaldoTageszeiten.Enabled = False
        Me.TxtSaldoTageszeiten.Location = New System.Drawing.Point(136, 9)
        Me.TxtSaldoTageszeiten.MaxLength = 2
        Me.TxtSaldoTageszeiten.Name = "TxtSaldoTageszeiten"
        Me.TxtSaldoTageszeiten.Size = New System.Drawing.Size(60, 20)
        Me.TxtSaldoTageszeiten.TabIndex = 262
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(344, 8)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 20)
        Me.Label10.TabIndex = 261
        Me.Label10.Text = "/"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(389, 8)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(10, 20)
        Me.Label8.TabIndex = 260
        Me.Label8.Text = "-"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtZeit2b
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit2b.Appearance = Appearance6
        Me.TxtZeit2b.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit2b.InputMask = "{LOC}hh:mm"
        Me.TxtZeit2b.Location = New System.Drawing.Point(399, 9)
        Me.TxtZeit2b.Name = "TxtZeit2b"
        Me.TxtZeit2b.NonAutoSizeHeight = 20
        Me.TxtZeit2b.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit2b.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit2b.TabIndex = 257
        Me.TxtZeit2b.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit2b.Text = ":"
        '
        'TxtZeit2v
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit2v.Appearance = Appearance7
        Me.TxtZeit2v.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit2v.InputMask = "{LOC}hh:mm"
        Me.TxtZeit2v.Location = New System.Drawing.Point(354, 9)
        Me.TxtZeit2v.Name = "TxtZeit2v"
        Me.TxtZeit2v.NonAutoSizeHeight = 20
        Me.TxtZeit2v.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit2v.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit2v.TabIndex = 256
        Me.TxtZeit2v.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit2v.Text = ":"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(299, 8)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 20)
        Me.Label6.TabIndex = 259
        Me.Label6.Text = "-"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtZeit1b
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit1b.Appearance = Appearance8
        Me.TxtZeit1b.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit1b.InputMask = "{LOC}hh:mm"
        Me.TxtZeit1b.Location = New System.Drawing.Point(309, 9)
        Me.TxtZeit1b.Name = "TxtZeit1b"
        Me.TxtZeit1b.NonAutoSizeHeight = 20
        Me.TxtZeit1b.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit1b.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit1b.TabIndex = 255
        Me.TxtZeit1b.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit1b.Text = ":"
        '
        'TxtZeit1v
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeit1v.Appearance = Appearance9
        Me.TxtZeit1v.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeit1v.InputMask = "{LOC}hh:mm"
        Me.TxtZeit1v.Location = New System.Drawing.Point(264, 9)
        Me.TxtZeit1v.Name = "TxtZeit1v"
        Me.TxtZeit1v.NonAutoSizeHeight = 20
        Me.TxtZeit1v.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeit1v.Size = New System.Drawing.Size(35, 20)
        Me.TxtZeit1v.TabIndex = 254
        Me.TxtZeit1v.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.TxtZeit1v.Text = ":"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(58, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 20)
        Me.Label5.TabIndex = 258
        Me.Label5.Text = "Arbeitszeiten"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnQuit.Location = New System.Drawing.Point(185, 358)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 24)
        Me.BtnQuit.TabIndex = 23
        Me.BtnQuit.Text = "&Abbrechen"
        Me.ToolTip1.SetToolTip(Me.BtnQuit, "Eingabe abbrechen")
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeuSave
        '
        Me.BtnNeuSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnNeuSave.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnNeuSave.Location = New System.Drawing.Point(100, 358)
        Me.BtnNeuSave.Name = "BtnNeuSave"
        Me.BtnNeuSave.Size = New System.Drawing.Size(75, 24)
        Me.BtnNeuSave.TabIndex = 22
        Me.BtnNeuSave.Text = "&Neu"
        Me.ToolTip1.SetToolTip(Me.BtnNeuSave, "neue Leistung erfassen")
        Me.BtnNeuSave.UseAppStyling = False
        Me.BtnNeuSave.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'PanelUebersicht
        '
        Me.PanelUebersicht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelUebersicht.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelUebersicht.ContextMenuStrip = Me.CmsGrid
        Me.PanelUebersicht.Controls.Add(Me.LblSpesenAbgerechnet)
        Me.PanelUebersicht.Controls.Add(Me.LblVisum1abgegeben)
        Me.PanelUebersicht.Controls.Add(Me.CbRapportFensterProgrammStartAus)
        Me.PanelUebersicht.Controls.Add(Me.UneRapNr)
        Me.PanelUebersicht.Controls.Add(Me.BtnSuchen)
        Me.PanelUebersicht.Controls.Add(Me.BtnClose)
        Me.PanelUebersicht.Controls.Add(Me.BtnCopy)
        Me.PanelUebersicht.Controls.Add(Me.BtnDelete)
        Me.PanelUebersicht.Controls.Add(Me.CmbKurzzeichen)
        Me.PanelUebersicht.Controls.Add(Me.BtnDrucken2)
        Me.PanelUebersicht.Controls.Add(Me.BtnDrucken)
        Me.PanelUebersicht.Controls.Add(Me.GroupBox1)
        Me.PanelUebersicht.Controls.Add(Me.Label1)
        Me.PanelUebersicht.Controls.Add(Me.LblKurzz)
        Me.PanelUebersicht.Location = New System.Drawing.Point(0, 0)
        Me.PanelUebersicht.Name = "PanelUebersicht"
        Me.PanelUebersicht.Size = New System.Drawing.Size(1324, 351)
        Me.PanelUebersicht.TabIndex = 200
        '
        'CmsGrid
        '
        Me.CmsGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRapporteId, Me.MnuAnsatzNummer, Me.MnuLeistungenFaktor, Me.MnuBetrag, Me.MnuFakturenNummer, Me.MnuRabatt, Me.MnuProAnzahl, Me.MnuZeitEinGrid, Me.MnuZeitAusGrid})
        Me.CmsGrid.Name = "cmnuGrid"
        Me.CmsGrid.Size = New System.Drawing.Size(135, 202)
        '
        'MnuRapporteId
        '
        Me.MnuRapporteId.Checked = True
        Me.MnuRapporteId.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuRapporteId.Name = "MnuRapporteId"
        Me.MnuRapporteId.Size = New System.Drawing.Size(134, 22)
        Me.MnuRapporteId.Text = "Rapport-ID"
        '
        'MnuAnsatzNummer
        '
        Me.MnuAnsatzNummer.Checked = True
        Me.MnuAnsatzNummer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuAnsatzNummer.Name = "MnuAnsatzNummer"
        Me.MnuAnsatzNummer.Size = New System.Drawing.Size(134, 22)
        Me.MnuAnsatzNummer.Text = "Ansatz-Nr."
        '
        'MnuLeistungenFaktor
        '
        Me.MnuLeistungenFaktor.Checked = True
        Me.MnuLeistungenFaktor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuLeistungenFaktor.Name = "MnuLeistungenFaktor"
        Me.MnuLeistungenFaktor.Size = New System.Drawing.Size(134, 22)
        Me.MnuLeistungenFaktor.Text = "Faktor"
        '
        'MnuBetrag
        '
        Me.MnuBetrag.Checked = True
        Me.MnuBetrag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuBetrag.Name = "MnuBetrag"
        Me.MnuBetrag.Size = New System.Drawing.Size(134, 22)
        Me.MnuBetrag.Text = "Betrag"
        '
        'MnuFakturenNummer
        '
        Me.MnuFakturenNummer.Checked = True
        Me.MnuFakturenNummer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuFakturenNummer.Name = "MnuFakturenNummer"
        Me.MnuFakturenNummer.Size = New System.Drawing.Size(134, 22)
        Me.MnuFakturenNummer.Text = "Faktura-Nr."
        '
        'MnuRabatt
        '
        Me.MnuRabatt.Checked = True
        Me.MnuRabatt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuRabatt.Name = "MnuRabatt"
        Me.MnuRabatt.Size = New System.Drawing.Size(134, 22)
        Me.MnuRabatt.Text = "Rabatt in %"
        '
        'MnuProAnzahl
        '
        Me.MnuProAnzahl.Checked = True
        Me.MnuProAnzahl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuProAnzahl.Name = "MnuProAnzahl"
        Me.MnuProAnzahl.Size = New System.Drawing.Size(134, 22)
        Me.MnuProAnzahl.Text = "pro Anzahl"
        '
        'MnuZeitEinGrid
        '
        Me.MnuZeitEinGrid.Checked = True
        Me.MnuZeitEinGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuZeitEinGrid.Name = "MnuZeitEinGrid"
        Me.MnuZeitEinGrid.Size = New System.Drawing.Size(134, 22)
        Me.MnuZeitEinGrid.Text = "Zeit ein"
        '
        'MnuZeitAusGrid
        '
        Me.MnuZeitAusGrid.Checked = True
        Me.MnuZeitAusGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuZeitAusGrid.Name = "MnuZeitAusGrid"
        Me.MnuZeitAusGrid.Size = New System.Drawing.Size(134, 22)
        Me.MnuZeitAusGrid.Text = "Zeit aus"
        '
        'LblSpesenAbgerechnet
        '
        Me.LblSpesenAbgerechnet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblSpesenAbgerechnet.AutoSize = True
        Me.LblSpesenAbgerechnet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSpesenAbgerechnet.ForeColor = System.Drawing.Color.Red
        Me.LblSpesenAbgerechnet.Location = New System.Drawing.Point(1140, 363)
        Me.LblSpesenAbgerechnet.Name = "LblSpesenAbgerechnet"
        Me.LblSpesenAbgerechnet.Size = New System.Drawing.Size(124, 13)
        Me.LblSpesenAbgerechnet.TabIndex = 258
        Me.LblSpesenAbgerechnet.Text = "Spesen abgerechnet"
        Me.LblSpesenAbgerechnet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblSpesenAbgerechnet.UseMnemonic = False
        '
        'LblVisum1abgegeben
        '
        Me.LblVisum1abgegeben.AllowDrop = True
        Me.LblVisum1abgegeben.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblVisum1abgegeben.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVisum1abgegeben.ForeColor = System.Drawing.Color.Red
        Me.LblVisum1abgegeben.Location = New System.Drawing.Point(1140, 363)
        Me.LblVisum1abgegeben.Name = "LblVisum1abgegeben"
        Me.LblVisum1abgegeben.Size = New System.Drawing.Size(103, 20)
        Me.LblVisum1abgegeben.TabIndex = 255
        Me.LblVisum1abgegeben.Text = "abgegeben"
        Me.LblVisum1abgegeben.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVisum1abgegeben.UseMnemonic = False
        '
        'CbRapportFensterProgrammStartAus
        '
        Me.CbRapportFensterProgrammStartAus.Location = New System.Drawing.Point(933, 11)
        Me.CbRapportFensterProgrammStartAus.Name = "CbRapportFensterProgrammStartAus"
        Me.CbRapportFensterProgrammStartAus.Size = New System.Drawing.Size(286, 20)
        Me.CbRapportFensterProgrammStartAus.TabIndex = 52
        Me.CbRapportFensterProgrammStartAus.Text = "dieses Fenster beim Programmstart nicht anzeigen"
        Me.CbRapportFensterProgrammStartAus.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'UneRapNr
        '
        Me.UneRapNr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance10.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance10.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneRapNr.Appearance = Appearance10
        Me.UneRapNr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.UneRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRapNr.Location = New System.Drawing.Point(246, 9)
        Me.UneRapNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneRapNr.Name = "UneRapNr"
        Me.UneRapNr.NullText = "0"
        Me.UneRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRapNr.Size = New System.Drawing.Size(78, 19)
        Me.UneRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.UneRapNr.TabIndex = 41
        Me.UneRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneRapNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'BtnSuchen
        '
        Me.BtnSuchen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnSuchen.Location = New System.Drawing.Point(492, 7)
        Me.BtnSuchen.Name = "BtnSuchen"
        Me.BtnSuchen.Size = New System.Drawing.Size(75, 23)
        Me.BtnSuchen.TabIndex = 44
        Me.BtnSuchen.Text = "S&uchen"
        Me.BtnSuchen.UseAppStyling = False
        Me.BtnSuchen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnClose.Location = New System.Drawing.Point(573, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 45
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnCopy
        '
        Me.BtnCopy.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnCopy.Location = New System.Drawing.Point(411, 7)
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.Size = New System.Drawing.Size(75, 23)
        Me.BtnCopy.TabIndex = 43
        Me.BtnCopy.Text = "&Kopieren"
        Me.BtnCopy.UseAppStyling = False
        Me.BtnCopy.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete
        '
        Me.BtnDelete.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnDelete.Location = New System.Drawing.Point(330, 7)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete.TabIndex = 42
        Me.BtnDelete.Text = "&Löschen"
        Me.BtnDelete.UseAppStyling = False
        Me.BtnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbKurzzeichen
        '
        Me.CmbKurzzeichen.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance11.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbKurzzeichen.Appearance = Appearance11
        Me.CmbKurzzeichen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbKurzzeichen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbKurzzeichen.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbKurzzeichen.HasMRUList = True
        ValueListItem2.DataValue = "ValueListItem0"
        ValueListItem2.DisplayText = "1"
        ValueListItem3.DataValue = "ValueListItem1"
        ValueListItem3.DisplayText = "2"
        ValueListItem4.DataValue = "ValueListItem2"
        ValueListItem4.DisplayText = "3"
        ValueListItem5.DataValue = "ValueListItem3"
        ValueListItem5.DisplayText = "4"
        ValueListItem6.DataValue = "ValueListItem4"
        ValueListItem6.DisplayText = "5"
        ValueListItem7.DataValue = "ValueListItem5"
        ValueListItem7.DisplayText = "6"
        ValueListItem8.DataValue = "ValueListItem6"
        ValueListItem8.DisplayText = "7"
        ValueListItem9.DataValue = "ValueListItem7"
        ValueListItem9.DisplayText = "8"
        ValueListItem10.DataValue = "ValueListItem8"
        ValueListItem10.DisplayText = "9"
        Me.CmbKurzzeichen.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9, ValueListItem10})
        Me.CmbKurzzeichen.LimitToList = True
        Me.CmbKurzzeichen.Location = New System.Drawing.Point(100, 9)
        Me.CmbKurzzeichen.MaxLength = 10
        Me.CmbKurzzeichen.Name = "CmbKurzzeichen"
        Me.CmbKurzzeichen.Nullable = False
        Me.CmbKurzzeichen.Size = New System.Drawing.Size(78, 19)
        Me.CmbKurzzeichen.TabIndex = 40
        Me.CmbKurzzeichen.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'BtnDrucken2
        '
        Me.BtnDrucken2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDrucken2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDrucken2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDrucken2.Image = CType(resources.GetObject("BtnDrucken2.Image"), System.Drawing.Image)
        Me.BtnDrucken2.Location = New System.Drawing.Point(680, 6)
        Me.BtnDrucken2.Name = "BtnDrucken2"
        Me.BtnDrucken2.Size = New System.Drawing.Size(25, 25)
        Me.BtnDrucken2.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.BtnDrucken2, "Arbeitszeitkontrolle Mitarbeiter drucken")
        '
        'BtnDrucken
        '
        Me.BtnDrucken.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDrucken.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDrucken.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDrucken.Image = CType(resources.GetObject("BtnDrucken.Image"), System.Drawing.Image)
        Me.BtnDrucken.Location = New System.Drawing.Point(654, 6)
        Me.BtnDrucken.Name = "BtnDrucken"
        Me.BtnDrucken.Size = New System.Drawing.Size(25, 25)
        Me.BtnDrucken.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.BtnDrucken, "Rapport Mitarbeiter drucken")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbBudget)
        Me.GroupBox1.Controls.Add(Me.RbAufgaben)
        Me.GroupBox1.Controls.Add(Me.RbRapport)
        Me.GroupBox1.Location = New System.Drawing.Point(709, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 34)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        '
        'RbBudget
        '
        Me.RbBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBudget.Location = New System.Drawing.Point(142, 8)
        Me.RbBudget.Name = "RbBudget"
        Me.RbBudget.Size = New System.Drawing.Size(60, 24)
        Me.RbBudget.TabIndex = 50
        Me.RbBudget.Text = "Budget"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(74, 8)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(72, 24)
        Me.RbAufgaben.TabIndex = 49
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbRapport
        '
        Me.RbRapport.Checked = True
        Me.RbRapport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbRapport.Location = New System.Drawing.Point(10, 8)
        Me.RbRapport.Name = "RbRapport"
        Me.RbRapport.Size = New System.Drawing.Size(64, 24)
        Me.RbRapport.TabIndex = 48
        Me.RbRapport.TabStop = True
        Me.RbRapport.Text = "Rapport"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(184, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Rapport-Nr."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 9)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(72, 20)
        Me.LblKurzz.TabIndex = 29
        Me.LblKurzz.Text = "Kurzzeichen"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBearbeiten
        '
        Me.PanelBearbeiten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBearbeiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelBearbeiten.Controls.Add(Me.BtnKopieren2)
        Me.PanelBearbeiten.Controls.Add(Me.BtnKopieren1)
        Me.PanelBearbeiten.Controls.Add(Me.CbTextFestBem)
        Me.PanelBearbeiten.Controls.Add(Me.BtnValidierenBem)
        Me.PanelBearbeiten.Controls.Add(Me.BtnTextKonsBem)
        Me.PanelBearbeiten.Controls.Add(Me.TxtBemerkung)
        Me.PanelBearbeiten.Controls.Add(Me.LblBemerkung)
        Me.PanelBearbeiten.Controls.Add(Me.TxtKommentar)
        Me.PanelBearbeiten.Controls.Add(Me.BtnValidieren)
        Me.PanelBearbeiten.Controls.Add(Me.UneProAnzahl)
        Me.PanelBearbeiten.Controls.Add(Me.LblProAnz)
        Me.PanelBearbeiten.Controls.Add(Me.UneRabatt)
        Me.PanelBearbeiten.Controls.Add(Me.LblRabatt)
        Me.PanelBearbeiten.Controls.Add(Me.BtnAnhangNeu)
        Me.PanelBearbeiten.Controls.Add(Me.BtnAnhang)
        Me.PanelBearbeiten.Controls.Add(Me.BtnProSuchen)
        Me.PanelBearbeiten.Controls.Add(Me.TxtSaldo)
        Me.PanelBearbeiten.Controls.Add(Me.UneFaktorBetrag)
        Me.PanelBearbeiten.Controls.Add(Me.BtnHeute)
        Me.PanelBearbeiten.Controls.Add(Me.CbAnzahlFesthalten)
        Me.PanelBearbeiten.Controls.Add(Me.TxtZeitBis)
        Me.PanelBearbeiten.Controls.Add(Me.TxtZeitVon)
        Me.PanelBearbeiten.Controls.Add(Me.CbTextFest)
        Me.PanelBearbeiten.Controls.Add(Me.CbLstFesthalten)
        Me.PanelBearbeiten.Controls.Add(Me.TxtRapZusatz)
        Me.PanelBearbeiten.Controls.Add(Me.UneAnsatzBetrag)
        Me.PanelBearbeiten.Controls.Add(Me.CmbAnsatzNr)
        Me.PanelBearbeiten.Controls.Add(Me.CmbProjekteNummer)
        Me.PanelBearbeiten.Controls.Add(Me.CmbProjekteCode)
        Me.PanelBearbeiten.Controls.Add(Me.CmbLeistungsCode)
        Me.PanelBearbeiten.Controls.Add(Me.CmbLeistungsbezeichnung)
        Me.PanelBearbeiten.Controls.Add(Me.UneMinuten)
        Me.PanelBearbeiten.Controls.Add(Me.UneStunden)
        Me.PanelBearbeiten.Controls.Add(Me.UneAnzahlFW)
        Me.PanelBearbeiten.Controls.Add(Me.UneAnzahl)
        Me.PanelBearbeiten.Controls.Add(Me.CmbWaehrung)
        Me.PanelBearbeiten.Controls.Add(Me.DtpRapDat)
        Me.PanelBearbeiten.Controls.Add(Me.LblTag)
        Me.PanelBearbeiten.Controls.Add(Me.Label14)
        Me.PanelBearbeiten.Controls.Add(Me.BtnTextKons)
        Me.PanelBearbeiten.Controls.Add(Me.LblMin)
        Me.PanelBearbeiten.Controls.Add(Me.BtnBisZeit)
        Me.PanelBearbeiten.Controls.Add(Me.BtnVonZeit)
        Me.PanelBearbeiten.Controls.Add(Me.LblAnsVon)
        Me.PanelBearbeiten.Controls.Add(Me.LblBemerkungen)
        Me.PanelBearbeiten.Controls.Add(Me.Label13)
        Me.PanelBearbeiten.Controls.Add(Me.LblFaktor)
        Me.PanelBearbeiten.Controls.Add(Me.LblFW)
        Me.PanelBearbeiten.Controls.Add(Me.LblEinheit)
        Me.PanelBearbeiten.Controls.Add(Me.LblKommentar)
        Me.PanelBearbeiten.Controls.Add(Me.LblZeit)
        Me.PanelBearbeiten.Controls.Add(Me.LblAnzahl)
        Me.PanelBearbeiten.Controls.Add(Me.LblRapZusatz)
        Me.PanelBearbeiten.Controls.Add(Me.Label3)
        Me.PanelBearbeiten.Controls.Add(Me.Label4)
        Me.PanelBearbeiten.Controls.Add(Me.LblAnsatzBetrag)
        Me.PanelBearbeiten.Controls.Add(Me.Label9)
        Me.PanelBearbeiten.Controls.Add(Me.LblProjektNr)
        Me.PanelBearbeiten.Controls.Add(Me.LblProjekt)
        Me.PanelBearbeiten.Controls.Add(Me.LblStd)
        Me.PanelBearbeiten.Controls.Add(Me.LblDatum)
        Me.PanelBearbeiten.Controls.Add(Me.PanelInfo)
        Me.PanelBearbeiten.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelBearbeiten.Location = New System.Drawing.Point(0, 387)
        Me.PanelBearbeiten.Name = "PanelBearbeiten"
        Me.PanelBearbeiten.Size = New System.Drawing.Size(1324, 366)
        Me.PanelBearbeiten.TabIndex = 26
        '
        'BtnKopieren2
        '
        Me.BtnKopieren2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnKopieren2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnKopieren2.Image = CType(resources.GetObject("BtnKopieren2.Image"), System.Drawing.Image)
        Me.BtnKopieren2.Location = New System.Drawing.Point(794, 328)
        Me.BtnKopieren2.Name = "BtnKopieren2"
        Me.BtnKopieren2.Size = New System.Drawing.Size(25, 25)
        Me.BtnKopieren2.TabIndex = 263
        Me.ToolTip1.SetToolTip(Me.BtnKopieren2, "Text in Zwischenablage kopieren")
        '
        'BtnKopieren1
        '
        Me.BtnKopieren1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnKopieren1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnKopieren1.Image = CType(resources.GetObject("BtnKopieren1.Image"), System.Drawing.Image)
        Me.BtnKopieren1.Location = New System.Drawing.Point(794, 250)
        Me.BtnKopieren1.Name = "BtnKopieren1"
        Me.BtnKopieren1.Size = New System.Drawing.Size(25, 25)
        Me.BtnKopieren1.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.BtnKopieren1, "Text in Zwischenablage kopieren")
        '
        'CbTextFestBem
        '
        Me.CbTextFestBem.Location = New System.Drawing.Point(734, 307)
        Me.CbTextFestBem.Name = "CbTextFestBem"
        Me.CbTextFestBem.Size = New System.Drawing.Size(38, 20)
        Me.CbTextFestBem.TabIndex = 32
        Me.CbTextFestBem.Text = "fix"
        Me.CbTextFestBem.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'BtnValidierenBem
        '
        Me.BtnValidierenBem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnValidierenBem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnValidierenBem.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnValidierenBem.Image = CType(resources.GetObject("BtnValidierenBem.Image"), System.Drawing.Image)
        Me.BtnValidierenBem.Location = New System.Drawing.Point(764, 328)
        Me.BtnValidierenBem.Name = "BtnValidierenBem"
        Me.BtnValidierenBem.Size = New System.Drawing.Size(25, 25)
        Me.BtnValidierenBem.TabIndex = 25
        Me.BtnValidierenBem.Tag = "Bem"
        Me.ToolTip1.SetToolTip(Me.BtnValidierenBem, "Wörterbuch-Rechtschreibprüfung")
        '
        'BtnTextKonsBem
        '
        Me.BtnTextKonsBem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnTextKonsBem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTextKonsBem.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnTextKonsBem.Image = CType(resources.GetObject("BtnTextKonsBem.Image"), System.Drawing.Image)
        Me.BtnTextKonsBem.Location = New System.Drawing.Point(734, 328)
        Me.BtnTextKonsBem.Name = "BtnTextKonsBem"
        Me.BtnTextKonsBem.Size = New System.Drawing.Size(25, 25)
        Me.BtnTextKonsBem.TabIndex = 24
        Me.BtnTextKonsBem.Tag = "Bem"
        Me.ToolTip1.SetToolTip(Me.BtnTextKonsBem, "Textkonserven abrufen/bearbeiten")
        '
        'TxtBemerkung
        '
        Me.TxtBemerkung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBemerkung.ContextMenuStrip = Me.CmsKommentar
        Me.TxtBemerkung.ForeColor = System.Drawing.Color.Black
        Me.TxtBemerkung.Location = New System.Drawing.Point(100, 309)
        Me.TxtBemerkung.Name = "TxtBemerkung"
        Me.TxtBemerkung.Size = New System.Drawing.Size(600, 44)
        Me.UltraSpellChecker.SetSpellCheckerSettings(Me.TxtBemerkung, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(True))
        Me.TxtBemerkung.TabIndex = 19
        Me.TxtBemerkung.Text = ""
        '
        'CmsKommentar
        '
        Me.CmsKommentar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsKommentar1, Me.CmsKommentar2, Me.CmsKommentar3})
        Me.CmsKommentar.Name = "cmsKommentar"
        Me.CmsKommentar.Size = New System.Drawing.Size(149, 70)
        '
        'CmsKommentar1
        '
        Me.CmsKommentar1.Name = "CmsKommentar1"
        Me.CmsKommentar1.Size = New System.Drawing.Size(148, 22)
        Me.CmsKommentar1.Text = "&Ausschneiden"
        '
        'CmsKommentar2
        '
        Me.CmsKommentar2.Name = "CmsKommentar2"
        Me.CmsKommentar2.Size = New System.Drawing.Size(148, 22)
        Me.CmsKommentar2.Text = "&Kopieren"
        '
        'CmsKommentar3
        '
        Me.CmsKommentar3.Name = "CmsKommentar3"
        Me.CmsKommentar3.Size = New System.Drawing.Size(148, 22)
        Me.CmsKommentar3.Text = "&Einfügen"
        '
        'LblBemerkung
        '
        Me.LblBemerkung.Location = New System.Drawing.Point(8, 306)
        Me.LblBemerkung.Name = "LblBemerkung"
        Me.LblBemerkung.Size = New System.Drawing.Size(88, 37)
        Me.LblBemerkung.TabIndex = 262
        Me.LblBemerkung.Text = "Bemerkung (intern)"
        Me.LblBemerkung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtKommentar
        '
        Me.TxtKommentar.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKommentar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKommentar.ContextMenuStrip = Me.CmsKommentar
        Me.TxtKommentar.ForeColor = System.Drawing.Color.Black
        Me.TxtKommentar.Location = New System.Drawing.Point(100, 232)
        Me.TxtKommentar.Name = "TxtKommentar"
        Me.TxtKommentar.Size = New System.Drawing.Size(600, 71)
        Me.UltraSpellChecker.SetSpellCheckerSettings(Me.TxtKommentar, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(True))
        Me.TxtKommentar.TabIndex = 18
        Me.TxtKommentar.Text = ""
        '
        'BtnValidieren
        '
        Me.BtnValidieren.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnValidieren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnValidieren.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnValidieren.Image = CType(resources.GetObject("BtnValidieren.Image"), System.Drawing.Image)
        Me.BtnValidieren.Location = New System.Drawing.Point(764, 250)
        Me.BtnValidieren.Name = "BtnValidieren"
        Me.BtnValidieren.Size = New System.Drawing.Size(25, 25)
        Me.BtnValidieren.TabIndex = 22
        Me.BtnValidieren.Tag = "Kom"
        Me.ToolTip1.SetToolTip(Me.BtnValidieren, "Wörterbuch-Rechtschreibprüfung")
        '
        'UneProAnzahl
        '
        Me.UneProAnzahl.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance12.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneProAnzahl.Appearance = Appearance12
        Me.UneProAnzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneProAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneProAnzahl.Location = New System.Drawing.Point(628, 118)
        Me.UneProAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneProAnzahl.Name = "UneProAnzahl"
        Me.UneProAnzahl.NullText = "0"
        Me.UneProAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneProAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneProAnzahl.Size = New System.Drawing.Size(72, 19)
        Me.UneProAnzahl.TabIndex = 261
        Me.UneProAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LblProAnz
        '
        Me.LblProAnz.Location = New System.Drawing.Point(550, 118)
        Me.LblProAnz.Name = "LblProAnz"
        Me.LblProAnz.Size = New System.Drawing.Size(72, 20)
        Me.LblProAnz.TabIndex = 260
        Me.LblProAnz.Text = "pro Anzahl"
        Me.LblProAnz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneRabatt
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance13.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneRabatt.Appearance = Appearance13
        Me.UneRabatt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneRabatt.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRabatt.Enabled = False
        Me.UneRabatt.Location = New System.Drawing.Point(628, 96)
        Me.UneRabatt.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
        Me.UneRabatt.Name = "UneRabatt"
        Me.UneRabatt.NullText = "0"
        Me.UneRabatt.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneRabatt.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRabatt.Size = New System.Drawing.Size(72, 19)
        Me.UneRabatt.TabIndex = 259
        Me.UneRabatt.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LblRabatt
        '
        Me.LblRabatt.Location = New System.Drawing.Point(550, 95)
        Me.LblRabatt.Name = "LblRabatt"
        Me.LblRabatt.Size = New System.Drawing.Size(72, 20)
        Me.LblRabatt.TabIndex = 258
        Me.LblRabatt.Text = "Rabatt in %"
        Me.LblRabatt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAnhangNeu
        '
        Me.BtnAnhangNeu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnhangNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAnhangNeu.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAnhangNeu.Image = CType(resources.GetObject("BtnAnhangNeu.Image"), System.Drawing.Image)
        Me.BtnAnhangNeu.Location = New System.Drawing.Point(763, 4)
        Me.BtnAnhangNeu.Name = "BtnAnhangNeu"
        Me.BtnAnhangNeu.Size = New System.Drawing.Size(25, 25)
        Me.BtnAnhangNeu.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.BtnAnhangNeu, "Anhang einlesen")
        '
        'BtnAnhang
        '
        Me.BtnAnhang.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnhang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAnhang.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAnhang.Image = CType(resources.GetObject("BtnAnhang.Image"), System.Drawing.Image)
        Me.BtnAnhang.Location = New System.Drawing.Point(794, 4)
        Me.BtnAnhang.Name = "BtnAnhang"
        Me.BtnAnhang.Size = New System.Drawing.Size(25, 25)
        Me.BtnAnhang.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.BtnAnhang, "Anhang anzeigen")
        '
        'BtnProSuchen
        '
        Me.BtnProSuchen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProSuchen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProSuchen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProSuchen.Image = CType(resources.GetObject("BtnProSuchen.Image"), System.Drawing.Image)
        Me.BtnProSuchen.Location = New System.Drawing.Point(794, 27)
        Me.BtnProSuchen.Name = "BtnProSuchen"
        Me.BtnProSuchen.Size = New System.Drawing.Size(25, 25)
        Me.BtnProSuchen.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.BtnProSuchen, "Projekt suchen")
        '
        'TxtSaldo
        '
        Appearance14.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtSaldo.Appearance = Appearance14
        Me.TxtSaldo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSaldo.Enabled = False
        Me.TxtSaldo.Location = New System.Drawing.Point(628, 8)
        Me.TxtSaldo.MaxLength = 2
        Me.TxtSaldo.Name = "TxtSaldo"
        Me.TxtSaldo.Size = New System.Drawing.Size(100, 19)
        Me.TxtSaldo.TabIndex = 250
        '
        'UneFaktorBetrag
        '
        Appearance15.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneFaktorBetrag.Appearance = Appearance15
        Me.UneFaktorBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFaktorBetrag.Enabled = False
        Me.UneFaktorBetrag.Location = New System.Drawing.Point(628, 74)
        Me.UneFaktorBetrag.MaskInput = "{LOC}-nnn,nnn,nnn.nnnn"
        Me.UneFaktorBetrag.Name = "UneFaktorBetrag"
        Me.UneFaktorBetrag.NullText = "0"
        Me.UneFaktorBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneFaktorBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFaktorBetrag.Size = New System.Drawing.Size(72, 19)
        Me.UneFaktorBetrag.TabIndex = 249
        Me.UneFaktorBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'BtnHeute
        '
        Me.BtnHeute.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnHeute.Location = New System.Drawing.Point(487, 4)
        Me.BtnHeute.Name = "BtnHeute"
        Me.BtnHeute.Size = New System.Drawing.Size(57, 23)
        Me.BtnHeute.TabIndex = 25
        Me.BtnHeute.Text = "&Heute"
        Me.ToolTip1.SetToolTip(Me.BtnHeute, "Wechselt zur aktuellen Rapportnummer und dem letzten Eintrag des eingewählten Mit" & _
                "arbeiters")
        Me.BtnHeute.UseAppStyling = False
        Me.BtnHeute.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CbAnzahlFesthalten
        '
        Me.CbAnzahlFesthalten.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button
        Me.CbAnzahlFesthalten.Location = New System.Drawing.Point(734, 161)
        Me.CbAnzahlFesthalten.Name = "CbAnzahlFesthalten"
        Me.CbAnzahlFesthalten.Size = New System.Drawing.Size(38, 20)
        Me.CbAnzahlFesthalten.TabIndex = 30
        Me.CbAnzahlFesthalten.Text = "fix"
        Me.CbAnzahlFesthalten.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'TxtZeitBis
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance16.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtZeitBis.Appearance = Appearance16
        Me.TxtZeitBis.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeitBis.InputMask = "{LOC}hh:mm"
        Me.TxtZeitBis.Location = New System.Drawing.Point(283, 206)
        Me.TxtZeitBis.Name = "TxtZeitBis"
        Me.TxtZeitBis.NonAutoSizeHeight = 20
        Me.TxtZeitBis.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeitBis.Size = New System.Drawing.Size(45, 20)
        Me.TxtZeitBis.TabIndex = 16
        Me.TxtZeitBis.Text = "UltraMaskedEdit1"
        '
        'TxtZeitVon
        '
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance17.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtZeitVon.Appearance = Appearance17
        Me.TxtZeitVon.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.TimeSpan
        Me.TxtZeitVon.InputMask = "{LOC}hh:mm"
        Me.TxtZeitVon.Location = New System.Drawing.Point(100, 206)
        Me.TxtZeitVon.Name = "TxtZeitVon"
        Me.TxtZeitVon.NonAutoSizeHeight = 20
        Me.TxtZeitVon.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeitVon.Size = New System.Drawing.Size(45, 20)
        Me.TxtZeitVon.TabIndex = 14
        Me.TxtZeitVon.Text = "UltraMaskedEdit1"
        '
        'CbTextFest
        '
        Me.CbTextFest.Location = New System.Drawing.Point(734, 229)
        Me.CbTextFest.Name = "CbTextFest"
        Me.CbTextFest.Size = New System.Drawing.Size(38, 20)
        Me.CbTextFest.TabIndex = 31
        Me.CbTextFest.Text = "fix"
        Me.CbTextFest.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CbLstFesthalten
        '
        Me.CbLstFesthalten.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button
        Me.CbLstFesthalten.Location = New System.Drawing.Point(737, 74)
        Me.CbLstFesthalten.Name = "CbLstFesthalten"
        Me.CbLstFesthalten.Size = New System.Drawing.Size(38, 20)
        Me.CbLstFesthalten.TabIndex = 29
        Me.CbLstFesthalten.Text = "fix"
        Me.CbLstFesthalten.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'TxtRapZusatz
        '
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance18.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtRapZusatz.Appearance = Appearance18
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapZusatz.Location = New System.Drawing.Point(100, 140)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(72, 19)
        Me.TxtRapZusatz.TabIndex = 10
        '
        'UneAnsatzBetrag
        '
        Appearance19.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance19.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneAnsatzBetrag.Appearance = Appearance19
        Me.UneAnsatzBetrag.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnsatzBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnsatzBetrag.Location = New System.Drawing.Point(283, 118)
        Me.UneAnsatzBetrag.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
        Me.UneAnsatzBetrag.Name = "UneAnsatzBetrag"
        Me.UneAnsatzBetrag.NullText = "0"
        Me.UneAnsatzBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnsatzBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnsatzBetrag.Size = New System.Drawing.Size(72, 19)
        Me.UneAnsatzBetrag.TabIndex = 109
        Me.UneAnsatzBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CmbAnsatzNr
        '
        Me.CmbAnsatzNr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance20.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbAnsatzNr.Appearance = Appearance20
        Me.CmbAnsatzNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAnsatzNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAnsatzNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbAnsatzNr.HasMRUList = True
        ValueListItem11.DataValue = "ValueListItem0"
        ValueListItem11.DisplayText = "1"
        ValueListItem12.DataValue = "ValueListItem1"
        ValueListItem12.DisplayText = "2"
        ValueListItem13.DataValue = "ValueListItem2"
        ValueListItem13.DisplayText = "3"
        ValueListItem14.DataValue = "ValueListItem3"
        ValueListItem14.DisplayText = "4"
        ValueListItem15.DataValue = "ValueListItem4"
        ValueListItem15.DisplayText = "5"
        ValueListItem16.DataValue = "ValueListItem5"
        ValueListItem16.DisplayText = "6"
        ValueListItem17.DataValue = "ValueListItem6"
        ValueListItem17.DisplayText = "7"
        ValueListItem18.DataValue = "ValueListItem7"
        ValueListItem18.DisplayText = "8"
        ValueListItem19.DataValue = "ValueListItem8"
        ValueListItem19.DisplayText = "9"
        Me.CmbAnsatzNr.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem11, ValueListItem12, ValueListItem13, ValueListItem14, ValueListItem15, ValueListItem16, ValueListItem17, ValueListItem18, ValueListItem19})
        Me.CmbAnsatzNr.LimitToList = True
        Me.CmbAnsatzNr.Location = New System.Drawing.Point(100, 118)
        Me.CmbAnsatzNr.MaxLength = 4
        Me.CmbAnsatzNr.Name = "CmbAnsatzNr"
        Me.CmbAnsatzNr.Nullable = False
        Me.CmbAnsatzNr.Size = New System.Drawing.Size(72, 19)
        Me.CmbAnsatzNr.TabIndex = 108
        Me.CmbAnsatzNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CmbProjekteNummer
        '
        Me.CmbProjekteNummer.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance21.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbProjekteNummer.Appearance = Appearance21
        Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteNummer.Location = New System.Drawing.Point(628, 30)
        Me.CmbProjekteNummer.MaxLength = 50
        Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
        Me.CmbProjekteNummer.Size = New System.Drawing.Size(160, 19)
        Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteNummer.TabIndex = 5
        Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CmbProjekteCode
        '
        Me.CmbProjekteCode.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance22.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbProjekteCode.Appearance = Appearance22
        Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteCode.Location = New System.Drawing.Point(100, 30)
        Me.CmbProjekteCode.MaxLength = 50
        Me.CmbProjekteCode.MaxMRUItems = 8
        Me.CmbProjekteCode.Name = "CmbProjekteCode"
        Me.CmbProjekteCode.Size = New System.Drawing.Size(444, 19)
        Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteCode.TabIndex = 4
        Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CmbLeistungsCode
        '
        Me.CmbLeistungsCode.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance23.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance23.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbLeistungsCode.Appearance = Appearance23
        Me.CmbLeistungsCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungsCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsCode.Location = New System.Drawing.Point(100, 74)
        Me.CmbLeistungsCode.MaxLength = 61
        Me.CmbLeistungsCode.MaxMRUItems = 8
        Me.CmbLeistungsCode.Name = "CmbLeistungsCode"
        Me.CmbLeistungsCode.Size = New System.Drawing.Size(444, 19)
        Me.CmbLeistungsCode.TabIndex = 6
        Me.CmbLeistungsCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CmbLeistungsbezeichnung
        '
        Me.CmbLeistungsbezeichnung.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance24.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbLeistungsbezeichnung.Appearance = Appearance24
        Me.CmbLeistungsbezeichnung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungsbezeichnung.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbLeistungsbezeichnung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsbezeichnung.Location = New System.Drawing.Point(100, 96)
        Me.CmbLeistungsbezeichnung.MaxLength = 50
        Me.CmbLeistungsbezeichnung.Name = "CmbLeistungsbezeichnung"
        Me.CmbLeistungsbezeichnung.Size = New System.Drawing.Size(444, 19)
        Me.CmbLeistungsbezeichnung.TabIndex = 7
        Me.CmbLeistungsbezeichnung.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'UneMinuten
        '
        Appearance25.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance25.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneMinuten.Appearance = Appearance25
        Me.UneMinuten.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneMinuten.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMinuten.Location = New System.Drawing.Point(324, 162)
        Me.UneMinuten.MaskInput = "{LOC}-nn"
        Me.UneMinuten.MaxValue = 60
        Me.UneMinuten.MinValue = -60
        Me.UneMinuten.Name = "UneMinuten"
        Me.UneMinuten.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneMinuten.Size = New System.Drawing.Size(32, 19)
        Me.UneMinuten.TabIndex = 13
        Me.UneMinuten.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneStunden
        '
        Appearance26.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance26.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneStunden.Appearance = Appearance26
        Me.UneStunden.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneStunden.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneStunden.Location = New System.Drawing.Point(283, 162)
        Me.UneStunden.MaskInput = "{LOC}-nnn"
        Me.UneStunden.MaxValue = 999
        Me.UneStunden.MinValue = -999
        Me.UneStunden.Name = "UneStunden"
        Me.UneStunden.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneStunden.Size = New System.Drawing.Size(32, 19)
        Me.UneStunden.TabIndex = 12
        Me.UneStunden.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneAnzahlFW
        '
        Appearance27.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance27.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneAnzahlFW.Appearance = Appearance27
        Me.UneAnzahlFW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahlFW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahlFW.Location = New System.Drawing.Point(100, 184)
        Me.UneAnzahlFW.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahlFW.Name = "UneAnzahlFW"
        Me.UneAnzahlFW.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahlFW.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahlFW.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahlFW.TabIndex = 18
        Me.UneAnzahlFW.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneAnzahl
        '
        Me.UneAnzahl.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance28.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance28.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneAnzahl.Appearance = Appearance28
        Me.UneAnzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahl.Location = New System.Drawing.Point(100, 162)
        Me.UneAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.NullText = "0"
        Me.UneAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahl.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahl.TabIndex = 11
        Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CmbWaehrung
        '
        Me.CmbWaehrung.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance29.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance29.ForeColorDisabled = System.Drawing.Color.Black
        Me.CmbWaehrung.Appearance = Appearance29
        Me.CmbWaehrung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWaehrung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbWaehrung.LimitToList = True
        Me.CmbWaehrung.Location = New System.Drawing.Point(283, 184)
        Me.CmbWaehrung.MaxLength = 10
        Me.CmbWaehrung.Name = "CmbWaehrung"
        Me.CmbWaehrung.Size = New System.Drawing.Size(73, 19)
        Me.CmbWaehrung.TabIndex = 19
        '
        'DtpRapDat
        '
        Me.DtpRapDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance30.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance30.ForeColorDisabled = System.Drawing.Color.Black
        Me.DtpRapDat.Appearance = Appearance30
        Me.DtpRapDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpRapDat.Location = New System.Drawing.Point(100, 8)
        Me.DtpRapDat.Name = "DtpRapDat"
        Me.DtpRapDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpRapDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpRapDat.TabIndex = 0
        Me.DtpRapDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'LblTag
        '
        Me.LblTag.Location = New System.Drawing.Point(198, 7)
        Me.LblTag.Name = "LblTag"
        Me.LblTag.Size = New System.Drawing.Size(69, 20)
        Me.LblTag.TabIndex = 248
        Me.LblTag.Text = "Wochentag"
        Me.LblTag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(550, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 20)
        Me.Label14.TabIndex = 245
        Me.Label14.Text = "Std. pro Tag"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnTextKons
        '
        Me.BtnTextKons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnTextKons.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTextKons.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnTextKons.Image = CType(resources.GetObject("BtnTextKons.Image"), System.Drawing.Image)
        Me.BtnTextKons.Location = New System.Drawing.Point(734, 250)
        Me.BtnTextKons.Name = "BtnTextKons"
        Me.BtnTextKons.Size = New System.Drawing.Size(25, 25)
        Me.BtnTextKons.TabIndex = 21
        Me.BtnTextKons.Tag = "Kom"
        Me.ToolTip1.SetToolTip(Me.BtnTextKons, "Textkonserven abrufen/bearbeiten")
        '
        'LblMin
        '
        Me.LblMin.Location = New System.Drawing.Point(315, 161)
        Me.LblMin.Margin = New System.Windows.Forms.Padding(0)
        Me.LblMin.Name = "LblMin"
        Me.LblMin.Size = New System.Drawing.Size(15, 20)
        Me.LblMin.TabIndex = 242
        Me.LblMin.Text = "/"
        Me.LblMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnBisZeit
        '
        Me.BtnBisZeit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnBisZeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBisZeit.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnBisZeit.Image = CType(resources.GetObject("BtnBisZeit.Image"), System.Drawing.Image)
        Me.BtnBisZeit.Location = New System.Drawing.Point(330, 203)
        Me.BtnBisZeit.Name = "BtnBisZeit"
        Me.BtnBisZeit.Size = New System.Drawing.Size(25, 25)
        Me.BtnBisZeit.TabIndex = 17
        '
        'BtnVonZeit
        '
        Me.BtnVonZeit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnVonZeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnVonZeit.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnVonZeit.Image = CType(resources.GetObject("BtnVonZeit.Image"), System.Drawing.Image)
        Me.BtnVonZeit.Location = New System.Drawing.Point(147, 203)
        Me.BtnVonZeit.Name = "BtnVonZeit"
        Me.BtnVonZeit.Size = New System.Drawing.Size(25, 25)
        Me.BtnVonZeit.TabIndex = 15
        '
        'LblAnsVon
        '
        Me.LblAnsVon.Location = New System.Drawing.Point(152, 117)
        Me.LblAnsVon.Name = "LblAnsVon"
        Me.LblAnsVon.Size = New System.Drawing.Size(32, 20)
        Me.LblAnsVon.TabIndex = 240
        Me.LblAnsVon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBemerkungen
        '
        Me.LblBemerkungen.ForeColor = System.Drawing.Color.Red
        Me.LblBemerkungen.Location = New System.Drawing.Point(100, 51)
        Me.LblBemerkungen.Name = "LblBemerkungen"
        Me.LblBemerkungen.Size = New System.Drawing.Size(719, 20)
        Me.LblBemerkungen.TabIndex = 239
        Me.LblBemerkungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.TabIndex = 238
        Me.Label13.Text = "Bemerkungen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFaktor
        '
        Me.LblFaktor.Location = New System.Drawing.Point(550, 73)
        Me.LblFaktor.Name = "LblFaktor"
        Me.LblFaktor.Size = New System.Drawing.Size(72, 20)
        Me.LblFaktor.TabIndex = 237
        Me.LblFaktor.Text = "Faktor"
        Me.LblFaktor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFW
        '
        Me.LblFW.Location = New System.Drawing.Point(8, 183)
        Me.LblFW.Name = "LblFW"
        Me.LblFW.Size = New System.Drawing.Size(88, 20)
        Me.LblFW.TabIndex = 235
        Me.LblFW.Text = "Anzahl FW"
        Me.LblFW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblEinheit
        '
        Me.LblEinheit.Location = New System.Drawing.Point(173, 162)
        Me.LblEinheit.Name = "LblEinheit"
        Me.LblEinheit.Size = New System.Drawing.Size(33, 20)
        Me.LblEinheit.TabIndex = 234
        Me.LblEinheit.Text = "Std."
        Me.LblEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKommentar
        '
        Me.LblKommentar.Location = New System.Drawing.Point(8, 230)
        Me.LblKommentar.Name = "LblKommentar"
        Me.LblKommentar.Size = New System.Drawing.Size(88, 20)
        Me.LblKommentar.TabIndex = 233
        Me.LblKommentar.Text = "Kommentar"
        Me.LblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZeit
        '
        Me.LblZeit.Location = New System.Drawing.Point(8, 205)
        Me.LblZeit.Name = "LblZeit"
        Me.LblZeit.Size = New System.Drawing.Size(88, 20)
        Me.LblZeit.TabIndex = 232
        Me.LblZeit.Text = "Zeit von/bis"
        Me.LblZeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnzahl
        '
        Me.LblAnzahl.Location = New System.Drawing.Point(8, 161)
        Me.LblAnzahl.Name = "LblAnzahl"
        Me.LblAnzahl.Size = New System.Drawing.Size(86, 20)
        Me.LblAnzahl.TabIndex = 231
        Me.LblAnzahl.Text = "Anzahl"
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 139)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(88, 20)
        Me.LblRapZusatz.TabIndex = 230
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 229
        Me.Label3.Text = "Bezeichnung"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 228
        Me.Label4.Text = "Leistungscode"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnsatzBetrag
        '
        Me.LblAnsatzBetrag.Location = New System.Drawing.Point(213, 117)
        Me.LblAnsatzBetrag.Name = "LblAnsatzBetrag"
        Me.LblAnsatzBetrag.Size = New System.Drawing.Size(64, 20)
        Me.LblAnsatzBetrag.TabIndex = 227
        Me.LblAnsatzBetrag.Text = "bzw. Betrag"
        Me.LblAnsatzBetrag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 20)
        Me.Label9.TabIndex = 226
        Me.Label9.Text = "Std. Ansatz-Nr."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProjektNr
        '
        Me.LblProjektNr.Location = New System.Drawing.Point(550, 29)
        Me.LblProjektNr.Name = "LblProjektNr"
        Me.LblProjektNr.Size = New System.Drawing.Size(80, 20)
        Me.LblProjektNr.TabIndex = 225
        Me.LblProjektNr.Text = "Projekt-Nr."
        Me.LblProjektNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProjekt
        '
        Me.LblProjekt.Location = New System.Drawing.Point(8, 29)
        Me.LblProjekt.Name = "LblProjekt"
        Me.LblProjekt.Size = New System.Drawing.Size(80, 20)
        Me.LblProjekt.TabIndex = 213
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStd
        '
        Me.LblStd.Location = New System.Drawing.Point(213, 162)
        Me.LblStd.Name = "LblStd"
        Me.LblStd.Size = New System.Drawing.Size(51, 20)
        Me.LblStd.TabIndex = 236
        Me.LblStd.Text = "Std./Min."
        Me.LblStd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDatum
        '
        Me.LblDatum.Location = New System.Drawing.Point(8, 7)
        Me.LblDatum.Name = "LblDatum"
        Me.LblDatum.Size = New System.Drawing.Size(80, 20)
        Me.LblDatum.TabIndex = 33
        Me.LblDatum.Text = "Datum"
        Me.LblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelInfo
        '
        Me.PanelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelInfo.Controls.Add(Me.LbBudgetStdProzent)
        Me.PanelInfo.Controls.Add(Me.LblBudgetStd)
        Me.PanelInfo.Controls.Add(Me.PbBudgetStd)
        Me.PanelInfo.Controls.Add(Me.LbBudgetProzent)
        Me.PanelInfo.Controls.Add(Me.LbLimProzent)
        Me.PanelInfo.Controls.Add(Me.LblBudget)
        Me.PanelInfo.Controls.Add(Me.PbBudget)
        Me.PanelInfo.Controls.Add(Me.LblLim)
        Me.PanelInfo.Controls.Add(Me.PbLimite)
        Me.PanelInfo.Controls.Add(Me.LblProInfo)
        Me.PanelInfo.Location = New System.Drawing.Point(828, 8)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.Size = New System.Drawing.Size(491, 354)
        Me.PanelInfo.TabIndex = 244
        '
        'LbBudgetStdProzent
        '
        Me.LbBudgetStdProzent.AutoSize = True
        Me.LbBudgetStdProzent.Location = New System.Drawing.Point(419, 23)
        Me.LbBudgetStdProzent.Name = "LbBudgetStdProzent"
        Me.LbBudgetStdProzent.Size = New System.Drawing.Size(24, 13)
        Me.LbBudgetStdProzent.TabIndex = 8
        Me.LbBudgetStdProzent.Text = "0 %"
        Me.LbBudgetStdProzent.Visible = False
        '
        'LblBudgetStd
        '
        Me.LblBudgetStd.AutoSize = True
        Me.LblBudgetStd.Location = New System.Drawing.Point(233, 23)
        Me.LblBudgetStd.Name = "LblBudgetStd"
        Me.LblBudgetStd.Size = New System.Drawing.Size(85, 13)
        Me.LblBudgetStd.TabIndex = 7
        Me.LblBudgetStd.Text = "Budget Std. in %"
        Me.LblBudgetStd.Visible = False
        '
        'PbBudgetStd
        '
        Me.PbBudgetStd.Location = New System.Drawing.Point(323, 21)
        Me.PbBudgetStd.Name = "PbBudgetStd"
        Me.PbBudgetStd.Size = New System.Drawing.Size(93, 15)
        Me.PbBudgetStd.TabIndex = 6
        Me.PbBudgetStd.Visible = False
        '
        'LbBudgetProzent
        '
        Me.LbBudgetProzent.AutoSize = True
        Me.LbBudgetProzent.Location = New System.Drawing.Point(419, 5)
        Me.LbBudgetProzent.Name = "LbBudgetProzent"
        Me.LbBudgetProzent.Size = New System.Drawing.Size(24, 13)
        Me.LbBudgetProzent.TabIndex = 5
        Me.LbBudgetProzent.Text = "0 %"
        Me.LbBudgetProzent.Visible = False
        '
        'LbLimProzent
        '
        Me.LbLimProzent.AutoSize = True
        Me.LbLimProzent.Location = New System.Drawing.Point(419, 48)
        Me.LbLimProzent.Name = "LbLimProzent"
        Me.LbLimProzent.Size = New System.Drawing.Size(24, 13)
        Me.LbLimProzent.TabIndex = 4
        Me.LbLimProzent.Text = "0 %"
        Me.LbLimProzent.Visible = False
        '
        'LblBudget
        '
        Me.LblBudget.AutoSize = True
        Me.LblBudget.Location = New System.Drawing.Point(233, 5)
        Me.LblBudget.Name = "LblBudget"
        Me.LblBudget.Size = New System.Drawing.Size(87, 13)
        Me.LblBudget.TabIndex = 3
        Me.LblBudget.Text = "Budget CHF in %"
        Me.LblBudget.Visible = False
        '
        'PbBudget
        '
        Me.PbBudget.Location = New System.Drawing.Point(323, 3)
        Me.PbBudget.Name = "PbBudget"
        Me.PbBudget.Size = New System.Drawing.Size(93, 15)
        Me.PbBudget.TabIndex = 2
        Me.PbBudget.Visible = False
        '
        'LblLim
        '
        Me.LblLim.AutoSize = True
        Me.LblLim.Location = New System.Drawing.Point(233, 48)
        Me.LblLim.Name = "LblLim"
        Me.LblLim.Size = New System.Drawing.Size(80, 13)
        Me.LblLim.TabIndex = 1
        Me.LblLim.Text = "Limite CHF in %"
        Me.LblLim.Visible = False
        '
        'PbLimite
        '
        Me.PbLimite.Location = New System.Drawing.Point(323, 46)
        Me.PbLimite.Name = "PbLimite"
        Me.PbLimite.Size = New System.Drawing.Size(93, 15)
        Me.PbLimite.TabIndex = 0
        Me.PbLimite.Visible = False
        '
        'LblProInfo
        '
        Me.LblProInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProInfo.Location = New System.Drawing.Point(3, 4)
        Me.LblProInfo.Name = "LblProInfo"
        Me.LblProInfo.Size = New System.Drawing.Size(221, 339)
        Me.LblProInfo.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.UpInfo)
        Me.TabPage2.Controls.Add(Me.UpFerien)
        Me.TabPage2.Controls.Add(Me.UpUeberzeit)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.CmbGJahr)
        Me.TabPage2.Controls.Add(Me.CmbKurzzeichen1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.LblGJahr)
        Me.TabPage2.Controls.Add(Me.LblText0)
        Me.TabPage2.Controls.Add(Me.LblText02)
        Me.TabPage2.Controls.Add(Me.LblText01)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(1324, 752)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Übersicht Mitarbeiter"
        '
        'UpInfo
        '
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.UpInfo.Appearance = Appearance31
        Me.UpInfo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        '
        'UpInfo.ClientArea
        '
        Me.UpInfo.ClientArea.Controls.Add(Me.UlInfo)
        Me.UpInfo.Location = New System.Drawing.Point(200, 358)
        Me.UpInfo.Name = "UpInfo"
        Me.UpInfo.Size = New System.Drawing.Size(245, 95)
        Me.UpInfo.TabIndex = 227
        '
        'UlInfo
        '
        Me.UlInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UlInfo.Location = New System.Drawing.Point(7, 13)
        Me.UlInfo.Name = "UlInfo"
        Me.UlInfo.Size = New System.Drawing.Size(224, 64)
        Me.UlInfo.TabIndex = 0
        Me.UlInfo.Text = "Überzeit und Ferien werden nur per Ende Monat angezeigt. Dafür muss unter bis Dat" & _
            "um  der letzte Tag des Monats eingetragen werden."
        '
        'UpFerien.ClientArea
        '
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText62)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText52)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText42)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText61)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText51)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText41)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText6)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText5)
        Me.UpFerien.ClientArea.Controls.Add(Me.LblText4)
        Me.UpFerien.Location = New System.Drawing.Point(0, 251)
        Me.UpFerien.Name = "UpFerien"
        Me.UpFerien.Size = New System.Drawing.Size(592, 101)
        Me.UpFerien.TabIndex = 226
        '
        'LblText62
        '
        Me.LblText62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText62.Location = New System.Drawing.Point(544, 63)
        Me.LblText62.Name = "LblText62"
        Me.LblText62.Size = New System.Drawing.Size(40, 20)
        Me.LblText62.TabIndex = 59
        Me.LblText62.Text = "Std."
        Me.LblText62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText52
        '
        Me.LblText52.Location = New System.Drawing.Point(544, 39)
        Me.LblText52.Name = "LblText52"
        Me.LblText52.Size = New System.Drawing.Size(40, 20)
        Me.LblText52.TabIndex = 58
        Me.LblText52.Text = "Std."
        Me.LblText52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText42
        '
        Me.LblText42.Location = New System.Drawing.Point(544, 15)
        Me.LblText42.Name = "LblText42"
        Me.LblText42.Size = New System.Drawing.Size(40, 20)
        Me.LblText42.TabIndex = 57
        Me.LblText42.Text = "Std."
        Me.LblText42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText61
        '
        Me.LblText61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText61.Location = New System.Drawing.Point(448, 63)
        Me.LblText61.Name = "LblText61"
        Me.LblText61.Size = New System.Drawing.Size(88, 20)
        Me.LblText61.TabIndex = 56
        Me.LblText61.Text = "0.00"
        Me.LblText61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblText51
        '
        Me.LblText51.Location = New System.Drawing.Point(448, 39)
        Me.LblText51.Name = "LblText51"
        Me.LblText51.Size = New System.Drawing.Size(88, 20)
        Me.LblText51.TabIndex = 55
        Me.LblText51.Text = "0.00"
        Me.LblText51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblText41
        '
        Me.LblText41.Location = New System.Drawing.Point(448, 15)
        Me.LblText41.Name = "LblText41"
        Me.LblText41.Size = New System.Drawing.Size(88, 20)
        Me.LblText41.TabIndex = 54
        Me.LblText41.Text = "0.00"
        Me.LblText41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblText6
        '
        Me.LblText6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText6.Location = New System.Drawing.Point(8, 63)
        Me.LblText6.Name = "LblText6"
        Me.LblText6.Size = New System.Drawing.Size(360, 20)
        Me.LblText6.TabIndex = 53
        Me.LblText6.Text = "noch zu beziehen"
        Me.LblText6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText5
        '
        Me.LblText5.Location = New System.Drawing.Point(8, 39)
        Me.LblText5.Name = "LblText5"
        Me.LblText5.Size = New System.Drawing.Size(312, 20)
        Me.LblText5.TabIndex = 52
        Me.LblText5.Text = "bereits bezogen"
        Me.LblText5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText4
        '
        Me.LblText4.Location = New System.Drawing.Point(8, 15)
        Me.LblText4.Name = "LblText4"
        Me.LblText4.Size = New System.Drawing.Size(320, 20)
        Me.LblText4.TabIndex = 51
        Me.LblText4.Text = "Ferienguthaben"
        Me.LblText4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UpUeberzeit.ClientArea
        '
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText3)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText32)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText22)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText31)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText21)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText1)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText2)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText12)
        Me.UpUeberzeit.ClientArea.Controls.Add(Me.LblText11)
        Me.UpUeberzeit.Location = New System.Drawing.Point(0, 144)
        Me.UpUeberzeit.Name = "UpUeberzeit"
        Me.UpUeberzeit.Size = New System.Drawing.Size(592, 101)
        Me.UpUeberzeit.TabIndex = 225
        '
        'LblText3
        '
        Me.LblText3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText3.Location = New System.Drawing.Point(8, 60)
        Me.LblText3.Name = "LblText3"
        Me.LblText3.Size = New System.Drawing.Size(360, 20)
        Me.LblText3.TabIndex = 53
        Me.LblText3.Text = "Überstunden oder leer"
        Me.LblText3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText32
        '
        Me.LblText32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText32.Location = New System.Drawing.Point(544, 60)
        Me.LblText32.Name = "LblText32"
        Me.LblText32.Size = New System.Drawing.Size(40, 20)
        Me.LblText32.TabIndex = 52
        Me.LblText32.Text = "Std."
        Me.LblText32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText22
        '
        Me.LblText22.Location = New System.Drawing.Point(544, 36)
        Me.LblText22.Name = "LblText22"
        Me.LblText22.Size = New System.Drawing.Size(40, 20)
        Me.LblText22.TabIndex = 51
        Me.LblText22.Text = "Std."
        Me.LblText22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText31
        '
        Me.LblText31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText31.Location = New System.Drawing.Point(448, 60)
        Me.LblText31.Name = "LblText31"
        Me.LblText31.Size = New System.Drawing.Size(88, 20)
        Me.LblText31.TabIndex = 50
        Me.LblText31.Text = "0.00"
        Me.LblText31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblText21
        '
        Me.LblText21.Location = New System.Drawing.Point(448, 36)
        Me.LblText21.Name = "LblText21"
        Me.LblText21.Size = New System.Drawing.Size(88, 20)
        Me.LblText21.TabIndex = 49
        Me.LblText21.Text = "0.00"
        Me.LblText21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblText1
        '
        Me.LblText1.Location = New System.Drawing.Point(8, 12)
        Me.LblText1.Name = "LblText1"
        Me.LblText1.Size = New System.Drawing.Size(432, 20)
        Me.LblText1.TabIndex = 48
        Me.LblText1.Text = "Zeitbereich"
        Me.LblText1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText2
        '
        Me.LblText2.Location = New System.Drawing.Point(8, 36)
        Me.LblText2.Name = "LblText2"
        Me.LblText2.Size = New System.Drawing.Size(432, 20)
        Me.LblText2.TabIndex = 47
        Me.LblText2.Text = "Soll-Zeit oder Info keine Soll-Zeit"
        Me.LblText2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText12
        '
        Me.LblText12.Location = New System.Drawing.Point(544, 12)
        Me.LblText12.Name = "LblText12"
        Me.LblText12.Size = New System.Drawing.Size(40, 20)
        Me.LblText12.TabIndex = 46
        Me.LblText12.Text = "Std."
        Me.LblText12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText11
        '
        Me.LblText11.Location = New System.Drawing.Point(448, 12)
        Me.LblText11.Name = "LblText11"
        Me.LblText11.Size = New System.Drawing.Size(88, 20)
        Me.LblText11.TabIndex = 45
        Me.LblText11.Text = "0.00"
        Me.LblText11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.BtnClose1.Location = New System.Drawing.Point(88, 8)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 0
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbGJahr
        '
        Me.CmbGJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbGJahr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbGJahr.LimitToList = True
        Me.CmbGJahr.Location = New System.Drawing.Point(88, 62)
        Me.CmbGJahr.MaxLength = 50
        Me.CmbGJahr.Name = "CmbGJahr"
        Me.CmbGJahr.Size = New System.Drawing.Size(96, 19)
        Me.CmbGJahr.TabIndex = 2
        Me.CmbGJahr.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'CmbKurzzeichen1
        '
        Me.CmbKurzzeichen1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbKurzzeichen1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbKurzzeichen1.LimitToList = True
        Me.CmbKurzzeichen1.Location = New System.Drawing.Point(88, 40)
        Me.CmbKurzzeichen1.MaxLength = 50
        Me.CmbKurzzeichen1.Name = "CmbKurzzeichen1"
        Me.CmbKurzzeichen1.Size = New System.Drawing.Size(96, 19)
        Me.CmbKurzzeichen1.TabIndex = 1
        Me.CmbKurzzeichen1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.UpBisDatum)
        Me.GroupBox2.Controls.Add(Me.UneRapNr1)
        Me.GroupBox2.Controls.Add(Me.RBZeitbereich)
        Me.GroupBox2.Controls.Add(Me.DtpVonDat)
        Me.GroupBox2.Controls.Add(Me.RBRapportNr)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(200, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 72)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zeitbereich"
        '
        'UpBisDatum
        '
        Appearance32.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.UpBisDatum.Appearance = Appearance32
        '
        'UpBisDatum.ClientArea
        '
        Me.UpBisDatum.ClientArea.Controls.Add(Me.DtpBisDat)
        Me.UpBisDatum.Location = New System.Drawing.Point(266, 35)
        Me.UpBisDatum.Name = "UpBisDatum"
        Me.UpBisDatum.Size = New System.Drawing.Size(105, 31)
        Me.UpBisDatum.TabIndex = 228
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.DtpBisDat.Location = New System.Drawing.Point(7, 6)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 9
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'UneRapNr1
        '
        Me.UneRapNr1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRapNr1.Location = New System.Drawing.Point(118, 20)
        Me.UneRapNr1.MaskInput = "{LOC}nnnnnnnn"
        Me.UneRapNr1.Name = "UneRapNr1"
        Me.UneRapNr1.NullText = "0"
        Me.UneRapNr1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRapNr1.Size = New System.Drawing.Size(92, 19)
        Me.UneRapNr1.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.UneRapNr1.TabIndex = 6
        Me.UneRapNr1.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneRapNr1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'RBZeitbereich
        '
        Me.RBZeitbereich.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBZeitbereich.Location = New System.Drawing.Point(16, 39)
        Me.RBZeitbereich.Name = "RBZeitbereich"
        Me.RBZeitbereich.Size = New System.Drawing.Size(96, 24)
        Me.RBZeitbereich.TabIndex = 5
        Me.RBZeitbereich.Text = "Zeitbereich"
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.DtpVonDat.Location = New System.Drawing.Point(118, 42)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 7
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        '
        'RBRapportNr
        '
        Me.RBRapportNr.Checked = True
        Me.RBRapportNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBRapportNr.Location = New System.Drawing.Point(16, 17)
        Me.RBRapportNr.Name = "RBRapportNr"
        Me.RBRapportNr.Size = New System.Drawing.Size(88, 24)
        Me.RBRapportNr.TabIndex = 4
        Me.RBRapportNr.TabStop = True
        Me.RBRapportNr.Text = "Rapport-Nr."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(221, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 20)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "bis"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblGJahr
        '
        Me.LblGJahr.Location = New System.Drawing.Point(8, 61)
        Me.LblGJahr.Name = "LblGJahr"
        Me.LblGJahr.Size = New System.Drawing.Size(80, 20)
        Me.LblGJahr.TabIndex = 224
        Me.LblGJahr.Text = "Geschäftsjahr"
        Me.LblGJahr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText0
        '
        Me.LblText0.Location = New System.Drawing.Point(8, 112)
        Me.LblText0.Name = "LblText0"
        Me.LblText0.Size = New System.Drawing.Size(432, 20)
        Me.LblText0.TabIndex = 53
        Me.LblText0.Text = "Arbeitszeit R-Nr "
        Me.LblText0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText02
        '
        Me.LblText02.Location = New System.Drawing.Point(544, 112)
        Me.LblText02.Name = "LblText02"
        Me.LblText02.Size = New System.Drawing.Size(40, 20)
        Me.LblText02.TabIndex = 52
        Me.LblText02.Text = "Std."
        Me.LblText02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblText01
        '
        Me.LblText01.Location = New System.Drawing.Point(448, 112)
        Me.LblText01.Name = "LblText01"
        Me.LblText01.Size = New System.Drawing.Size(88, 20)
        Me.LblText01.TabIndex = 51
        Me.LblText01.Text = "0.00"
        Me.LblText01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Kurzzeichen"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UltraSpellChecker
        '
        Me.UltraSpellChecker.ContainingControl = Me
        Me.UltraSpellChecker.Dictionary = ""
        Me.UltraSpellChecker.Mode = Infragistics.Win.UltraWinSpellChecker.SpellCheckingMode.WholeDocument
        Me.UltraSpellChecker.SpellOptions.LanguageParser = Infragistics.Win.UltraWinSpellChecker.LanguageType.GermanExtendedPostReform
        Me.UltraSpellChecker.UserDictionary = ""
        '
        'CmnuRapBe
        '
        Me.CmnuRapBe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuZeitAusEin, Me.MnuTageszeitEinAus, Me.MnuZeitStdMin, Me.MnuFWAusEin, Me.MnuProInfoAusEin, Me.MnuProVorschau, Me.MenuItem1, Me.MnuTabProNr, Me.MnuTabAnsNr, Me.MnuTabAnsBet, Me.MnuTabLstBez, Me.MenuItem2, Me.MnuJJJJKW, Me.MenuItem3, Me.MnuTextkonserven, Me.MnuPositionshalter})
        '
        'MnuZeitAusEin
        '
        Me.MnuZeitAusEin.Index = 0
        Me.MnuZeitAusEin.Text = "Zeit aus/ein"
        '
        'MnuTageszeitEinAus
        '
        Me.MnuTageszeitEinAus.Index = 1
        Me.MnuTageszeitEinAus.Text = "Tageszeiten aus/ein"
        '
        'MnuZeitStdMin
        '
        Me.MnuZeitStdMin.Index = 2
        Me.MnuZeitStdMin.Text = "Zeit in Stunden/Minuten"
        '
        'MnuFWAusEin
        '
        Me.MnuFWAusEin.Index = 3
        Me.MnuFWAusEin.Text = "Anzahl in FW aus/ein"
        '
        'MnuProInfoAusEin
        '
        Me.MnuProInfoAusEin.Index = 4
        Me.MnuProInfoAusEin.Text = "Projektinfo"
        '
        'MnuProVorschau
        '
        Me.MnuProVorschau.Index = 5
        Me.MnuProVorschau.Text = "ProjektVorschau"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 6
        Me.MenuItem1.Text = "-"
        '
        'MnuTabProNr
        '
        Me.MnuTabProNr.Index = 7
        Me.MnuTabProNr.Text = "Tabulator Projekt-Nr."
        '
        'MnuTabAnsNr
        '
        Me.MnuTabAnsNr.Index = 8
        Me.MnuTabAnsNr.Text = "Tabulator Ansatz-Nr."
        '
        'MnuTabAnsBet
        '
        Me.MnuTabAnsBet.Index = 9
        Me.MnuTabAnsBet.Text = "Tabulator Ansatz-Betrag"
        '
        'MnuTabLstBez
        '
        Me.MnuTabLstBez.Index = 10
        Me.MnuTabLstBez.Text = "Tabulator Leistungsbezeichnung"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 11
        Me.MenuItem2.Text = "-"
        '
        'MnuJJJJKW
        '
        Me.MnuJJJJKW.Enabled = False
        Me.MnuJJJJKW.Index = 12
        Me.MnuJJJJKW.Text = "Jahr und Kalenderwoche aus/ein"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 13
        Me.MenuItem3.Text = "-"
        '
        'MnuTextkonserven
        '
        Me.MnuTextkonserven.Index = 14
        Me.MnuTextkonserven.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.MnuTextkonserven.Text = "Textkonserven"
        '
        'MnuPositionshalter
        '
        Me.MnuPositionshalter.Index = 15
        Me.MnuPositionshalter.Text = "nach Änderung Leistung in Tabelle wählen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 778)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1334, 23)
        Me.StatusStrip1.TabIndex = 280
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 22)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmRapporteUebersicht
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1334, 801)
        Me.ContextMenu = Me.CmnuRapBe
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1250, 840)
        Me.Name = "FrmRapporteUebersicht"
        Me.Text = "Rapporte"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PanelTageszeiten.ResumeLayout(False)
        Me.PanelTageszeiten.PerformLayout()
        CType(Me.TxtSaldoTageszeiten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelUebersicht.ResumeLayout(False)
        Me.PanelUebersicht.PerformLayout()
        Me.CmsGrid.ResumeLayout(False)
        CType(Me.CbRapportFensterProgrammStartAus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbKurzzeichen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.PanelBearbeiten.ResumeLayout(False)
        Me.PanelBearbeiten.PerformLayout()
        CType(Me.CbTextFestBem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmsKommentar.ResumeLayout(False)
        CType(Me.UneProAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRabatt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSaldo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFaktorBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbAnzahlFesthalten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbTextFest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbLstFesthalten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnsatzBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAnsatzNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungsbezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMinuten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneStunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpRapDat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInfo.ResumeLayout(False)
        Me.PanelInfo.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.UpInfo.ClientArea.ResumeLayout(False)
        Me.UpInfo.ResumeLayout(False)
        Me.UpFerien.ClientArea.ResumeLayout(False)
        Me.UpFerien.ResumeLayout(False)
        Me.UpUeberzeit.ClientArea.ResumeLayout(False)
        Me.UpUeberzeit.ResumeLayout(False)
        CType(Me.CmbGJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbKurzzeichen1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.UpBisDatum.ClientArea.ResumeLayout(False)
        Me.UpBisDatum.ClientArea.PerformLayout()
        Me.UpBisDatum.ResumeLayout(False)
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRapNr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraSpellChecker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
