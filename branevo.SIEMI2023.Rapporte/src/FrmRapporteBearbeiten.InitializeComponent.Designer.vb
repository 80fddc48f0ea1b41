Partial Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapporteBearbeiten))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.LblDatum = New System.Windows.Forms.Label
        Me.LblProjekt = New System.Windows.Forms.Label
        Me.LblProjektNr = New System.Windows.Forms.Label
        Me.LblStdAnsatz = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.LblRapJahr = New System.Windows.Forms.Label
        Me.LblAnzahl = New System.Windows.Forms.Label
        Me.LblZeit = New System.Windows.Forms.Label
        Me.LblKommentar = New System.Windows.Forms.Label
        Me.LblEinheit = New System.Windows.Forms.Label
        Me.LblFW = New System.Windows.Forms.Label
        Me.LblFaktor = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LblAnsVon = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.CmnuRapBe = New System.Windows.Forms.ContextMenu
        Me.MnuZeitAusEin = New System.Windows.Forms.MenuItem
        Me.MnuZeitStdMin = New System.Windows.Forms.MenuItem
        Me.MnuFWAusEin = New System.Windows.Forms.MenuItem
        Me.MnuProInfoAusEin = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MnuTabProNr = New System.Windows.Forms.MenuItem
        Me.MnuTabAnsNr = New System.Windows.Forms.MenuItem
        Me.MnuTabAnsBet = New System.Windows.Forms.MenuItem
        Me.MnuTabLstBez = New System.Windows.Forms.MenuItem
        Me.BtnVonZeit = New System.Windows.Forms.Button
        Me.BtnBisZeit = New System.Windows.Forms.Button
        Me.LblStd = New System.Windows.Forms.Label
        Me.LblMin = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnTextKons = New System.Windows.Forms.Button
        Me.BtnProSuchen = New System.Windows.Forms.Button
        Me.BtnValidieren = New System.Windows.Forms.Button
        Me.BtnEinstellungen = New System.Windows.Forms.Button
        Me.BtnValidierenB = New System.Windows.Forms.Button
        Me.BtnTextKonsB = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblProInfo = New System.Windows.Forms.Label
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton
        Me.BtnSpeichern = New Infragistics.Win.Misc.UltraButton
        Me.DtpRapDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.LblBemerkungen = New System.Windows.Forms.Label
        Me.CmbLeistungsCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbLeistungsbezeichnung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UneAnsatzBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.CmbAnsatzNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.TxtRapJahr = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UneFaktorBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneMinuten = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneStunden = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.TxtZeitBis = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.TxtZeitVon = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.UneAnzahlFW = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.CmbWaehrung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.TxtSaldo = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UneProAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.LblProAnz = New System.Windows.Forms.Label
        Me.UneRabatt = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.LblRabatt = New System.Windows.Forms.Label
        Me.UltraSpellChecker = New Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker(Me.components)
        Me.TxtKommentar = New System.Windows.Forms.RichTextBox
        Me.TxtBemerkung = New System.Windows.Forms.RichTextBox
        Me.LblBemerkung = New System.Windows.Forms.Label
        Me.LblRapportArt = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.DtpRapDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungsbezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnsatzBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAnsatzNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFaktorBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMinuten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneStunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.TxtSaldo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneProAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRabatt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraSpellChecker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDatum
        '
        Me.LblDatum.Location = New System.Drawing.Point(8, 39)
        Me.LblDatum.Name = "LblDatum"
        Me.LblDatum.Size = New System.Drawing.Size(72, 20)
        Me.LblDatum.TabIndex = 122
        Me.LblDatum.Text = "Datum"
        Me.LblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProjekt
        '
        Me.LblProjekt.Location = New System.Drawing.Point(8, 62)
        Me.LblProjekt.Name = "LblProjekt"
        Me.LblProjekt.Size = New System.Drawing.Size(72, 20)
        Me.LblProjekt.TabIndex = 123
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProjektNr
        '
        Me.LblProjektNr.Location = New System.Drawing.Point(463, 62)
        Me.LblProjektNr.Name = "LblProjektNr"
        Me.LblProjektNr.Size = New System.Drawing.Size(88, 20)
        Me.LblProjektNr.TabIndex = 133
        Me.LblProjektNr.Text = "Projekt-Nr."
        Me.LblProjektNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStdAnsatz
        '
        Me.LblStdAnsatz.Location = New System.Drawing.Point(8, 154)
        Me.LblStdAnsatz.Name = "LblStdAnsatz"
        Me.LblStdAnsatz.Size = New System.Drawing.Size(88, 20)
        Me.LblStdAnsatz.TabIndex = 134
        Me.LblStdAnsatz.Text = "Std. Ansatz-Nr."
        Me.LblStdAnsatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(201, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.TabIndex = 137
        Me.Label4.Text = "bzw. Betrag"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.TabIndex = 140
        Me.Label5.Text = "Leistungscode"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 20)
        Me.Label6.TabIndex = 141
        Me.Label6.Text = "Bezeichnung"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapJahr
        '
        Me.LblRapJahr.Location = New System.Drawing.Point(8, 176)
        Me.LblRapJahr.Name = "LblRapJahr"
        Me.LblRapJahr.Size = New System.Drawing.Size(88, 20)
        Me.LblRapJahr.TabIndex = 142
        Me.LblRapJahr.Text = "Rapportjahr"
        Me.LblRapJahr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnzahl
        '
        Me.LblAnzahl.Location = New System.Drawing.Point(8, 198)
        Me.LblAnzahl.Name = "LblAnzahl"
        Me.LblAnzahl.Size = New System.Drawing.Size(40, 20)
        Me.LblAnzahl.TabIndex = 144
        Me.LblAnzahl.Text = "Anzahl"
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZeit
        '
        Me.LblZeit.Location = New System.Drawing.Point(8, 242)
        Me.LblZeit.Name = "LblZeit"
        Me.LblZeit.Size = New System.Drawing.Size(88, 20)
        Me.LblZeit.TabIndex = 146
        Me.LblZeit.Text = "Zeit von/bis"
        Me.LblZeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKommentar
        '
        Me.LblKommentar.Location = New System.Drawing.Point(8, 265)
        Me.LblKommentar.Name = "LblKommentar"
        Me.LblKommentar.Size = New System.Drawing.Size(88, 20)
        Me.LblKommentar.TabIndex = 150
        Me.LblKommentar.Text = "Kommentar"
        Me.LblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblEinheit
        '
        Me.LblEinheit.AutoSize = True
        Me.LblEinheit.Location = New System.Drawing.Point(173, 203)
        Me.LblEinheit.Name = "LblEinheit"
        Me.LblEinheit.Size = New System.Drawing.Size(26, 13)
        Me.LblEinheit.TabIndex = 151
        Me.LblEinheit.Text = "Std."
        Me.LblEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFW
        '
        Me.LblFW.Location = New System.Drawing.Point(8, 220)
        Me.LblFW.Name = "LblFW"
        Me.LblFW.Size = New System.Drawing.Size(88, 20)
        Me.LblFW.TabIndex = 153
        Me.LblFW.Text = "Anzahl FW"
        Me.LblFW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFaktor
        '
        Me.LblFaktor.Location = New System.Drawing.Point(463, 110)
        Me.LblFaktor.Name = "LblFaktor"
        Me.LblFaktor.Size = New System.Drawing.Size(72, 20)
        Me.LblFaktor.TabIndex = 156
        Me.LblFaktor.Text = "Faktor"
        Me.LblFaktor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 86)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.TabIndex = 157
        Me.Label13.Text = "Bemerkungen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnsVon
        '
        Me.LblAnsVon.Location = New System.Drawing.Point(159, 152)
        Me.LblAnsVon.Name = "LblAnsVon"
        Me.LblAnsVon.Size = New System.Drawing.Size(32, 20)
        Me.LblAnsVon.TabIndex = 159
        Me.LblAnsVon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(463, 39)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 20)
        Me.Label14.TabIndex = 160
        Me.Label14.Text = "Std. pro Tag"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmnuRapBe
        '
        Me.CmnuRapBe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuZeitAusEin, Me.MnuZeitStdMin, Me.MnuFWAusEin, Me.MnuProInfoAusEin, Me.MenuItem1, Me.MnuTabProNr, Me.MnuTabAnsNr, Me.MnuTabAnsBet, Me.MnuTabLstBez})
        '
        'MnuZeitAusEin
        '
        Me.MnuZeitAusEin.Index = 0
        Me.MnuZeitAusEin.Text = "Zeit aus/ein"
        '
        'MnuZeitStdMin
        '
        Me.MnuZeitStdMin.Index = 1
        Me.MnuZeitStdMin.Text = "Zeit in Stunden/Minuten"
        '
        'MnuFWAusEin
        '
        Me.MnuFWAusEin.Index = 2
        Me.MnuFWAusEin.Text = "Anzahl in FW aus/ein"
        '
        'MnuProInfoAusEin
        '
        Me.MnuProInfoAusEin.Index = 3
        Me.MnuProInfoAusEin.Text = "Projektinfo"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'MnuTabProNr
        '
        Me.MnuTabProNr.Index = 5
        Me.MnuTabProNr.Text = "Tabulator Projekt-Nr."
        '
        'MnuTabAnsNr
        '
        Me.MnuTabAnsNr.Index = 6
        Me.MnuTabAnsNr.Text = "Tabulator Ansatz-Nr."
        '
        'MnuTabAnsBet
        '
        Me.MnuTabAnsBet.Index = 7
        Me.MnuTabAnsBet.Text = "Tabulator Ansatz-Betrag"
        '
        'MnuTabLstBez
        '
        Me.MnuTabLstBez.Index = 8
        Me.MnuTabLstBez.Text = "Tabulator Leistungsbezeichnung"
        '
        'BtnVonZeit
        '
        Me.BtnVonZeit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnVonZeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnVonZeit.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnVonZeit.Image = CType(resources.GetObject("BtnVonZeit.Image"), System.Drawing.Image)
        Me.BtnVonZeit.Location = New System.Drawing.Point(142, 240)
        Me.BtnVonZeit.Name = "BtnVonZeit"
        Me.BtnVonZeit.Size = New System.Drawing.Size(25, 25)
        Me.BtnVonZeit.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.BtnVonZeit, "Beginnzeit der Arbeit")
        '
        'BtnBisZeit
        '
        Me.BtnBisZeit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnBisZeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBisZeit.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnBisZeit.Image = CType(resources.GetObject("BtnBisZeit.Image"), System.Drawing.Image)
        Me.BtnBisZeit.Location = New System.Drawing.Point(321, 240)
        Me.BtnBisZeit.Name = "BtnBisZeit"
        Me.BtnBisZeit.Size = New System.Drawing.Size(25, 25)
        Me.BtnBisZeit.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.BtnBisZeit, "Endzeit der Arbeit")
        '
        'LblStd
        '
        Me.LblStd.Location = New System.Drawing.Point(201, 199)
        Me.LblStd.Name = "LblStd"
        Me.LblStd.Size = New System.Drawing.Size(60, 20)
        Me.LblStd.TabIndex = 156
        Me.LblStd.Text = "Std./Min."
        Me.LblStd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblMin
        '
        Me.LblMin.Location = New System.Drawing.Point(306, 199)
        Me.LblMin.Name = "LblMin"
        Me.LblMin.Size = New System.Drawing.Size(15, 20)
        Me.LblMin.TabIndex = 164
        Me.LblMin.Text = "/"
        Me.LblMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnTextKons
        '
        Me.BtnTextKons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnTextKons.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTextKons.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnTextKons.Image = CType(resources.GetObject("BtnTextKons.Image"), System.Drawing.Image)
        Me.BtnTextKons.Location = New System.Drawing.Point(668, 269)
        Me.BtnTextKons.Name = "BtnTextKons"
        Me.BtnTextKons.Size = New System.Drawing.Size(25, 25)
        Me.BtnTextKons.TabIndex = 27
        Me.BtnTextKons.Tag = "Kom"
        Me.ToolTip1.SetToolTip(Me.BtnTextKons, "Textkonserve wählen")
        '
        'BtnProSuchen
        '
        Me.BtnProSuchen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProSuchen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProSuchen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProSuchen.Image = CType(resources.GetObject("BtnProSuchen.Image"), System.Drawing.Image)
        Me.BtnProSuchen.Location = New System.Drawing.Point(689, 59)
        Me.BtnProSuchen.Name = "BtnProSuchen"
        Me.BtnProSuchen.Size = New System.Drawing.Size(25, 25)
        Me.BtnProSuchen.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.BtnProSuchen, "Projekt suchen")
        '
        'BtnValidieren
        '
        Me.BtnValidieren.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnValidieren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnValidieren.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnValidieren.Image = CType(resources.GetObject("BtnValidieren.Image"), System.Drawing.Image)
        Me.BtnValidieren.Location = New System.Drawing.Point(699, 269)
        Me.BtnValidieren.Name = "BtnValidieren"
        Me.BtnValidieren.Size = New System.Drawing.Size(25, 25)
        Me.BtnValidieren.TabIndex = 28
        Me.BtnValidieren.Tag = "Kom"
        Me.ToolTip1.SetToolTip(Me.BtnValidieren, "Wörterbuch-Rechtschreibprüfung")
        '
        'BtnEinstellungen
        '
        Me.BtnEinstellungen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEinstellungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEinstellungen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnEinstellungen.Image = CType(resources.GetObject("BtnEinstellungen.Image"), System.Drawing.Image)
        Me.BtnEinstellungen.Location = New System.Drawing.Point(689, 37)
        Me.BtnEinstellungen.Name = "BtnEinstellungen"
        Me.BtnEinstellungen.Size = New System.Drawing.Size(25, 25)
        Me.BtnEinstellungen.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.BtnEinstellungen, "Einstellungen bearbeiten")
        '
        'BtnValidierenB
        '
        Me.BtnValidierenB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnValidierenB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnValidierenB.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnValidierenB.Image = CType(resources.GetObject("BtnValidierenB.Image"), System.Drawing.Image)
        Me.BtnValidierenB.Location = New System.Drawing.Point(699, 365)
        Me.BtnValidierenB.Name = "BtnValidierenB"
        Me.BtnValidierenB.Size = New System.Drawing.Size(25, 25)
        Me.BtnValidierenB.TabIndex = 30
        Me.BtnValidierenB.Tag = "Bem"
        Me.ToolTip1.SetToolTip(Me.BtnValidierenB, "Wörterbuch-Rechtschreibprüfung")
        '
        'BtnTextKonsB
        '
        Me.BtnTextKonsB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnTextKonsB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTextKonsB.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnTextKonsB.Image = CType(resources.GetObject("BtnTextKonsB.Image"), System.Drawing.Image)
        Me.BtnTextKonsB.Location = New System.Drawing.Point(668, 365)
        Me.BtnTextKonsB.Name = "BtnTextKonsB"
        Me.BtnTextKonsB.Size = New System.Drawing.Size(25, 25)
        Me.BtnTextKonsB.TabIndex = 29
        Me.BtnTextKonsB.Tag = "Bem"
        Me.ToolTip1.SetToolTip(Me.BtnTextKonsB, "Textkonserve wählen")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LblProInfo)
        Me.Panel1.Location = New System.Drawing.Point(741, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(266, 401)
        Me.Panel1.TabIndex = 203
        '
        'LblProInfo
        '
        Me.LblProInfo.Location = New System.Drawing.Point(3, 2)
        Me.LblProInfo.Name = "LblProInfo"
        Me.LblProInfo.Size = New System.Drawing.Size(258, 397)
        Me.LblProInfo.TabIndex = 1
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.HotTrackFlat3D
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(177, 7)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 21
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.ButtonStyle = Infragistics.Win.UIElementButtonStyle.HotTrackFlat3D
        Me.BtnSpeichern.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnSpeichern.Location = New System.Drawing.Point(96, 7)
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Size = New System.Drawing.Size(75, 23)
        Me.BtnSpeichern.TabIndex = 20
        Me.BtnSpeichern.Text = "&Speichern"
        Me.BtnSpeichern.UseAppStyling = False
        Me.BtnSpeichern.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpRapDat
        '
        Me.DtpRapDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpRapDat.Appearance = Appearance1
        Me.DtpRapDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpRapDat.Location = New System.Drawing.Point(96, 40)
        Me.DtpRapDat.Name = "DtpRapDat"
        Me.DtpRapDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpRapDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpRapDat.TabIndex = 0
        Me.DtpRapDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbProjekteNummer
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.Appearance = Appearance2
        Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteNummer.HasMRUList = True
        Me.CmbProjekteNummer.Location = New System.Drawing.Point(541, 62)
        Me.CmbProjekteNummer.MaxLength = 50
        Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
        Me.CmbProjekteNummer.Nullable = False
        Me.CmbProjekteNummer.Size = New System.Drawing.Size(142, 19)
        Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteNummer.TabIndex = 2
        Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbProjekteCode
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.Appearance = Appearance3
        Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteCode.HasMRUList = True
        Me.CmbProjekteCode.Location = New System.Drawing.Point(95, 63)
        Me.CmbProjekteCode.MaxLength = 50
        Me.CmbProjekteCode.Name = "CmbProjekteCode"
        Me.CmbProjekteCode.Nullable = False
        Me.CmbProjekteCode.Size = New System.Drawing.Size(342, 19)
        Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteCode.TabIndex = 1
        Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblBemerkungen
        '
        Me.LblBemerkungen.ForeColor = System.Drawing.Color.Red
        Me.LblBemerkungen.Location = New System.Drawing.Point(96, 87)
        Me.LblBemerkungen.Name = "LblBemerkungen"
        Me.LblBemerkungen.Size = New System.Drawing.Size(584, 20)
        Me.LblBemerkungen.TabIndex = 242
        Me.LblBemerkungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbLeistungsCode
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsCode.Appearance = Appearance4
        Me.CmbLeistungsCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungsCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsCode.HasMRUList = True
        Me.CmbLeistungsCode.Location = New System.Drawing.Point(96, 111)
        Me.CmbLeistungsCode.MaxLength = 61
        Me.CmbLeistungsCode.Name = "CmbLeistungsCode"
        Me.CmbLeistungsCode.Size = New System.Drawing.Size(342, 19)
        Me.CmbLeistungsCode.TabIndex = 3
        Me.CmbLeistungsCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbLeistungsbezeichnung
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsbezeichnung.Appearance = Appearance5
        Me.CmbLeistungsbezeichnung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungsbezeichnung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsbezeichnung.HasMRUList = True
        Me.CmbLeistungsbezeichnung.Location = New System.Drawing.Point(95, 133)
        Me.CmbLeistungsbezeichnung.MaxLength = 50
        Me.CmbLeistungsbezeichnung.Name = "CmbLeistungsbezeichnung"
        Me.CmbLeistungsbezeichnung.Size = New System.Drawing.Size(342, 19)
        Me.CmbLeistungsbezeichnung.TabIndex = 4
        Me.CmbLeistungsbezeichnung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneAnsatzBetrag
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnsatzBetrag.Appearance = Appearance6
        Me.UneAnsatzBetrag.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnsatzBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnsatzBetrag.Location = New System.Drawing.Point(273, 155)
        Me.UneAnsatzBetrag.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
        Me.UneAnsatzBetrag.Name = "UneAnsatzBetrag"
        Me.UneAnsatzBetrag.NullText = "0"
        Me.UneAnsatzBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnsatzBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnsatzBetrag.Size = New System.Drawing.Size(72, 19)
        Me.UneAnsatzBetrag.TabIndex = 6
        Me.UneAnsatzBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CmbAnsatzNr
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAnsatzNr.Appearance = Appearance7
        Me.CmbAnsatzNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAnsatzNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAnsatzNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbAnsatzNr.HasMRUList = True
        ValueListItem1.DataValue = "ValueListItem0"
        ValueListItem1.DisplayText = "1"
        ValueListItem2.DataValue = "ValueListItem1"
        ValueListItem2.DisplayText = "2"
        ValueListItem3.DataValue = "ValueListItem2"
        ValueListItem3.DisplayText = "3"
        ValueListItem4.DataValue = "ValueListItem3"
        ValueListItem4.DisplayText = "4"
        ValueListItem5.DataValue = "ValueListItem4"
        ValueListItem5.DisplayText = "5"
        ValueListItem6.DataValue = "ValueListItem5"
        ValueListItem6.DisplayText = "6"
        ValueListItem7.DataValue = "ValueListItem6"
        ValueListItem7.DisplayText = "7"
        ValueListItem8.DataValue = "ValueListItem7"
        ValueListItem8.DisplayText = "8"
        ValueListItem9.DataValue = "ValueListItem8"
        ValueListItem9.DisplayText = "9"
        Me.CmbAnsatzNr.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9})
        Me.CmbAnsatzNr.Location = New System.Drawing.Point(95, 155)
        Me.CmbAnsatzNr.MaxLength = 4
        Me.CmbAnsatzNr.Name = "CmbAnsatzNr"
        Me.CmbAnsatzNr.Nullable = False
        Me.CmbAnsatzNr.Size = New System.Drawing.Size(55, 19)
        Me.CmbAnsatzNr.TabIndex = 5
        Me.CmbAnsatzNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapJahr
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapJahr.Appearance = Appearance8
        Me.TxtRapJahr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapJahr.Location = New System.Drawing.Point(95, 177)
        Me.TxtRapJahr.MaxLength = 4
        Me.TxtRapJahr.Name = "TxtRapJahr"
        Me.TxtRapJahr.Size = New System.Drawing.Size(54, 19)
        Me.TxtRapJahr.TabIndex = 7
        '
        'UneFaktorBetrag
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFaktorBetrag.Appearance = Appearance9
        Me.UneFaktorBetrag.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFaktorBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFaktorBetrag.Enabled = False
        Me.UneFaktorBetrag.Location = New System.Drawing.Point(541, 111)
        Me.UneFaktorBetrag.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
        Me.UneFaktorBetrag.Name = "UneFaktorBetrag"
        Me.UneFaktorBetrag.NullText = "0"
        Me.UneFaktorBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneFaktorBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFaktorBetrag.Size = New System.Drawing.Size(80, 19)
        Me.UneFaktorBetrag.TabIndex = 22
        Me.UneFaktorBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneMinuten
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneMinuten.Appearance = Appearance10
        Me.UneMinuten.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneMinuten.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneMinuten.Location = New System.Drawing.Point(321, 199)
        Me.UneMinuten.MaskInput = "{LOC}nn"
        Me.UneMinuten.MaxValue = 60
        Me.UneMinuten.MinValue = 0
        Me.UneMinuten.Name = "UneMinuten"
        Me.UneMinuten.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneMinuten.Size = New System.Drawing.Size(24, 19)
        Me.UneMinuten.TabIndex = 10
        Me.UneMinuten.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneStunden
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneStunden.Appearance = Appearance11
        Me.UneStunden.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneStunden.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneStunden.Location = New System.Drawing.Point(273, 200)
        Me.UneStunden.MaskInput = "{LOC}nnn"
        Me.UneStunden.MinValue = 0
        Me.UneStunden.Name = "UneStunden"
        Me.UneStunden.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneStunden.Size = New System.Drawing.Size(32, 19)
        Me.UneStunden.TabIndex = 9
        Me.UneStunden.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneAnzahl
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahl.Appearance = Appearance12
        Me.UneAnzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahl.Location = New System.Drawing.Point(95, 199)
        Me.UneAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.NullText = "0"
        Me.UneAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahl.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahl.TabIndex = 8
        Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'TxtZeitBis
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeitBis.Appearance = Appearance13
        Me.TxtZeitBis.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.Time_24HourFormat
        Me.TxtZeitBis.InputMask = "{LOC}hh:mm"
        Me.TxtZeitBis.Location = New System.Drawing.Point(272, 242)
        Me.TxtZeitBis.Name = "TxtZeitBis"
        Me.TxtZeitBis.NonAutoSizeHeight = 20
        Me.TxtZeitBis.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeitBis.Size = New System.Drawing.Size(43, 20)
        Me.TxtZeitBis.TabIndex = 13
        Me.TxtZeitBis.Text = "UltraMaskedEdit1"
        '
        'TxtZeitVon
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtZeitVon.Appearance = Appearance14
        Me.TxtZeitVon.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.Time_24HourFormat
        Me.TxtZeitVon.InputMask = "{LOC}hh:mm"
        Me.TxtZeitVon.Location = New System.Drawing.Point(94, 243)
        Me.TxtZeitVon.Name = "TxtZeitVon"
        Me.TxtZeitVon.NonAutoSizeHeight = 20
        Me.TxtZeitVon.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtZeitVon.Size = New System.Drawing.Size(43, 20)
        Me.TxtZeitVon.TabIndex = 11
        Me.TxtZeitVon.Text = "UltraMaskedEdit1"
        '
        'UneAnzahlFW
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahlFW.Appearance = Appearance15
        Me.UneAnzahlFW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahlFW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahlFW.Location = New System.Drawing.Point(95, 221)
        Me.UneAnzahlFW.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahlFW.Name = "UneAnzahlFW"
        Me.UneAnzahlFW.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahlFW.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahlFW.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahlFW.TabIndex = 17
        Me.UneAnzahlFW.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CmbWaehrung
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWaehrung.Appearance = Appearance16
        Me.CmbWaehrung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWaehrung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbWaehrung.LimitToList = True
        Me.CmbWaehrung.Location = New System.Drawing.Point(272, 221)
        Me.CmbWaehrung.MaxLength = 10
        Me.CmbWaehrung.Name = "CmbWaehrung"
        Me.CmbWaehrung.Size = New System.Drawing.Size(73, 19)
        Me.CmbWaehrung.TabIndex = 18
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 419)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1019, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 281
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 21)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSaldo
        '
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance17.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtSaldo.Appearance = Appearance17
        Me.TxtSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSaldo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSaldo.Enabled = False
        Me.TxtSaldo.Location = New System.Drawing.Point(541, 40)
        Me.TxtSaldo.MaxLength = 2
        Me.TxtSaldo.Name = "TxtSaldo"
        Me.TxtSaldo.Size = New System.Drawing.Size(100, 19)
        Me.TxtSaldo.TabIndex = 283
        '
        'UneProAnzahl
        '
        Me.UneProAnzahl.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance18.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneProAnzahl.Appearance = Appearance18
        Me.UneProAnzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneProAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneProAnzahl.Location = New System.Drawing.Point(541, 200)
        Me.UneProAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneProAnzahl.Name = "UneProAnzahl"
        Me.UneProAnzahl.NullText = "0"
        Me.UneProAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneProAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneProAnzahl.Size = New System.Drawing.Size(80, 19)
        Me.UneProAnzahl.TabIndex = 24
        Me.UneProAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LblProAnz
        '
        Me.LblProAnz.Location = New System.Drawing.Point(463, 200)
        Me.LblProAnz.Name = "LblProAnz"
        Me.LblProAnz.Size = New System.Drawing.Size(72, 20)
        Me.LblProAnz.TabIndex = 286
        Me.LblProAnz.Text = "pro Anzahl"
        Me.LblProAnz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneRabatt
        '
        Appearance19.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance19.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneRabatt.Appearance = Appearance19
        Me.UneRabatt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneRabatt.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRabatt.Location = New System.Drawing.Point(541, 133)
        Me.UneRabatt.MaskInput = "{LOC}-nnn,nnn,nnn.nn"
        Me.UneRabatt.Name = "UneRabatt"
        Me.UneRabatt.NullText = "0"
        Me.UneRabatt.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneRabatt.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRabatt.Size = New System.Drawing.Size(80, 19)
        Me.UneRabatt.TabIndex = 23
        Me.UneRabatt.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LblRabatt
        '
        Me.LblRabatt.Location = New System.Drawing.Point(463, 132)
        Me.LblRabatt.Name = "LblRabatt"
        Me.LblRabatt.Size = New System.Drawing.Size(51, 20)
        Me.LblRabatt.TabIndex = 284
        Me.LblRabatt.Text = "Rabatt"
        Me.LblRabatt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UltraSpellChecker
        '
        Me.UltraSpellChecker.ContainingControl = Me
        Me.UltraSpellChecker.Dictionary = ""
        Me.UltraSpellChecker.Mode = Infragistics.Win.UltraWinSpellChecker.SpellCheckingMode.OnDemand
        Me.UltraSpellChecker.SpellOptions.LanguageParser = Infragistics.Win.UltraWinSpellChecker.LanguageType.German
        Me.UltraSpellChecker.UserDictionary = ""
        '
        'TxtKommentar
        '
        Me.TxtKommentar.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKommentar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKommentar.Location = New System.Drawing.Point(94, 269)
        Me.TxtKommentar.Name = "TxtKommentar"
        Me.TxtKommentar.Size = New System.Drawing.Size(568, 92)
        Me.UltraSpellChecker.SetSpellCheckerSettings(Me.TxtKommentar, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(True))
        Me.TxtKommentar.TabIndex = 15
        Me.TxtKommentar.Text = ""
        '
        'TxtBemerkung
        '
        Me.TxtBemerkung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBemerkung.Location = New System.Drawing.Point(94, 365)
        Me.TxtBemerkung.Name = "TxtBemerkung"
        Me.TxtBemerkung.Size = New System.Drawing.Size(568, 48)
        Me.UltraSpellChecker.SetSpellCheckerSettings(Me.TxtBemerkung, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(True))
        Me.TxtBemerkung.TabIndex = 16
        Me.TxtBemerkung.Text = ""
        '
        'LblBemerkung
        '
        Me.LblBemerkung.Location = New System.Drawing.Point(8, 365)
        Me.LblBemerkung.Name = "LblBemerkung"
        Me.LblBemerkung.Size = New System.Drawing.Size(80, 40)
        Me.LblBemerkung.TabIndex = 288
        Me.LblBemerkung.Text = "Bemerkung (intern)"
        Me.LblBemerkung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapportArt
        '
        Me.LblRapportArt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblRapportArt.AutoSize = True
        Me.LblRapportArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRapportArt.ForeColor = System.Drawing.Color.Red
        Me.LblRapportArt.Location = New System.Drawing.Point(538, 12)
        Me.LblRapportArt.Name = "LblRapportArt"
        Me.LblRapportArt.Size = New System.Drawing.Size(160, 13)
        Me.LblRapportArt.TabIndex = 259
        Me.LblRapportArt.Text = "*  B u d g e t e i n t r a g  *"
        Me.LblRapportArt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmRapporteBearbeiten
        '
        Me.AcceptButton = Me.BtnSpeichern
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(1019, 441)
        Me.ContextMenu = Me.CmnuRapBe
        Me.Controls.Add(Me.BtnValidierenB)
        Me.Controls.Add(Me.BtnTextKonsB)
        Me.Controls.Add(Me.LblBemerkung)
        Me.Controls.Add(Me.TxtBemerkung)
        Me.Controls.Add(Me.BtnEinstellungen)
        Me.Controls.Add(Me.TxtKommentar)
        Me.Controls.Add(Me.BtnValidieren)
        Me.Controls.Add(Me.UneProAnzahl)
        Me.Controls.Add(Me.LblProAnz)
        Me.Controls.Add(Me.UneRabatt)
        Me.Controls.Add(Me.LblRabatt)
        Me.Controls.Add(Me.TxtSaldo)
        Me.Controls.Add(Me.BtnProSuchen)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.LblRapportArt)
        Me.Controls.Add(Me.TxtZeitBis)
        Me.Controls.Add(Me.TxtZeitVon)
        Me.Controls.Add(Me.UneAnzahlFW)
        Me.Controls.Add(Me.CmbWaehrung)
        Me.Controls.Add(Me.UneFaktorBetrag)
        Me.Controls.Add(Me.UneMinuten)
        Me.Controls.Add(Me.UneStunden)
        Me.Controls.Add(Me.UneAnzahl)
        Me.Controls.Add(Me.TxtRapJahr)
        Me.Controls.Add(Me.UneAnsatzBetrag)
        Me.Controls.Add(Me.CmbAnsatzNr)
        Me.Controls.Add(Me.CmbLeistungsCode)
        Me.Controls.Add(Me.CmbLeistungsbezeichnung)
        Me.Controls.Add(Me.CmbProjekteNummer)
        Me.Controls.Add(Me.CmbProjekteCode)
        Me.Controls.Add(Me.LblBemerkungen)
        Me.Controls.Add(Me.DtpRapDat)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSpeichern)
        Me.Controls.Add(Me.BtnTextKons)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblMin)
        Me.Controls.Add(Me.BtnBisZeit)
        Me.Controls.Add(Me.BtnVonZeit)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.LblAnsVon)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LblFaktor)
        Me.Controls.Add(Me.LblFW)
        Me.Controls.Add(Me.LblEinheit)
        Me.Controls.Add(Me.LblKommentar)
        Me.Controls.Add(Me.LblZeit)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.LblRapJahr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LblStdAnsatz)
        Me.Controls.Add(Me.LblProjektNr)
        Me.Controls.Add(Me.LblProjekt)
        Me.Controls.Add(Me.LblDatum)
        Me.Controls.Add(Me.LblStd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1035, 480)
        Me.Name = "FrmRapporteBearbeiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rapport bearbeiten"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DtpRapDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungsbezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnsatzBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAnsatzNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFaktorBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMinuten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneStunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.TxtSaldo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneProAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRabatt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraSpellChecker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
