Partial Class FrmBanken
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBanken))
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance("txtFelder", 29930891)
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtSucheBankenNr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.LblBankenNr = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TxtKundenHausnummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LbUID = New System.Windows.Forms.Label()
        Me.TxtUID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtIBAN = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblIBAN = New System.Windows.Forms.Label()
        Me.CbDefault = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.TxtKundenOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKundenPLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKundenStrasse = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKundenName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBankOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBankPLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBankNummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtESR1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtESR = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBank = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKonto = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblBankCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Bank = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TxtSucheBankenNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.TxtKundenHausnummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtUID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtIBAN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKundenOrt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKundenPLZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKundenStrasse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKundenName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBankOrt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBankPLZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBankNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtESR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtESR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKonto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(842, 444)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.TabPage1.Controls.Add(Me.TxtSucheBankenNr)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.TabPage1.Controls.Add(Me.LblBankenNr)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(834, 418)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Übersicht"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(616, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel
        '
        Me.BtnDel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnDel.Location = New System.Drawing.Point(535, 7)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel.TabIndex = 4
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.UseAppStyling = False
        Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnNeu.Location = New System.Drawing.Point(373, 7)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 2
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnOK.Location = New System.Drawing.Point(454, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtSucheBankenNr
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheBankenNr.Appearance = Appearance11
        Me.TxtSucheBankenNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheBankenNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSucheBankenNr.Location = New System.Drawing.Point(77, 9)
        Me.TxtSucheBankenNr.MaxLength = 20
        Me.TxtSucheBankenNr.Name = "TxtSucheBankenNr"
        Me.TxtSucheBankenNr.Size = New System.Drawing.Size(258, 19)
        Me.TxtSucheBankenNr.TabIndex = 0
        '
        'BtnAlle
        '
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(341, 6)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.BtnAlle, "Auswahl löschen")
        '
        'LblBankenNr
        '
        Me.LblBankenNr.Location = New System.Drawing.Point(8, 8)
        Me.LblBankenNr.Name = "LblBankenNr"
        Me.LblBankenNr.Size = New System.Drawing.Size(72, 20)
        Me.LblBankenNr.TabIndex = 15
        Me.LblBankenNr.Text = "Bank"
        Me.LblBankenNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TxtKundenHausnummer)
        Me.TabPage2.Controls.Add(Me.LbUID)
        Me.TabPage2.Controls.Add(Me.TxtUID)
        Me.TabPage2.Controls.Add(Me.Label44)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.TxtIBAN)
        Me.TabPage2.Controls.Add(Me.LblIBAN)
        Me.TabPage2.Controls.Add(Me.CbDefault)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.TxtKundenOrt)
        Me.TabPage2.Controls.Add(Me.TxtKundenPLZ)
        Me.TabPage2.Controls.Add(Me.TxtKundenStrasse)
        Me.TabPage2.Controls.Add(Me.TxtKundenName)
        Me.TabPage2.Controls.Add(Me.TxtBankOrt)
        Me.TabPage2.Controls.Add(Me.TxtBankPLZ)
        Me.TabPage2.Controls.Add(Me.TxtBankNummer)
        Me.TabPage2.Controls.Add(Me.TxtESR1)
        Me.TabPage2.Controls.Add(Me.TxtESR)
        Me.TabPage2.Controls.Add(Me.TxtBank)
        Me.TabPage2.Controls.Add(Me.TxtKonto)
        Me.TabPage2.Controls.Add(Me.LblBankCode)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Bank)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(834, 418)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detail"
        '
        'TxtKundenHausnummer
        '
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenHausnummer.Appearance = Appearance17
        Me.TxtKundenHausnummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenHausnummer.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKundenHausnummer.Location = New System.Drawing.Point(295, 285)
        Me.TxtKundenHausnummer.MaxLength = 5
        Me.TxtKundenHausnummer.Name = "TxtKundenHausnummer"
        Me.TxtKundenHausnummer.Size = New System.Drawing.Size(78, 19)
        Me.TxtKundenHausnummer.TabIndex = 10
        '
        'LbUID
        '
        Me.LbUID.AutoSize = True
        Me.LbUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbUID.ForeColor = System.Drawing.Color.Brown
        Me.LbUID.Location = New System.Drawing.Point(388, 358)
        Me.LbUID.Name = "LbUID"
        Me.LbUID.Size = New System.Drawing.Size(116, 15)
        Me.LbUID.TabIndex = 4108
        Me.LbUID.Text = "Formatierung falsch"
        Me.LbUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbUID.Visible = False
        '
        'TxtUID
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtUID.Appearance = Appearance12
        Me.TxtUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtUID.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtUID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtUID.Location = New System.Drawing.Point(133, 357)
        Me.TxtUID.MaxLength = 30
        Me.TxtUID.Name = "TxtUID"
        Me.TxtUID.Size = New System.Drawing.Size(191, 19)
        Me.TxtUID.TabIndex = 13
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 356)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(96, 20)
        Me.Label44.TabIndex = 4107
        Me.Label44.Text = "UID-Nummer"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 4105
        Me.Label1.Text = "QR-IBAN-Nr."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtIBAN
        '
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance22.BackColorDisabled = System.Drawing.Color.LightGray
        Appearance22.ForeColorDisabled = System.Drawing.Color.Black
        Me.TxtIBAN.Appearance = Appearance22
        Appearance10.BackColor = System.Drawing.Color.LightYellow
        Appearance10.BackColorDisabled = System.Drawing.Color.LightGray
        Me.TxtIBAN.Appearances.Add(Appearance10)
        Me.TxtIBAN.AutoSize = False
        Me.TxtIBAN.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtIBAN.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.TxtIBAN.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtIBAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIBAN.Location = New System.Drawing.Point(133, 115)
        Me.TxtIBAN.MaxLength = 42
        Me.TxtIBAN.Name = "TxtIBAN"
        Me.TxtIBAN.Size = New System.Drawing.Size(240, 19)
        Me.TxtIBAN.TabIndex = 2
        '
        'LblIBAN
        '
        Me.LblIBAN.AutoSize = True
        Me.LblIBAN.BackColor = System.Drawing.SystemColors.Control
        Me.LblIBAN.ForeColor = System.Drawing.Color.Brown
        Me.LblIBAN.Location = New System.Drawing.Point(388, 118)
        Me.LblIBAN.Name = "LblIBAN"
        Me.LblIBAN.Size = New System.Drawing.Size(291, 13)
        Me.LblIBAN.TabIndex = 4103
        Me.LblIBAN.Text = "Fehler in QR-IBAN-Nr.! (UU** **** **** **** **** **** **** **** **)"
        '
        'CbDefault
        '
        Me.CbDefault.Location = New System.Drawing.Point(133, 382)
        Me.CbDefault.Name = "CbDefault"
        Me.CbDefault.Size = New System.Drawing.Size(120, 20)
        Me.CbDefault.TabIndex = 14
        Me.CbDefault.Text = "Standard"
        Me.CbDefault.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnClose1.Location = New System.Drawing.Point(295, 7)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 22
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete1
        '
        Me.BtnDelete1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnDelete1.Location = New System.Drawing.Point(214, 7)
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete1.TabIndex = 21
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.UseAppStyling = False
        Me.BtnDelete1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu1
        '
        Me.BtnNeu1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnNeu1.Location = New System.Drawing.Point(133, 7)
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu1.TabIndex = 20
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.UseAppStyling = False
        Me.BtnNeu1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtKundenOrt
        '
        Appearance19.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenOrt.Appearance = Appearance19
        Me.TxtKundenOrt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenOrt.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKundenOrt.Location = New System.Drawing.Point(133, 332)
        Me.TxtKundenOrt.MaxLength = 40
        Me.TxtKundenOrt.Name = "TxtKundenOrt"
        Me.TxtKundenOrt.Size = New System.Drawing.Size(144, 19)
        Me.TxtKundenOrt.TabIndex = 12
        '
        'TxtKundenPLZ
        '
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenPLZ.Appearance = Appearance21
        Me.TxtKundenPLZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenPLZ.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKundenPLZ.Location = New System.Drawing.Point(133, 308)
        Me.TxtKundenPLZ.MaxLength = 10
        Me.TxtKundenPLZ.Name = "TxtKundenPLZ"
        Me.TxtKundenPLZ.Size = New System.Drawing.Size(47, 19)
        Me.TxtKundenPLZ.TabIndex = 11
        '
        'TxtKundenStrasse
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenStrasse.Appearance = Appearance9
        Me.TxtKundenStrasse.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenStrasse.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKundenStrasse.Location = New System.Drawing.Point(133, 285)
        Me.TxtKundenStrasse.MaxLength = 30
        Me.TxtKundenStrasse.Name = "TxtKundenStrasse"
        Me.TxtKundenStrasse.Size = New System.Drawing.Size(144, 19)
        Me.TxtKundenStrasse.TabIndex = 9
        '
        'TxtKundenName
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenName.Appearance = Appearance14
        Me.TxtKundenName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKundenName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKundenName.Location = New System.Drawing.Point(133, 260)
        Me.TxtKundenName.MaxLength = 50
        Me.TxtKundenName.Name = "TxtKundenName"
        Me.TxtKundenName.Size = New System.Drawing.Size(240, 19)
        Me.TxtKundenName.TabIndex = 8
        '
        'TxtBankOrt
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankOrt.Appearance = Appearance13
        Me.TxtBankOrt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankOrt.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBankOrt.Location = New System.Drawing.Point(133, 236)
        Me.TxtBankOrt.MaxLength = 40
        Me.TxtBankOrt.Name = "TxtBankOrt"
        Me.TxtBankOrt.Size = New System.Drawing.Size(144, 19)
        Me.TxtBankOrt.TabIndex = 7
        '
        'TxtBankPLZ
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankPLZ.Appearance = Appearance16
        Me.TxtBankPLZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankPLZ.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBankPLZ.Location = New System.Drawing.Point(133, 212)
        Me.TxtBankPLZ.MaxLength = 10
        Me.TxtBankPLZ.Name = "TxtBankPLZ"
        Me.TxtBankPLZ.Size = New System.Drawing.Size(47, 19)
        Me.TxtBankPLZ.TabIndex = 6
        '
        'TxtBankNummer
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankNummer.Appearance = Appearance15
        Me.TxtBankNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBankNummer.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBankNummer.Location = New System.Drawing.Point(133, 65)
        Me.TxtBankNummer.MaxLength = 20
        Me.TxtBankNummer.Name = "TxtBankNummer"
        Me.TxtBankNummer.Size = New System.Drawing.Size(96, 19)
        Me.TxtBankNummer.TabIndex = 0
        '
        'TxtESR1
        '
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtESR1.Appearance = Appearance24
        Me.TxtESR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtESR1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtESR1.Location = New System.Drawing.Point(133, 164)
        Me.TxtESR1.MaxLength = 12
        Me.TxtESR1.Name = "TxtESR1"
        Me.TxtESR1.Size = New System.Drawing.Size(96, 19)
        Me.TxtESR1.TabIndex = 4
        '
        'TxtESR
        '
        Appearance23.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtESR.Appearance = Appearance23
        Me.TxtESR.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtESR.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtESR.Location = New System.Drawing.Point(133, 140)
        Me.TxtESR.MaxLength = 20
        Me.TxtESR.Name = "TxtESR"
        Me.TxtESR.Size = New System.Drawing.Size(96, 19)
        Me.TxtESR.TabIndex = 3
        '
        'TxtBank
        '
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBank.Appearance = Appearance18
        Me.TxtBank.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBank.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBank.Location = New System.Drawing.Point(133, 90)
        Me.TxtBank.MaxLength = 50
        Me.TxtBank.Name = "TxtBank"
        Me.TxtBank.Size = New System.Drawing.Size(240, 19)
        Me.TxtBank.TabIndex = 1
        '
        'TxtKonto
        '
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKonto.Appearance = Appearance20
        Me.TxtKonto.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKonto.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKonto.Location = New System.Drawing.Point(133, 187)
        Me.TxtKonto.MaxLength = 20
        Me.TxtKonto.Name = "TxtKonto"
        Me.TxtKonto.Size = New System.Drawing.Size(101, 19)
        Me.TxtKonto.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TxtKonto, "z.B. 01-530-4 für GKB")
        '
        'LblBankCode
        '
        Me.LblBankCode.Location = New System.Drawing.Point(133, 40)
        Me.LblBankCode.Name = "LblBankCode"
        Me.LblBankCode.Size = New System.Drawing.Size(80, 20)
        Me.LblBankCode.TabIndex = 58
        Me.LblBankCode.Text = "1"
        Me.LblBankCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Fibu-Konto"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 20)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "Bank-Nr."
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 331)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 20)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Firma Ort"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 307)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "Firma PLZ"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 284)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 20)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "Firma Strasse/Haus-Nr."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 259)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 20)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Firma Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 235)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Bank Ort"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 211)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Bank PLZ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "ESR1"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 20)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "ESR Teilnehmer-Nr."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bank
        '
        Me.Bank.Location = New System.Drawing.Point(8, 89)
        Me.Bank.Name = "Bank"
        Me.Bank.Size = New System.Drawing.Size(80, 20)
        Me.Bank.TabIndex = 36
        Me.Bank.Text = "Bank Name"
        Me.Bank.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 20)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Bank Postkonto"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnLast1
        '
        Me.BtnLast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnLast1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.BtnLast1.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnLast1.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast1.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.BtnLast1, "letzter Datensatz")
        '
        'BtnFirst1
        '
        Me.BtnFirst1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFirst1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnFirst1.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnFirst1.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst1.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.BtnFirst1, "erster Datensatz")
        '
        'BtnPrev1
        '
        Me.BtnPrev1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrev1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnPrev1.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnPrev1.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev1.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.BtnPrev1, "vorheriger  Datensatz")
        '
        'BtnNext1
        '
        Me.BtnNext1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNext1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnNext1.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext1.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.BtnNext1, "nächster  Datensatz")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 447)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(842, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'FrmBanken
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(842, 469)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 500)
        Me.Name = "FrmBanken"
        Me.Text = "Banken bearbeiten"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TxtSucheBankenNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.TxtKundenHausnummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtUID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtIBAN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKundenOrt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKundenPLZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKundenStrasse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKundenName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBankOrt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBankPLZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBankNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtESR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtESR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBank, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKonto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
