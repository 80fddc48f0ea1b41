<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportDebiBuspro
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportDebiBuspro))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDatei = New System.Windows.Forms.Button()
        Me.TxtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnOrdner = New System.Windows.Forms.Button()
        Me.TxtZahlBed1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtZahlBed2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LblProzBudget = New System.Windows.Forms.Label()
        Me.TxtSkonto = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZahlBed1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZahlBed2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSkonto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(132, 256)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(539, 293)
        Me.RichTextBox1.TabIndex = 9
        Me.RichTextBox1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 255)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 193
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(256, 72)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblBisProjekt.TabIndex = 192
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(256, 48)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblVonProjekt.TabIndex = 191
        Me.LblVonProjekt.Text = "Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 190
        Me.Label4.Text = "bis Faktura"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 189
        Me.Label3.Text = "von Faktura"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 195
        Me.Label1.Text = "Exportverzeichnis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(129, 227)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(320, 20)
        Me.Label5.TabIndex = 197
        Me.Label5.Text = "ExportSIEMI_Buspro.txt"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 227)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 198
        Me.Label6.Text = "Exportdatei"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(217, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(136, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDatei
        '
        Me.BtnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = CType(resources.GetObject("BtnDatei.Image"), System.Drawing.Image)
        Me.BtnDatei.Location = New System.Drawing.Point(678, 222)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 8
        '
        'TxtOrdner
        '
        Me.TxtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOrdner.Enabled = False
        Me.TxtOrdner.Location = New System.Drawing.Point(133, 198)
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(539, 21)
        Me.TxtOrdner.TabIndex = 6
        '
        'CmbBisFakNr
        '
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(136, 73)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonFakNr
        '
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(136, 49)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnOrdner
        '
        Me.BtnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnOrdner.Image = CType(resources.GetObject("BtnOrdner.Image"), System.Drawing.Image)
        Me.BtnOrdner.Location = New System.Drawing.Point(678, 196)
        Me.BtnOrdner.Name = "BtnOrdner"
        Me.BtnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.BtnOrdner.TabIndex = 7
        '
        'TxtZahlBed1
        '
        Me.TxtZahlBed1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtZahlBed1.Location = New System.Drawing.Point(134, 129)
        Me.TxtZahlBed1.MaxLength = 3
        Me.TxtZahlBed1.Name = "TxtZahlBed1"
        Me.TxtZahlBed1.Size = New System.Drawing.Size(45, 19)
        Me.TxtZahlBed1.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.TabIndex = 203
        Me.Label7.Text = "Zahlungskondition 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.TabIndex = 205
        Me.Label9.Text = "Skonto"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtZahlBed2
        '
        Me.TxtZahlBed2.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtZahlBed2.Location = New System.Drawing.Point(133, 173)
        Me.TxtZahlBed2.MaxLength = 3
        Me.TxtZahlBed2.Name = "TxtZahlBed2"
        Me.TxtZahlBed2.Size = New System.Drawing.Size(46, 19)
        Me.TxtZahlBed2.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 172)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 207
        Me.Label11.Text = "Zahlungskondition 2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProzBudget
        '
        Me.LblProzBudget.Location = New System.Drawing.Point(185, 150)
        Me.LblProzBudget.Name = "LblProzBudget"
        Me.LblProzBudget.Size = New System.Drawing.Size(20, 20)
        Me.LblProzBudget.TabIndex = 249
        Me.LblProzBudget.Text = "%"
        Me.LblProzBudget.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtSkonto
        '
        Me.TxtSkonto.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSkonto.Location = New System.Drawing.Point(134, 151)
        Me.TxtSkonto.MaskInput = "{LOC}nn.n"
        Me.TxtSkonto.Name = "TxtSkonto"
        Me.TxtSkonto.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.TxtSkonto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtSkonto.Size = New System.Drawing.Size(45, 19)
        Me.TxtSkonto.TabIndex = 4
        Me.TxtSkonto.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 251
        Me.Label8.Text = "oder Auswahl Fakturen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(136, 98)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        '
        'FrmFakturenExportDebiBuspro
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(724, 561)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.LblProzBudget)
        Me.Controls.Add(Me.TxtSkonto)
        Me.Controls.Add(Me.TxtZahlBed2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtZahlBed1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BtnOrdner)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnDatei)
        Me.Controls.Add(Me.TxtOrdner)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblBisProjekt)
        Me.Controls.Add(Me.LblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(740, 600)
        Me.Name = "FrmFakturenExportDebiBuspro"
        Me.Text = "Buspro Debitoren Schnittstelle"
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZahlBed1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZahlBed2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSkonto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LblBisProjekt As Label
    Friend WithEvents LblVonProjekt As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDatei As Button
    Friend WithEvents TxtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnOrdner As Button
    Friend WithEvents TxtZahlBed1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents TxtZahlBed2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label11 As Label
    Friend WithEvents LblProzBudget As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents BtnAuswahl As Button
    Friend WithEvents TxtSkonto As Infragistics.Win.UltraWinEditors.UltraNumericEditor
End Class
