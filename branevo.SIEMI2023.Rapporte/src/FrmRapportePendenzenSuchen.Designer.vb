<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRapportePendenzenSuchen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapportePendenzenSuchen))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.BtnWahl = New Infragistics.Win.Misc.UltraButton
        Me.btnSuchen = New Infragistics.Win.Misc.UltraButton
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton
        Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.LblProjektNr = New System.Windows.Forms.Label
        Me.LblProjekt = New System.Windows.Forms.Label
        Me.BtnProSuchen = New System.Windows.Forms.Button
        Me.LblBemerkungen = New System.Windows.Forms.Label
        Me.TxtBemerkung = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.CmbKurzzeichen = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.LblKurzz = New System.Windows.Forms.Label
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.TxtBeschreibung = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.TxtJahr = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblJahr = New System.Windows.Forms.Label
        Me.PanelSuche = New System.Windows.Forms.Panel
        Me.CmSpalten = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmVerantwortlich = New System.Windows.Forms.ToolStripMenuItem
        Me.CmAbteilung = New System.Windows.Forms.ToolStripMenuItem
        Me.CmKommentar = New System.Windows.Forms.ToolStripMenuItem
        Me.CmBemerkungen = New System.Windows.Forms.ToolStripMenuItem
        Me.CmJahr = New System.Windows.Forms.ToolStripMenuItem
        Me.CmFallNummer = New System.Windows.Forms.ToolStripMenuItem
        Me.CmDatumEingang = New System.Windows.Forms.ToolStripMenuItem
        Me.CmDatumNeu = New System.Windows.Forms.ToolStripMenuItem
        Me.CmDatumErfasst = New System.Windows.Forms.ToolStripMenuItem
        Me.CmFristIntern = New System.Windows.Forms.ToolStripMenuItem
        Me.CmDauer = New System.Windows.Forms.ToolStripMenuItem
        Me.CmProzentErledigt = New System.Windows.Forms.ToolStripMenuItem
        Me.CmPrioritaet = New System.Windows.Forms.ToolStripMenuItem
        Me.CmMonat1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CmMonat2 = New System.Windows.Forms.ToolStripMenuItem
        Me.CmWiederholungAnzMte = New System.Windows.Forms.ToolStripMenuItem
        Me.CmAnzeigeTageVorher = New System.Windows.Forms.ToolStripMenuItem
        Me.CmAusblendenNachTage = New System.Windows.Forms.ToolStripMenuItem
        Me.CmGeaendert = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.lblResult = New System.Windows.Forms.Label
        Me.LblKommentar = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmbWelchePendenzen = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbArt = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBemerkung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbKurzzeichen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBeschreibung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CmSpalten.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbWelchePendenzen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnWahl
        '
        Me.BtnWahl.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003
        Me.BtnWahl.Location = New System.Drawing.Point(297, 12)
        Me.BtnWahl.Name = "BtnWahl"
        Me.BtnWahl.Size = New System.Drawing.Size(75, 23)
        Me.BtnWahl.TabIndex = 32
        Me.BtnWahl.Text = "&Wählen"
        Me.BtnWahl.UseAppStyling = False
        Me.BtnWahl.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnSuchen
        '
        Me.btnSuchen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003
        Me.btnSuchen.Location = New System.Drawing.Point(216, 12)
        Me.btnSuchen.Name = "btnSuchen"
        Me.btnSuchen.Size = New System.Drawing.Size(75, 23)
        Me.btnSuchen.TabIndex = 31
        Me.btnSuchen.Text = "S&uchen"
        Me.btnSuchen.UseAppStyling = False
        Me.btnSuchen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(135, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 30
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbProjekteNummer
        '
        Me.CmbProjekteNummer.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.CmbProjekteNummer.AlwaysInEditMode = True
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.Appearance = Appearance5
        Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteNummer.HasMRUList = True
        Me.CmbProjekteNummer.Location = New System.Drawing.Point(516, 44)
        Me.CmbProjekteNummer.MaxLength = 50
        Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
        Me.CmbProjekteNummer.Size = New System.Drawing.Size(126, 19)
        Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteNummer.TabIndex = 1
        Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbProjekteCode
        '
        Me.CmbProjekteCode.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.CmbProjekteCode.AlwaysInEditMode = True
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.Appearance = Appearance6
        Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteCode.HasMRUList = True
        Me.CmbProjekteCode.Location = New System.Drawing.Point(135, 44)
        Me.CmbProjekteCode.MaxLength = 50
        Me.CmbProjekteCode.MaxMRUItems = 8
        Me.CmbProjekteCode.Name = "CmbProjekteCode"
        Me.CmbProjekteCode.Size = New System.Drawing.Size(284, 19)
        Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteCode.TabIndex = 0
        Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblProjektNr
        '
        Me.LblProjektNr.Location = New System.Drawing.Point(425, 43)
        Me.LblProjektNr.Name = "LblProjektNr"
        Me.LblProjektNr.Size = New System.Drawing.Size(88, 20)
        Me.LblProjektNr.TabIndex = 276
        Me.LblProjektNr.Text = "Projekt-Nr."
        Me.LblProjektNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProjekt
        '
        Me.LblProjekt.Location = New System.Drawing.Point(12, 43)
        Me.LblProjekt.Name = "LblProjekt"
        Me.LblProjekt.Size = New System.Drawing.Size(80, 20)
        Me.LblProjekt.TabIndex = 275
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnProSuchen
        '
        Me.BtnProSuchen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProSuchen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProSuchen.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProSuchen.Image = CType(resources.GetObject("BtnProSuchen.Image"), System.Drawing.Image)
        Me.BtnProSuchen.Location = New System.Drawing.Point(648, 39)
        Me.BtnProSuchen.Name = "BtnProSuchen"
        Me.BtnProSuchen.Size = New System.Drawing.Size(25, 25)
        Me.BtnProSuchen.TabIndex = 36
        '
        'LblBemerkungen
        '
        Me.LblBemerkungen.Location = New System.Drawing.Point(12, 243)
        Me.LblBemerkungen.Name = "LblBemerkungen"
        Me.LblBemerkungen.Size = New System.Drawing.Size(117, 37)
        Me.LblBemerkungen.TabIndex = 299
        Me.LblBemerkungen.Text = "Bemerkungen"
        Me.LblBemerkungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtBemerkung
        '
        Me.TxtBemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.Appearance = Appearance1
        Me.TxtBemerkung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.Location = New System.Drawing.Point(135, 252)
        Me.TxtBemerkung.Multiline = True
        Me.TxtBemerkung.Name = "TxtBemerkung"
        Me.TxtBemerkung.Size = New System.Drawing.Size(665, 37)
        Me.TxtBemerkung.TabIndex = 10
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance2
        Me.DtpBisDat.Location = New System.Drawing.Point(263, 144)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 7
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(233, 143)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 298
        Me.Label11.Text = "bis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 143)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 20)
        Me.Label10.TabIndex = 297
        Me.Label10.Text = "Zeitbereich Frist"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbKurzzeichen
        '
        Me.CmbKurzzeichen.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.CmbKurzzeichen.AlwaysInEditMode = True
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbKurzzeichen.Appearance = Appearance3
        Me.CmbKurzzeichen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbKurzzeichen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbKurzzeichen.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbKurzzeichen.HasMRUList = True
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
        Me.CmbKurzzeichen.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9})
        Me.CmbKurzzeichen.LimitToList = True
        Me.CmbKurzzeichen.Location = New System.Drawing.Point(135, 69)
        Me.CmbKurzzeichen.MaxLength = 10
        Me.CmbKurzzeichen.Name = "CmbKurzzeichen"
        Me.CmbKurzzeichen.Nullable = False
        Me.CmbKurzzeichen.Size = New System.Drawing.Size(92, 19)
        Me.CmbKurzzeichen.TabIndex = 3
        Me.CmbKurzzeichen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(12, 68)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(72, 20)
        Me.LblKurzz.TabIndex = 296
        Me.LblKurzz.Text = "Kurzzeichen"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance4
        Me.DtpVonDat.Location = New System.Drawing.Point(135, 144)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 6
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtBeschreibung
        '
        Me.TxtBeschreibung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBeschreibung.Appearance = Appearance7
        Me.TxtBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBeschreibung.Location = New System.Drawing.Point(135, 209)
        Me.TxtBeschreibung.Multiline = True
        Me.TxtBeschreibung.Name = "TxtBeschreibung"
        Me.TxtBeschreibung.Size = New System.Drawing.Size(665, 37)
        Me.TxtBeschreibung.TabIndex = 9
        '
        'TxtJahr
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtJahr.Appearance = Appearance8
        Me.TxtJahr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtJahr.Location = New System.Drawing.Point(135, 169)
        Me.TxtJahr.Name = "TxtJahr"
        Me.TxtJahr.Size = New System.Drawing.Size(55, 21)
        Me.TxtJahr.TabIndex = 8
        '
        'lblJahr
        '
        Me.lblJahr.Location = New System.Drawing.Point(12, 170)
        Me.lblJahr.Name = "lblJahr"
        Me.lblJahr.Size = New System.Drawing.Size(88, 20)
        Me.lblJahr.TabIndex = 292
        Me.lblJahr.Text = "Jahr"
        Me.lblJahr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSuche
        '
        Me.PanelSuche.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSuche.AutoScroll = True
        Me.PanelSuche.ContextMenuStrip = Me.CmSpalten
        Me.PanelSuche.Location = New System.Drawing.Point(15, 315)
        Me.PanelSuche.Name = "PanelSuche"
        Me.PanelSuche.Size = New System.Drawing.Size(785, 224)
        Me.PanelSuche.TabIndex = 15
        '
        'CmSpalten
        '
        Me.CmSpalten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmVerantwortlich, Me.CmAbteilung, Me.CmKommentar, Me.CmBemerkungen, Me.CmJahr, Me.CmFallNummer, Me.CmDatumEingang, Me.CmDatumNeu, Me.CmDatumErfasst, Me.CmFristIntern, Me.CmDauer, Me.CmProzentErledigt, Me.CmPrioritaet, Me.CmMonat1, Me.CmMonat2, Me.CmWiederholungAnzMte, Me.CmAnzeigeTageVorher, Me.CmAusblendenNachTage, Me.CmGeaendert})
        Me.CmSpalten.Name = "CmSpalten"
        Me.CmSpalten.Size = New System.Drawing.Size(203, 422)
        '
        'CmVerantwortlich
        '
        Me.CmVerantwortlich.Name = "CmVerantwortlich"
        Me.CmVerantwortlich.Size = New System.Drawing.Size(202, 22)
        Me.CmVerantwortlich.Text = "Verantwortlicher ein/aus"
        '
        'CmAbteilung
        '
        Me.CmAbteilung.Name = "CmAbteilung"
        Me.CmAbteilung.Size = New System.Drawing.Size(202, 22)
        Me.CmAbteilung.Text = "Abteilung ein/aus"
        '
        'CmKommentar
        '
        Me.CmKommentar.Name = "CmKommentar"
        Me.CmKommentar.Size = New System.Drawing.Size(202, 22)
        Me.CmKommentar.Text = "Kommentar ein/aus"
        '
        'CmBemerkungen
        '
        Me.CmBemerkungen.Name = "CmBemerkungen"
        Me.CmBemerkungen.Size = New System.Drawing.Size(202, 22)
        Me.CmBemerkungen.Text = "Bemerkungen ein/aus"
        '
        'CmJahr
        '
        Me.CmJahr.Name = "CmJahr"
        Me.CmJahr.Size = New System.Drawing.Size(202, 22)
        Me.CmJahr.Text = "Jahr ein/aus"
        '
        'CmFallNummer
        '
        Me.CmFallNummer.Name = "CmFallNummer"
        Me.CmFallNummer.Size = New System.Drawing.Size(202, 22)
        Me.CmFallNummer.Text = "Fall-Nr."
        '
        'CmDatumEingang
        '
        Me.CmDatumEingang.Name = "CmDatumEingang"
        Me.CmDatumEingang.Size = New System.Drawing.Size(202, 22)
        Me.CmDatumEingang.Text = "Datum Eingang"
        '
        'CmDatumNeu
        '
        Me.CmDatumNeu.Name = "CmDatumNeu"
        Me.CmDatumNeu.Size = New System.Drawing.Size(202, 22)
        Me.CmDatumNeu.Text = "Datum neu"
        '
        'CmDatumErfasst
        '
        Me.CmDatumErfasst.Name = "CmDatumErfasst"
        Me.CmDatumErfasst.Size = New System.Drawing.Size(202, 22)
        Me.CmDatumErfasst.Text = "erfasst bis"
        '
        'CmFristIntern
        '
        Me.CmFristIntern.Name = "CmFristIntern"
        Me.CmFristIntern.Size = New System.Drawing.Size(202, 22)
        Me.CmFristIntern.Text = "Frist intern"
        '
        'CmDauer
        '
        Me.CmDauer.Name = "CmDauer"
        Me.CmDauer.Size = New System.Drawing.Size(202, 22)
        Me.CmDauer.Text = "Dauer"
        '
        'CmProzentErledigt
        '
        Me.CmProzentErledigt.Name = "CmProzentErledigt"
        Me.CmProzentErledigt.Size = New System.Drawing.Size(202, 22)
        Me.CmProzentErledigt.Text = "% - erledigt"
        '
        'CmPrioritaet
        '
        Me.CmPrioritaet.Name = "CmPrioritaet"
        Me.CmPrioritaet.Size = New System.Drawing.Size(202, 22)
        Me.CmPrioritaet.Text = "Priorität"
        '
        'CmMonat1
        '
        Me.CmMonat1.Name = "CmMonat1"
        Me.CmMonat1.Size = New System.Drawing.Size(202, 22)
        Me.CmMonat1.Text = "Monat 1"
        '
        'CmMonat2
        '
        Me.CmMonat2.Name = "CmMonat2"
        Me.CmMonat2.Size = New System.Drawing.Size(202, 22)
        Me.CmMonat2.Text = "Monat 2"
        '
        'CmWiederholungAnzMte
        '
        Me.CmWiederholungAnzMte.Name = "CmWiederholungAnzMte"
        Me.CmWiederholungAnzMte.Size = New System.Drawing.Size(202, 22)
        Me.CmWiederholungAnzMte.Text = "Wiederholung"
        '
        'CmAnzeigeTageVorher
        '
        Me.CmAnzeigeTageVorher.Name = "CmAnzeigeTageVorher"
        Me.CmAnzeigeTageVorher.Size = New System.Drawing.Size(202, 22)
        Me.CmAnzeigeTageVorher.Text = "Anzeige Tage vorher"
        '
        'CmAusblendenNachTage
        '
        Me.CmAusblendenNachTage.Name = "CmAusblendenNachTage"
        Me.CmAusblendenNachTage.Size = New System.Drawing.Size(202, 22)
        Me.CmAusblendenNachTage.Text = "Ausblenden nach Tage"
        '
        'CmGeaendert
        '
        Me.CmGeaendert.Name = "CmGeaendert"
        Me.CmGeaendert.Size = New System.Drawing.Size(202, 22)
        Me.CmGeaendert.Text = "Datum geändert"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 557)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(827, 24)
        Me.StatusBar1.TabIndex = 290
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 150
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 510
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.StatusBarPanel3.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Width = 150
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(12, 292)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(88, 20)
        Me.lblResult.TabIndex = 289
        Me.lblResult.Text = "Suchergebnis"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKommentar
        '
        Me.LblKommentar.Location = New System.Drawing.Point(12, 208)
        Me.LblKommentar.Name = "LblKommentar"
        Me.LblKommentar.Size = New System.Drawing.Size(88, 20)
        Me.LblKommentar.TabIndex = 288
        Me.LblKommentar.Text = "Beschreibung"
        Me.LblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbWelchePendenzen
        '
        Me.CmbWelchePendenzen.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.CmbWelchePendenzen.AlwaysInEditMode = True
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWelchePendenzen.Appearance = Appearance9
        Me.CmbWelchePendenzen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbWelchePendenzen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWelchePendenzen.HasMRUList = True
        Me.CmbWelchePendenzen.LimitToList = True
        Me.CmbWelchePendenzen.Location = New System.Drawing.Point(135, 94)
        Me.CmbWelchePendenzen.MaxLength = 10
        Me.CmbWelchePendenzen.Name = "CmbWelchePendenzen"
        Me.CmbWelchePendenzen.Size = New System.Drawing.Size(284, 19)
        Me.CmbWelchePendenzen.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmbWelchePendenzen, "Pendenzen einschränken")
        Me.CmbWelchePendenzen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbWelchePendenzen.ValueMember = "0"
        '
        'CmbArt
        '
        Me.CmbArt.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.CmbArt.AlwaysInEditMode = True
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbArt.Appearance = Appearance10
        Me.CmbArt.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbArt.HasMRUList = True
        Me.CmbArt.LimitToList = True
        Me.CmbArt.Location = New System.Drawing.Point(135, 119)
        Me.CmbArt.MaxLength = 10
        Me.CmbArt.Name = "CmbArt"
        Me.CmbArt.Size = New System.Drawing.Size(284, 19)
        Me.CmbArt.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmbArt, "Pendenzen einschränken")
        Me.CmbArt.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbArt.ValueMember = "0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.TabIndex = 300
        Me.Label2.Text = "Pendenz-Art"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.TabIndex = 302
        Me.Label1.Text = "Status"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmRapportePendenzenSuchen
        '
        Me.AcceptButton = Me.btnSuchen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(827, 581)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbArt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbWelchePendenzen)
        Me.Controls.Add(Me.LblBemerkungen)
        Me.Controls.Add(Me.TxtBemerkung)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CmbKurzzeichen)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.TxtBeschreibung)
        Me.Controls.Add(Me.TxtJahr)
        Me.Controls.Add(Me.lblJahr)
        Me.Controls.Add(Me.PanelSuche)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.LblKommentar)
        Me.Controls.Add(Me.BtnProSuchen)
        Me.Controls.Add(Me.CmbProjekteNummer)
        Me.Controls.Add(Me.CmbProjekteCode)
        Me.Controls.Add(Me.LblProjektNr)
        Me.Controls.Add(Me.LblProjekt)
        Me.Controls.Add(Me.BtnWahl)
        Me.Controls.Add(Me.btnSuchen)
        Me.Controls.Add(Me.BtnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(840, 620)
        Me.Name = "FrmRapportePendenzenSuchen"
        Me.Text = "Pendenzen suchen"
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBemerkung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbKurzzeichen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBeschreibung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtJahr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmSpalten.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbWelchePendenzen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnWahl As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnProSuchen As System.Windows.Forms.Button
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblProjektNr As System.Windows.Forms.Label
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents LblBemerkungen As System.Windows.Forms.Label
    Friend WithEvents TxtBemerkung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CmbKurzzeichen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents TxtBeschreibung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtJahr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblJahr As System.Windows.Forms.Label
    Friend WithEvents PanelSuche As System.Windows.Forms.Panel
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents LblKommentar As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CmbWelchePendenzen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmSpalten As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmVerantwortlich As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmAbteilung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmKommentar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmBemerkungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmJahr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmFallNummer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmDatumEingang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmDatumNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmDatumErfasst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmFristIntern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmDauer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmProzentErledigt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmPrioritaet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmMonat1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmMonat2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmWiederholungAnzMte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmAnzeigeTageVorher As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmAusblendenNachTage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmGeaendert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbArt As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
