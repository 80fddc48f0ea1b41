<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenAbacus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents LblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDatei As System.Windows.Forms.Button
    Friend WithEvents TxtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BbtnOrdner As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenAbacus))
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
        Me.BbtnOrdner = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(138, 196)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(576, 314)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 195)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 193
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(258, 72)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblBisProjekt.TabIndex = 192
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(258, 48)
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
        Me.Label1.Location = New System.Drawing.Point(8, 129)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 195
        Me.Label1.Text = "Exportverzeichnis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(135, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(202, 20)
        Me.Label5.TabIndex = 197
        Me.Label5.Text = "xml-kunden.txt, xml-belege.txt"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 198
        Me.Label6.Text = "Exportdateien"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007ButtonSeamless
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(219, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 11
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007ButtonSeamless
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(138, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 10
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
        Me.BtnDatei.Location = New System.Drawing.Point(690, 160)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 5
        '
        'TxtOrdner
        '
        Me.TxtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOrdner.Enabled = False
        Me.TxtOrdner.Location = New System.Drawing.Point(138, 129)
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(551, 21)
        Me.TxtOrdner.TabIndex = 3
        '
        'CmbBisFakNr
        '
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(138, 73)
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
        Me.CmbVonFakNr.Location = New System.Drawing.Point(138, 49)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BbtnOrdner
        '
        Me.BbtnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BbtnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BbtnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BbtnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.BbtnOrdner.Image = CType(resources.GetObject("BbtnOrdner.Image"), System.Drawing.Image)
        Me.BbtnOrdner.Location = New System.Drawing.Point(690, 126)
        Me.BbtnOrdner.Name = "BbtnOrdner"
        Me.BbtnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.BbtnOrdner.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 209
        Me.Label11.Text = "oder Auswahl Fakturen"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(138, 98)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        '
        'FrmFakturenAbacus
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(736, 522)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.BbtnOrdner)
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
        Me.MinimumSize = New System.Drawing.Size(740, 500)
        Me.Name = "FrmFakturenAbacus"
        Me.Text = "Abacus Schnittstelle"
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
