<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportFibuZahlungen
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

    Friend WithEvents KnopfSesamFibu As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents LblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblSesamMandant As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents KnopfSesamFibuZahlungen As System.Windows.Forms.Button
    Friend WithEvents KnopfBelegNr As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents KnopfSesamMWSTKonto As System.Windows.Forms.Button
    Friend WithEvents KnopfVerz As System.Windows.Forms.Button
    Friend WithEvents CbSaldosatz As System.Windows.Forms.CheckBox
    Friend WithEvents CbTextmitFakNr As System.Windows.Forms.CheckBox
    Friend WithEvents TxtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtStartBelegNr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFibuKontoMWST As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFibuKontoZahlungen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtPW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Rapporte.dsBisProjekt
    Friend WithEvents CbArtMWST As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CbTextmitProNr As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportFibuZahlungen))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.KnopfSesamFibu = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblSesamMandant = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.KnopfSesamFibuZahlungen = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.KnopfBelegNr = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.KnopfSesamMWSTKonto = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.KnopfVerz = New System.Windows.Forms.Button()
        Me.CbSaldosatz = New System.Windows.Forms.CheckBox()
        Me.CbTextmitFakNr = New System.Windows.Forms.CheckBox()
        Me.CbTextmitProNr = New System.Windows.Forms.CheckBox()
        Me.TxtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtStartBelegNr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFibuKontoMWST = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFibuKontoZahlungen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Rapporte.dsBisProjekt()
        Me.CbArtMWST = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtStartBelegNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoMWST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KnopfSesamFibu
        '
        Me.KnopfSesamFibu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfSesamFibu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfSesamFibu.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfSesamFibu.Image = CType(resources.GetObject("KnopfSesamFibu.Image"), System.Drawing.Image)
        Me.KnopfSesamFibu.Location = New System.Drawing.Point(223, 129)
        Me.KnopfSesamFibu.Name = "KnopfSesamFibu"
        Me.KnopfSesamFibu.Size = New System.Drawing.Size(25, 25)
        Me.KnopfSesamFibu.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.KnopfSesamFibu, "Fibukonto wählen")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 130)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.TabIndex = 164
        Me.Label10.Text = "Fibukonto Debitoren"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.AutoSize = True
        Me.LblBisProjekt.Location = New System.Drawing.Point(264, 76)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(40, 13)
        Me.LblBisProjekt.TabIndex = 179
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.AutoSize = True
        Me.LblVonProjekt.Location = New System.Drawing.Point(264, 52)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(40, 13)
        Me.LblVonProjekt.TabIndex = 178
        Me.LblVonProjekt.Text = "Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 177
        Me.Label4.Text = "bis Faktura"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 176
        Me.Label3.Text = "von Faktura"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 275)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 20)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Infoniqa ONE 50 Mandant"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSesamMandant
        '
        Me.LblSesamMandant.Location = New System.Drawing.Point(177, 275)
        Me.LblSesamMandant.Name = "LblSesamMandant"
        Me.LblSesamMandant.Size = New System.Drawing.Size(576, 20)
        Me.LblSesamMandant.TabIndex = 181
        Me.LblSesamMandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSesamMandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 297)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 183
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(144, 299)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(667, 155)
        Me.RichTextBox1.TabIndex = 17
        Me.RichTextBox1.Text = ""
        '
        'KnopfSesamFibuZahlungen
        '
        Me.KnopfSesamFibuZahlungen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfSesamFibuZahlungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfSesamFibuZahlungen.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfSesamFibuZahlungen.Image = CType(resources.GetObject("KnopfSesamFibuZahlungen.Image"), System.Drawing.Image)
        Me.KnopfSesamFibuZahlungen.Location = New System.Drawing.Point(223, 152)
        Me.KnopfSesamFibuZahlungen.Name = "KnopfSesamFibuZahlungen"
        Me.KnopfSesamFibuZahlungen.Size = New System.Drawing.Size(25, 25)
        Me.KnopfSesamFibuZahlungen.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.KnopfSesamFibuZahlungen, "Zahlungskonto wählen")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "Zahlungskonto"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(256, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 20)
        Me.Label6.TabIndex = 188
        Me.Label6.Text = "(wenn kein Zahlungskonto bei den Zahlungen erfasst wurde)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 202)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.TabIndex = 190
        Me.Label7.Text = "ab Beleg-Nr."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnopfBelegNr
        '
        Me.KnopfBelegNr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfBelegNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfBelegNr.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfBelegNr.Image = CType(resources.GetObject("KnopfBelegNr.Image"), System.Drawing.Image)
        Me.KnopfBelegNr.Location = New System.Drawing.Point(223, 200)
        Me.KnopfBelegNr.Name = "KnopfBelegNr"
        Me.KnopfBelegNr.Size = New System.Drawing.Size(25, 25)
        Me.KnopfBelegNr.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.KnopfBelegNr, "Start Belegnummern wählen")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(256, 178)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(456, 20)
        Me.Label8.TabIndex = 195
        Me.Label8.Text = "(für MWST - Korrekturen bei Abzügen)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnopfSesamMWSTKonto
        '
        Me.KnopfSesamMWSTKonto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfSesamMWSTKonto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfSesamMWSTKonto.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfSesamMWSTKonto.Image = CType(resources.GetObject("KnopfSesamMWSTKonto.Image"), System.Drawing.Image)
        Me.KnopfSesamMWSTKonto.Location = New System.Drawing.Point(223, 175)
        Me.KnopfSesamMWSTKonto.Name = "KnopfSesamMWSTKonto"
        Me.KnopfSesamMWSTKonto.Size = New System.Drawing.Size(25, 25)
        Me.KnopfSesamMWSTKonto.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.KnopfSesamMWSTKonto, "MWST Konto wählen")
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 177)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.TabIndex = 194
        Me.Label9.Text = "MWST Konto"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KnopfVerz
        '
        Me.KnopfVerz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfVerz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfVerz.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfVerz.Image = CType(resources.GetObject("KnopfVerz.Image"), System.Drawing.Image)
        Me.KnopfVerz.Location = New System.Drawing.Point(144, 273)
        Me.KnopfVerz.Name = "KnopfVerz"
        Me.KnopfVerz.Size = New System.Drawing.Size(25, 25)
        Me.KnopfVerz.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.KnopfVerz, "Infoniqa ONE 50 Mandant wählen")
        '
        'CbSaldosatz
        '
        Me.CbSaldosatz.AutoSize = True
        Me.CbSaldosatz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbSaldosatz.Location = New System.Drawing.Point(144, 230)
        Me.CbSaldosatz.Name = "CbSaldosatz"
        Me.CbSaldosatz.Size = New System.Drawing.Size(126, 17)
        Me.CbSaldosatz.TabIndex = 11
        Me.CbSaldosatz.Text = "Saldosatzabrechnung"
        '
        'CbTextmitFakNr
        '
        Me.CbTextmitFakNr.AutoSize = True
        Me.CbTextmitFakNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbTextmitFakNr.Location = New System.Drawing.Point(279, 230)
        Me.CbTextmitFakNr.Name = "CbTextmitFakNr"
        Me.CbTextmitFakNr.Size = New System.Drawing.Size(171, 17)
        Me.CbTextmitFakNr.TabIndex = 12
        Me.CbTextmitFakNr.Text = "mit Faktura-Nr. in Buchungstext"
        '
        'CbTextmitProNr
        '
        Me.CbTextmitProNr.AutoSize = True
        Me.CbTextmitProNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbTextmitProNr.Location = New System.Drawing.Point(453, 230)
        Me.CbTextmitProNr.Name = "CbTextmitProNr"
        Me.CbTextmitProNr.Size = New System.Drawing.Size(168, 17)
        Me.CbTextmitProNr.TabIndex = 13
        Me.CbTextmitProNr.Text = "mit Projekt-Nr. in Buchungstext"
        '
        'TxtFibuKontoDebi
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.Appearance = Appearance1
        Me.TxtFibuKontoDebi.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDebi.Location = New System.Drawing.Point(144, 131)
        Me.TxtFibuKontoDebi.MaxLength = 11
        Me.TxtFibuKontoDebi.Name = "TxtFibuKontoDebi"
        Me.TxtFibuKontoDebi.Size = New System.Drawing.Size(75, 19)
        Me.TxtFibuKontoDebi.TabIndex = 3
        '
        'CmbBisFakNr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.Appearance = Appearance2
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(144, 73)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(103, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonFakNr
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.Appearance = Appearance3
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(144, 49)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(103, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(225, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(144, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtStartBelegNr
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtStartBelegNr.Appearance = Appearance4
        Me.TxtStartBelegNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtStartBelegNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtStartBelegNr.Location = New System.Drawing.Point(144, 203)
        Me.TxtStartBelegNr.MaxLength = 11
        Me.TxtStartBelegNr.Name = "TxtStartBelegNr"
        Me.TxtStartBelegNr.Size = New System.Drawing.Size(75, 19)
        Me.TxtStartBelegNr.TabIndex = 9
        '
        'TxtFibuKontoMWST
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoMWST.Appearance = Appearance5
        Me.TxtFibuKontoMWST.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoMWST.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoMWST.Location = New System.Drawing.Point(144, 178)
        Me.TxtFibuKontoMWST.MaxLength = 11
        Me.TxtFibuKontoMWST.Name = "TxtFibuKontoMWST"
        Me.TxtFibuKontoMWST.Size = New System.Drawing.Size(75, 19)
        Me.TxtFibuKontoMWST.TabIndex = 7
        '
        'TxtFibuKontoZahlungen
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoZahlungen.Appearance = Appearance6
        Me.TxtFibuKontoZahlungen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoZahlungen.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoZahlungen.Location = New System.Drawing.Point(144, 155)
        Me.TxtFibuKontoZahlungen.MaxLength = 11
        Me.TxtFibuKontoZahlungen.Name = "TxtFibuKontoZahlungen"
        Me.TxtFibuKontoZahlungen.Size = New System.Drawing.Size(75, 19)
        Me.TxtFibuKontoZahlungen.TabIndex = 5
        '
        'TxtPW
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.Appearance = Appearance16
        Me.TxtPW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPW.Location = New System.Drawing.Point(144, 253)
        Me.TxtPW.MaxLength = 25
        Me.TxtPW.Name = "TxtPW"
        Me.TxtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPW.Size = New System.Drawing.Size(80, 19)
        Me.TxtPW.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 252)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 20)
        Me.Label11.TabIndex = 200
        Me.Label11.Text = "Passwort"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CbArtMWST
        '
        Me.CbArtMWST.AutoSize = True
        Me.CbArtMWST.Enabled = False
        Me.CbArtMWST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbArtMWST.Location = New System.Drawing.Point(633, 230)
        Me.CbArtMWST.Name = "CbArtMWST"
        Me.CbArtMWST.Size = New System.Drawing.Size(148, 17)
        Me.CbArtMWST.TabIndex = 14
        Me.CbArtMWST.Text = "vereinnahmte Abrechnung"
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(143, 100)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnAuswahl, "Fakturen für Übergabe wählen")
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 20)
        Me.Label12.TabIndex = 202
        Me.Label12.Text = "oder Auswahl Fakturen"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmFakturenExportFibuZahlungen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(834, 461)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.CbArtMWST)
        Me.Controls.Add(Me.TxtPW)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtFibuKontoZahlungen)
        Me.Controls.Add(Me.TxtFibuKontoMWST)
        Me.Controls.Add(Me.TxtStartBelegNr)
        Me.Controls.Add(Me.TxtFibuKontoDebi)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CbTextmitProNr)
        Me.Controls.Add(Me.CbTextmitFakNr)
        Me.Controls.Add(Me.CbSaldosatz)
        Me.Controls.Add(Me.KnopfVerz)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.KnopfSesamMWSTKonto)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.KnopfBelegNr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.KnopfSesamFibuZahlungen)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblSesamMandant)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblBisProjekt)
        Me.Controls.Add(Me.LblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.KnopfSesamFibu)
        Me.Controls.Add(Me.Label10)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 500)
        Me.Name = "FrmFakturenExportFibuZahlungen"
        Me.Text = "Infoniqa ONE 50 Finanzbuchhaltung Schnittstelle (Zahlungen)"
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtStartBelegNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoMWST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
