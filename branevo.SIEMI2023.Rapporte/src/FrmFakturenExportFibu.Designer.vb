<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportFibu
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
    Friend WithEvents KnopfVerz As System.Windows.Forms.Button
    Friend WithEvents CbSaldosatz As System.Windows.Forms.CheckBox
    Friend WithEvents CbTextmitProNr As System.Windows.Forms.CheckBox
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents KnopfKonti As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtPW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CbArtMWST As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    Friend WithEvents CbTextmitFakNr As System.Windows.Forms.CheckBox
    Friend WithEvents CbNullTransfer As System.Windows.Forms.CheckBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportFibu))
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Me.KnopfVerz = New System.Windows.Forms.Button()
        Me.CbSaldosatz = New System.Windows.Forms.CheckBox()
        Me.CbTextmitProNr = New System.Windows.Forms.CheckBox()
        Me.CbTextmitFakNr = New System.Windows.Forms.CheckBox()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.KnopfKonti = New Infragistics.Win.Misc.UltraButton()
        Me.TxtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtPW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CbArtMWST = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CbNullTransfer = New System.Windows.Forms.CheckBox()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KnopfSesamFibu
        '
        Me.KnopfSesamFibu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfSesamFibu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfSesamFibu.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfSesamFibu.Image = CType(resources.GetObject("KnopfSesamFibu.Image"), System.Drawing.Image)
        Me.KnopfSesamFibu.Location = New System.Drawing.Point(214, 125)
        Me.KnopfSesamFibu.Name = "KnopfSesamFibu"
        Me.KnopfSesamFibu.Size = New System.Drawing.Size(25, 25)
        Me.KnopfSesamFibu.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.KnopfSesamFibu, "Fibukonto wählen")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.TabIndex = 164
        Me.Label10.Text = "Fibukonto Debitoren"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(271, 72)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblBisProjekt.TabIndex = 179
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(271, 48)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(456, 20)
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
        Me.Label1.Location = New System.Drawing.Point(9, 222)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Infoniqa ONE 50 Mandant"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSesamMandant
        '
        Me.LblSesamMandant.Location = New System.Drawing.Point(182, 222)
        Me.LblSesamMandant.Name = "LblSesamMandant"
        Me.LblSesamMandant.Size = New System.Drawing.Size(640, 20)
        Me.LblSesamMandant.TabIndex = 12
        Me.LblSesamMandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSesamMandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 183
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(151, 255)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(671, 259)
        Me.RichTextBox1.TabIndex = 13
        Me.RichTextBox1.Text = ""
        '
        'KnopfVerz
        '
        Me.KnopfVerz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KnopfVerz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.KnopfVerz.ForeColor = System.Drawing.SystemColors.Control
        Me.KnopfVerz.Image = CType(resources.GetObject("KnopfVerz.Image"), System.Drawing.Image)
        Me.KnopfVerz.Location = New System.Drawing.Point(151, 224)
        Me.KnopfVerz.Name = "KnopfVerz"
        Me.KnopfVerz.Size = New System.Drawing.Size(25, 25)
        Me.KnopfVerz.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.KnopfVerz, "Infoniqa ONE 50 Mandant wählen")
        '
        'CbSaldosatz
        '
        Me.CbSaldosatz.AutoSize = True
        Me.CbSaldosatz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbSaldosatz.Location = New System.Drawing.Point(151, 154)
        Me.CbSaldosatz.Name = "CbSaldosatz"
        Me.CbSaldosatz.Size = New System.Drawing.Size(126, 17)
        Me.CbSaldosatz.TabIndex = 5
        Me.CbSaldosatz.Text = "Saldosatzabrechnung"
        '
        'CbTextmitProNr
        '
        Me.CbTextmitProNr.AutoSize = True
        Me.CbTextmitProNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbTextmitProNr.Location = New System.Drawing.Point(467, 154)
        Me.CbTextmitProNr.Name = "CbTextmitProNr"
        Me.CbTextmitProNr.Size = New System.Drawing.Size(168, 17)
        Me.CbTextmitProNr.TabIndex = 7
        Me.CbTextmitProNr.Text = "mit Projekt-Nr. in Buchungstext"
        '
        'CbTextmitFakNr
        '
        Me.CbTextmitFakNr.AutoSize = True
        Me.CbTextmitFakNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbTextmitFakNr.Location = New System.Drawing.Point(294, 154)
        Me.CbTextmitFakNr.Name = "CbTextmitFakNr"
        Me.CbTextmitFakNr.Size = New System.Drawing.Size(171, 17)
        Me.CbTextmitFakNr.TabIndex = 6
        Me.CbTextmitFakNr.Text = "mit Faktura-Nr. in Buchungstext"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(232, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(151, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'KnopfKonti
        '
        Me.KnopfKonti.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.KnopfKonti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KnopfKonti.Location = New System.Drawing.Point(747, 12)
        Me.KnopfKonti.Name = "KnopfKonti"
        Me.KnopfKonti.Size = New System.Drawing.Size(75, 23)
        Me.KnopfKonti.TabIndex = 22
        Me.KnopfKonti.Text = "&Konti testen"
        Me.KnopfKonti.UseAppStyling = False
        Me.KnopfKonti.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtFibuKontoDebi
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.Appearance = Appearance11
        Me.TxtFibuKontoDebi.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDebi.Location = New System.Drawing.Point(151, 128)
        Me.TxtFibuKontoDebi.MaxLength = 11
        Me.TxtFibuKontoDebi.Name = "TxtFibuKontoDebi"
        Me.TxtFibuKontoDebi.Size = New System.Drawing.Size(57, 19)
        Me.TxtFibuKontoDebi.TabIndex = 3
        '
        'CmbBisFakNr
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.Appearance = Appearance14
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(151, 73)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonFakNr
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.Appearance = Appearance13
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(151, 49)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtPW
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.Appearance = Appearance15
        Me.TxtPW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPW.Location = New System.Drawing.Point(151, 200)
        Me.TxtPW.MaxLength = 25
        Me.TxtPW.Name = "TxtPW"
        Me.TxtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPW.Size = New System.Drawing.Size(80, 19)
        Me.TxtPW.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 199)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 20)
        Me.Label11.TabIndex = 202
        Me.Label11.Text = "Passwort"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbArtMWST
        '
        Me.CbArtMWST.AutoSize = True
        Me.CbArtMWST.Checked = True
        Me.CbArtMWST.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbArtMWST.Enabled = False
        Me.CbArtMWST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbArtMWST.Location = New System.Drawing.Point(656, 154)
        Me.CbArtMWST.Name = "CbArtMWST"
        Me.CbArtMWST.Size = New System.Drawing.Size(137, 17)
        Me.CbArtMWST.TabIndex = 8
        Me.CbArtMWST.Text = "vereinbarte Abrechnung"
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(151, 98)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnAuswahl, "Fakturen für Übergabe wählen")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 204
        Me.Label8.Text = "oder Auswahl Fakturen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbNullTransfer
        '
        Me.CbNullTransfer.AutoSize = True
        Me.CbNullTransfer.Enabled = False
        Me.CbNullTransfer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNullTransfer.Location = New System.Drawing.Point(151, 177)
        Me.CbNullTransfer.Name = "CbNullTransfer"
        Me.CbNullTransfer.Size = New System.Drawing.Size(201, 17)
        Me.CbNullTransfer.TabIndex = 9
        Me.CbNullTransfer.Text = "Fakturen mit Saldo 0 auch übertragen"
        Me.CbNullTransfer.Visible = False
        '
        'FrmFakturenExportFibu
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(834, 526)
        Me.Controls.Add(Me.CbNullTransfer)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.CbArtMWST)
        Me.Controls.Add(Me.TxtPW)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtFibuKontoDebi)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.KnopfKonti)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CbTextmitProNr)
        Me.Controls.Add(Me.CbTextmitFakNr)
        Me.Controls.Add(Me.CbSaldosatz)
        Me.Controls.Add(Me.KnopfVerz)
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
        Me.Name = "FrmFakturenExportFibu"
        Me.Text = "Infoniqa ONE 50 Finanzbuchhaltung Schnittstelle"
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
