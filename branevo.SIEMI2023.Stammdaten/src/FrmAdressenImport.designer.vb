<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataSet1 As System.Data.DataSet
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GbListe As System.Windows.Forms.GroupBox
    Friend WithEvents RbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RbAdresse As System.Windows.Forms.RadioButton
    Friend WithEvents GbFormat As System.Windows.Forms.GroupBox
    Friend WithEvents RbAscii As System.Windows.Forms.RadioButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtFileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnDatei As System.Windows.Forms.Button
    Friend WithEvents CbMutieren As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RbExcel As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressenImport))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataSet1 = New System.Data.DataSet()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GbListe = New System.Windows.Forms.GroupBox()
        Me.RbDetail = New System.Windows.Forms.RadioButton()
        Me.RbAdresse = New System.Windows.Forms.RadioButton()
        Me.GbFormat = New System.Windows.Forms.GroupBox()
        Me.RbExcel = New System.Windows.Forms.RadioButton()
        Me.RbAscii = New System.Windows.Forms.RadioButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtFileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnDatei = New System.Windows.Forms.Button()
        Me.CbMutieren = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbListe.SuspendLayout()
        Me.GbFormat.SuspendLayout()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 117)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Datei"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "NewDataSet"
        Me.DataSet1.Locale = New System.Globalization.CultureInfo("de-CH")
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(372, 144)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 1
        Me.BtnAdrGru.Text = "Adressgruppe setzen"
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(112, 144)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen.TabIndex = 238
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 144)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 237
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GbListe
        '
        Me.GbListe.Controls.Add(Me.RbDetail)
        Me.GbListe.Controls.Add(Me.RbAdresse)
        Me.GbListe.Location = New System.Drawing.Point(112, 40)
        Me.GbListe.Name = "GbListe"
        Me.GbListe.Size = New System.Drawing.Size(104, 72)
        Me.GbListe.TabIndex = 2
        Me.GbListe.TabStop = False
        Me.GbListe.Text = "Liste"
        '
        'RbDetail
        '
        Me.RbDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetail.Location = New System.Drawing.Point(16, 36)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(80, 24)
        Me.RbDetail.TabIndex = 91
        Me.RbDetail.Text = "Detailliste"
        '
        'RbAdresse
        '
        Me.RbAdresse.Checked = True
        Me.RbAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAdresse.Location = New System.Drawing.Point(16, 16)
        Me.RbAdresse.Name = "RbAdresse"
        Me.RbAdresse.Size = New System.Drawing.Size(80, 24)
        Me.RbAdresse.TabIndex = 81
        Me.RbAdresse.TabStop = True
        Me.RbAdresse.Text = "Adressliste"
        '
        'GbFormat
        '
        Me.GbFormat.Controls.Add(Me.RbExcel)
        Me.GbFormat.Controls.Add(Me.RbAscii)
        Me.GbFormat.Location = New System.Drawing.Point(224, 40)
        Me.GbFormat.Name = "GbFormat"
        Me.GbFormat.Size = New System.Drawing.Size(104, 72)
        Me.GbFormat.TabIndex = 3
        Me.GbFormat.TabStop = False
        Me.GbFormat.Text = "Format"
        '
        'RbExcel
        '
        Me.RbExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbExcel.Location = New System.Drawing.Point(16, 36)
        Me.RbExcel.Name = "RbExcel"
        Me.RbExcel.Size = New System.Drawing.Size(56, 24)
        Me.RbExcel.TabIndex = 131
        Me.RbExcel.Text = "Excel"
        Me.RbExcel.Visible = False
        '
        'RbAscii
        '
        Me.RbAscii.Checked = True
        Me.RbAscii.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAscii.Location = New System.Drawing.Point(16, 16)
        Me.RbAscii.Name = "RbAscii"
        Me.RbAscii.Size = New System.Drawing.Size(56, 24)
        Me.RbAscii.TabIndex = 141
        Me.RbAscii.TabStop = True
        Me.RbAscii.Text = "CSV"
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 5
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtFileName
        '
        Me.TxtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.Appearance = Appearance1
        Me.TxtFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFileName.Enabled = False
        Me.TxtFileName.Location = New System.Drawing.Point(112, 117)
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Size = New System.Drawing.Size(589, 19)
        Me.TxtFileName.TabIndex = 263
        '
        'BtnDatei
        '
        Me.BtnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = My.Resources.Resources.branevo_siemi_icons_20px_ordner1
        Me.BtnDatei.Location = New System.Drawing.Point(703, 113)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.BtnDatei, "Datei wählen")
        '
        'CbMutieren
        '
        Me.CbMutieren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMutieren.Location = New System.Drawing.Point(334, 56)
        Me.CbMutieren.Name = "CbMutieren"
        Me.CbMutieren.Size = New System.Drawing.Size(212, 24)
        Me.CbMutieren.TabIndex = 4
        Me.CbMutieren.Text = "vorhandene Adressen anpassen"
        '
        'FrmAdressenImport
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(734, 262)
        Me.Controls.Add(Me.CbMutieren)
        Me.Controls.Add(Me.TxtFileName)
        Me.Controls.Add(Me.BtnDatei)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GbListe)
        Me.Controls.Add(Me.GbFormat)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(750, 300)
        Me.Name = "FrmAdressenImport"
        Me.Text = "Adressen importieren"
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbListe.ResumeLayout(False)
        Me.GbFormat.ResumeLayout(False)
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
