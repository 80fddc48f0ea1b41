Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportDebiTopal))
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblSesamMandant = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBSaldosatz = New System.Windows.Forms.CheckBox()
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
        Me.KnopfZahlBed = New System.Windows.Forms.Button()
        Me.KnopfVerz = New System.Windows.Forms.Button()
        Me.BtnFibuDeb = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtId = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtPW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnPrint = New System.Windows.Forms.Button()
        Me.TxtCertificate = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnFibuDiff = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.CbSSL = New System.Windows.Forms.CheckBox()
        Me.TxtFibuKontoDiff = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBfreieRgNr = New System.Windows.Forms.CheckBox()
        Me.TxTGJ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCertificate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoDiff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxTGJ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(258, 72)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblBisProjekt.TabIndex = 179
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(258, 46)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(456, 20)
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
        Me.Label1.Location = New System.Drawing.Point(20, 243)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Topal Client"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSesamMandant
        '
        Me.LblSesamMandant.Location = New System.Drawing.Point(168, 245)
        Me.LblSesamMandant.Name = "LblSesamMandant"
        Me.LblSesamMandant.Size = New System.Drawing.Size(576, 20)
        Me.LblSesamMandant.TabIndex = 181
        Me.LblSesamMandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSesamMandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 385)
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
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(137, 385)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(858, 258)
        Me.RichTextBox1.TabIndex = 18
        Me.RichTextBox1.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 278)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.TabIndex = 190
        Me.Label10.Text = "Fibukonto Debitoren"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(258, 278)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(264, 20)
        Me.Label5.TabIndex = 191
        Me.Label5.Text = "(für neue Projekte)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBSaldosatz
        '
        Me.CBSaldosatz.AutoSize = True
        Me.CBSaldosatz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBSaldosatz.Location = New System.Drawing.Point(704, 362)
        Me.CBSaldosatz.Name = "CBSaldosatz"
        Me.CBSaldosatz.Size = New System.Drawing.Size(222, 17)
        Me.CBSaldosatz.TabIndex = 16
        Me.CBSaldosatz.Text = "Saldosatzabrechnung - nicht implementiert"
        Me.CBSaldosatz.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 329)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 194
        Me.Label6.Text = "Zahlungsbedingungen"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(219, 8)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(138, 8)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbVonFakNr
        '
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(138, 47)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisFakNr
        '
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(138, 71)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtFibuKontoDebi
        '
        Me.TxtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDebi.Location = New System.Drawing.Point(138, 279)
        Me.TxtFibuKontoDebi.MaxLength = 11
        Me.TxtFibuKontoDebi.Name = "TxtFibuKontoDebi"
        Me.TxtFibuKontoDebi.Size = New System.Drawing.Size(80, 19)
        Me.TxtFibuKontoDebi.TabIndex = 10
        '
        'TxtZahlBed
        '
        Me.TxtZahlBed.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtZahlBed.Location = New System.Drawing.Point(138, 329)
        Me.TxtZahlBed.MaxLength = 5
        Me.TxtZahlBed.Name = "TxtZahlBed"
        Me.TxtZahlBed.Size = New System.Drawing.Size(80, 19)
        Me.TxtZahlBed.TabIndex = 14
        '
        'KnopfPK
        '
        Me.KnopfPK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfPK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.KnopfPK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfPK.Location = New System.Drawing.Point(823, 8)
        Me.KnopfPK.Name = "KnopfPK"
        Me.KnopfPK.Size = New System.Drawing.Size(168, 23)
        Me.KnopfPK.TabIndex = 195
        Me.KnopfPK.Text = "&freePartyNum abgleichen"
        Me.KnopfPK.UseAppStyling = False
        Me.KnopfPK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'KnopfKonti
        '
        Me.KnopfKonti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfKonti.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.KnopfKonti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfKonti.Location = New System.Drawing.Point(872, 37)
        Me.KnopfKonti.Name = "KnopfKonti"
        Me.KnopfKonti.Size = New System.Drawing.Size(119, 23)
        Me.KnopfKonti.TabIndex = 196
        Me.KnopfKonti.Text = "&Konti testen"
        Me.KnopfKonti.UseAppStyling = False
        Me.KnopfKonti.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.KnopfKonti.Visible = False
        '
        'KnopfPK1
        '
        Me.KnopfPK1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnopfPK1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.KnopfPK1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfPK1.Location = New System.Drawing.Point(872, 66)
        Me.KnopfPK1.Name = "KnopfPK1"
        Me.KnopfPK1.Size = New System.Drawing.Size(119, 23)
        Me.KnopfPK1.TabIndex = 197
        Me.KnopfPK1.Text = "&Einzel-PK erstellen"
        Me.KnopfPK1.UseAppStyling = False
        Me.KnopfPK1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.KnopfPK1.Visible = False
        '
        'KnopfZahlBed
        '
        Me.KnopfZahlBed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfZahlBed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfZahlBed.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfZahlBed.Image = CType(resources.GetObject("KnopfZahlBed.Image"), System.Drawing.Image)
        Me.KnopfZahlBed.Location = New System.Drawing.Point(226, 327)
        Me.KnopfZahlBed.Name = "KnopfZahlBed"
        Me.KnopfZahlBed.Size = New System.Drawing.Size(24, 24)
        Me.KnopfZahlBed.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.KnopfZahlBed, "Zahlungsbedingungen in Topal auswählen")
        '
        'KnopfVerz
        '
        Me.KnopfVerz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfVerz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfVerz.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfVerz.Image = CType(resources.GetObject("KnopfVerz.Image"), System.Drawing.Image)
        Me.KnopfVerz.Location = New System.Drawing.Point(138, 241)
        Me.KnopfVerz.Name = "KnopfVerz"
        Me.KnopfVerz.Size = New System.Drawing.Size(24, 24)
        Me.KnopfVerz.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.KnopfVerz, "Firma in Topal auswählen")
        '
        'BtnFibuDeb
        '
        Me.BtnFibuDeb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFibuDeb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFibuDeb.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFibuDeb.Image = CType(resources.GetObject("BtnFibuDeb.Image"), System.Drawing.Image)
        Me.BtnFibuDeb.Location = New System.Drawing.Point(226, 277)
        Me.BtnFibuDeb.Name = "BtnFibuDeb"
        Me.BtnFibuDeb.Size = New System.Drawing.Size(24, 24)
        Me.BtnFibuDeb.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.BtnFibuDeb, "Fibukonto in Topal wählen")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 20)
        Me.Label7.TabIndex = 198
        Me.Label7.Text = "Geschäftsjahr"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(20, 143)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 20)
        Me.Label8.TabIndex = 200
        Me.Label8.Text = "SQL Server"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 20)
        Me.Label9.TabIndex = 201
        Me.Label9.Text = "User"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtId
        '
        Me.TxtId.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtId.Location = New System.Drawing.Point(138, 144)
        Me.TxtId.MaxLength = 50
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(276, 19)
        Me.TxtId.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 123)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 203
        Me.Label11.Text = "Zugangsdaten Topal"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtUser
        '
        Me.TxtUser.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtUser.Location = New System.Drawing.Point(138, 169)
        Me.TxtUser.MaxLength = 25
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(142, 19)
        Me.TxtUser.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 193)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 20)
        Me.Label12.TabIndex = 205
        Me.Label12.Text = "Passwort"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPW
        '
        Me.TxtPW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPW.Location = New System.Drawing.Point(138, 194)
        Me.TxtPW.MaxLength = 25
        Me.TxtPW.Name = "TxtPW"
        Me.TxtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPW.Size = New System.Drawing.Size(142, 19)
        Me.TxtPW.TabIndex = 7
        '
        'BtnPrint
        '
        Me.BtnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrint.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrint.Image = CType(resources.GetObject("BtnPrint.Image"), System.Drawing.Image)
        Me.BtnPrint.Location = New System.Drawing.Point(98, 383)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(24, 24)
        Me.BtnPrint.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.BtnPrint, "Zahlungsbedingungen in Topal auswählen")
        '
        'TxtCertificate
        '
        Me.TxtCertificate.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtCertificate.Location = New System.Drawing.Point(652, 144)
        Me.TxtCertificate.MaxLength = 100
        Me.TxtCertificate.Name = "TxtCertificate"
        Me.TxtCertificate.Size = New System.Drawing.Size(343, 19)
        Me.TxtCertificate.TabIndex = 5
        Me.TxtCertificate.Text = "vorläufig keine 2 Way Zertifikate"
        Me.ToolTip1.SetToolTip(Me.TxtCertificate, "vorläufig keine 2 Way Zertifikate")
        Me.TxtCertificate.Visible = False
        '
        'BtnFibuDiff
        '
        Me.BtnFibuDiff.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFibuDiff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFibuDiff.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFibuDiff.Image = CType(resources.GetObject("BtnFibuDiff.Image"), System.Drawing.Image)
        Me.BtnFibuDiff.Location = New System.Drawing.Point(226, 302)
        Me.BtnFibuDiff.Name = "BtnFibuDiff"
        Me.BtnFibuDiff.Size = New System.Drawing.Size(24, 24)
        Me.BtnFibuDiff.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.BtnFibuDiff, "Fibukonto in Topal wählen")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 20)
        Me.Label13.TabIndex = 209
        Me.Label13.Text = "oder Auswahl Fakturen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(137, 96)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        '
        'CbSSL
        '
        Me.CbSSL.AutoSize = True
        Me.CbSSL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbSSL.Location = New System.Drawing.Point(420, 145)
        Me.CbSSL.Name = "CbSSL"
        Me.CbSSL.Size = New System.Drawing.Size(178, 17)
        Me.CbSSL.TabIndex = 4
        Me.CbSSL.Text = "SSL verwenden (Serverzertifikat)"
        '
        'TxtFibuKontoDiff
        '
        Me.TxtFibuKontoDiff.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDiff.Location = New System.Drawing.Point(138, 304)
        Me.TxtFibuKontoDiff.MaxLength = 5
        Me.TxtFibuKontoDiff.Name = "TxtFibuKontoDiff"
        Me.TxtFibuKontoDiff.Size = New System.Drawing.Size(80, 19)
        Me.TxtFibuKontoDiff.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(258, 303)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(264, 20)
        Me.Label14.TabIndex = 212
        Me.Label14.Text = "für Rundungsdifferenzen"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 303)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 20)
        Me.Label15.TabIndex = 213
        Me.Label15.Text = "Fibukonto Differenzen"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBfreieRgNr
        '
        Me.CBfreieRgNr.AutoSize = True
        Me.CBfreieRgNr.Enabled = False
        Me.CBfreieRgNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBfreieRgNr.Location = New System.Drawing.Point(138, 362)
        Me.CBfreieRgNr.Name = "CBfreieRgNr"
        Me.CBfreieRgNr.Size = New System.Drawing.Size(205, 17)
        Me.CBfreieRgNr.TabIndex = 214
        Me.CBfreieRgNr.Text = " Adr-Nr. 2 und Freie-Rg-Nr. verwenden"
        '
        'TxTGJ
        '
        Me.TxTGJ.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxTGJ.Location = New System.Drawing.Point(138, 218)
        Me.TxTGJ.MaxLength = 9
        Me.TxTGJ.Name = "TxTGJ"
        Me.TxTGJ.Size = New System.Drawing.Size(80, 19)
        Me.TxTGJ.TabIndex = 8
        '
        'FrmFakturenExportDebiTopal
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(1003, 655)
        Me.Controls.Add(Me.TxTGJ)
        Me.Controls.Add(Me.CBfreieRgNr)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.BtnFibuDiff)
        Me.Controls.Add(Me.TxtFibuKontoDiff)
        Me.Controls.Add(Me.TxtCertificate)
        Me.Controls.Add(Me.CbSSL)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.TxtPW)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxtUser)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtId)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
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
        Me.Controls.Add(Me.BtnFibuDeb)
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
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 600)
        Me.Name = "FrmFakturenExportDebiTopal"
        Me.Text = "Topal Debitoren Schnittstelle"
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCertificate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoDiff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxTGJ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
