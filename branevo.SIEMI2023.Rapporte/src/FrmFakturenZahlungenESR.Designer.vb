<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenZahlungenESR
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbBanken As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtFileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CbVorschau As System.Windows.Forms.CheckBox
    Friend WithEvents CbSortDat As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TxtVerzeichnis As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnVerzeichnis As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ListLabelDocument1 As combit.Reporting.ListLabelDocument
    Friend WithEvents Archive1 As Dart.PowerTCP.Zip.Archive
    Friend WithEvents BtnDatei As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenZahlungenESR))
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDatei = New System.Windows.Forms.Button()
        Me.CmbBanken = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtFileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CbVorschau = New System.Windows.Forms.CheckBox()
        Me.CbSortDat = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnVerzeichnis = New System.Windows.Forms.Button()
        Me.TxtVerzeichnis = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListLabelDocument1 = New combit.Reporting.ListLabelDocument()
        Me.Archive1 = New Dart.PowerTCP.Zip.Archive()
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVerzeichnis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.TabIndex = 277
        Me.Label1.Text = "Geldkonto"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.TabIndex = 278
        Me.Label2.Text = "Datei"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(185, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 11
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(104, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 10
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDatei
        '
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = CType(resources.GetObject("BtnDatei.Image"), System.Drawing.Image)
        Me.BtnDatei.Location = New System.Drawing.Point(742, 105)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.BtnDatei, "ESR Datei wählen")
        '
        'CmbBanken
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBanken.Appearance = Appearance11
        Me.CmbBanken.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBanken.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBanken.HasMRUList = True
        Me.CmbBanken.LimitToList = True
        Me.CmbBanken.Location = New System.Drawing.Point(104, 58)
        Me.CmbBanken.MaxLength = 200
        Me.CmbBanken.Name = "CmbBanken"
        Me.CmbBanken.Nullable = False
        Me.CmbBanken.Size = New System.Drawing.Size(632, 19)
        Me.CmbBanken.TabIndex = 0
        Me.CmbBanken.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtFileName
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.Appearance = Appearance4
        Me.TxtFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtFileName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFileName.Enabled = False
        Me.TxtFileName.Location = New System.Drawing.Point(104, 108)
        Me.TxtFileName.MaxLength = 200
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Size = New System.Drawing.Size(632, 19)
        Me.TxtFileName.TabIndex = 3
        '
        'CbVorschau
        '
        Me.CbVorschau.AutoSize = True
        Me.CbVorschau.Location = New System.Drawing.Point(280, 17)
        Me.CbVorschau.Name = "CbVorschau"
        Me.CbVorschau.Size = New System.Drawing.Size(71, 17)
        Me.CbVorschau.TabIndex = 12
        Me.CbVorschau.Text = "Vorschau"
        Me.CbVorschau.UseVisualStyleBackColor = True
        '
        'CbSortDat
        '
        Me.CbSortDat.AutoSize = True
        Me.CbSortDat.Location = New System.Drawing.Point(375, 17)
        Me.CbSortDat.Name = "CbSortDat"
        Me.CbSortDat.Size = New System.Drawing.Size(177, 17)
        Me.CbSortDat.TabIndex = 13
        Me.CbSortDat.Text = "Sortierung nach Eingangsdatum"
        Me.CbSortDat.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 279
        Me.Label3.Text = "Format"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnVerzeichnis
        '
        Me.BtnVerzeichnis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnVerzeichnis.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnVerzeichnis.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnVerzeichnis.Image = CType(resources.GetObject("BtnVerzeichnis.Image"), System.Drawing.Image)
        Me.BtnVerzeichnis.Location = New System.Drawing.Point(742, 80)
        Me.BtnVerzeichnis.Name = "BtnVerzeichnis"
        Me.BtnVerzeichnis.Size = New System.Drawing.Size(25, 25)
        Me.BtnVerzeichnis.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnVerzeichnis, "Verzeichnis für ESR Datei festlegen")
        '
        'TxtVerzeichnis
        '
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzeichnis.Appearance = Appearance22
        Me.TxtVerzeichnis.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzeichnis.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtVerzeichnis.Enabled = False
        Me.TxtVerzeichnis.Location = New System.Drawing.Point(104, 83)
        Me.TxtVerzeichnis.MaxLength = 200
        Me.TxtVerzeichnis.Name = "TxtVerzeichnis"
        Me.TxtVerzeichnis.Size = New System.Drawing.Size(632, 19)
        Me.TxtVerzeichnis.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.TabIndex = 283
        Me.Label4.Text = "Verzeichnis"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(102, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(226, 20)
        Me.Label5.TabIndex = 284
        Me.Label5.Text = "camt.054 (ISO-20022)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListLabelDocument1
        '
        Me.ListLabelDocument1.PreviewFile = Nothing
        Me.ListLabelDocument1.PreviewFilename = "ListLabelDocument1"
        '
        'Archive1
        '
        Me.Archive1.Comment = ""
        Me.Archive1.DestinationDirectory = "."
        Me.Archive1.ExcludePattern = ""
        Me.Archive1.TempFileDirectory = ""
        Me.Archive1.VolumeLabel = ""
        '
        'FrmFakturenZahlungenESR
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(793, 210)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtVerzeichnis)
        Me.Controls.Add(Me.BtnVerzeichnis)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CbSortDat)
        Me.Controls.Add(Me.CbVorschau)
        Me.Controls.Add(Me.TxtFileName)
        Me.Controls.Add(Me.CmbBanken)
        Me.Controls.Add(Me.BtnDatei)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFakturenZahlungenESR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fakturen - Zahlungen - ESR Datei einlesen"
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVerzeichnis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
