<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportDebiTAF
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CbNullTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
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
    Friend WithEvents BtnOrdner As System.Windows.Forms.Button
    Friend WithEvents TxtZahlBed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtKontoMwst As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBSaldosatz As Infragistics.Win.UltraWinEditors.UltraCheckEditor

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportDebiTAF))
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
        Me.TxtZahlBed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtKontoMwst = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBSaldosatz = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.CbNullTransfer = New System.Windows.Forms.CheckBox()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKontoMwst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(138, 273)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(551, 276)
        Me.RichTextBox1.TabIndex = 11
        Me.RichTextBox1.Text = ""
        Me.Label2.Location = New System.Drawing.Point(8, 272)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 193
        Me.Label2.Text = "Protokoll"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblBisProjekt.Location = New System.Drawing.Point(258, 72)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblBisProjekt.TabIndex = 192
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVonProjekt.Location = New System.Drawing.Point(258, 48)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(456, 20)
        Me.LblVonProjekt.TabIndex = 191
        Me.LblVonProjekt.Text = "Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 190
        Me.Label4.Text = "bis Faktura"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 189
        Me.Label3.Text = "von Faktura"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 221)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 195
        Me.Label1.Text = "Exportverzeichnis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(135, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(320, 20)
        Me.Label5.TabIndex = 197
        Me.Label5.Text = "ExportSIEMI.TAF"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(7, 248)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 198
        Me.Label6.Text = "Exportdatei"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnClose.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(219, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(138, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.BtnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = CType(resources.GetObject("BtnDatei.Image"), System.Drawing.Image)
        Me.BtnDatei.Location = New System.Drawing.Point(695, 248)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 10
        Me.TxtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOrdner.Enabled = False
        Me.TxtOrdner.Location = New System.Drawing.Point(138, 221)
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(551, 21)
        Me.TxtOrdner.TabIndex = 8
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(138, 73)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 1
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(138, 49)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.BtnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnOrdner.Image = CType(resources.GetObject("BtnOrdner.Image"), System.Drawing.Image)
        Me.BtnOrdner.Location = New System.Drawing.Point(695, 219)
        Me.BtnOrdner.Name = "BtnOrdner"
        Me.BtnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.BtnOrdner.TabIndex = 9
        Me.TxtZahlBed.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtZahlBed.Location = New System.Drawing.Point(138, 151)
        Me.TxtZahlBed.MaxLength = 5
        Me.TxtZahlBed.Name = "TxtZahlBed"
        Me.TxtZahlBed.Size = New System.Drawing.Size(80, 19)
        Me.TxtZahlBed.TabIndex = 4
        Me.TxtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoDebi.Location = New System.Drawing.Point(138, 129)
        Me.TxtFibuKontoDebi.MaxLength = 11
        Me.TxtFibuKontoDebi.Name = "TxtFibuKontoDebi"
        Me.TxtFibuKontoDebi.Size = New System.Drawing.Size(80, 19)
        Me.TxtFibuKontoDebi.TabIndex = 3
        Me.Label7.Location = New System.Drawing.Point(8, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.TabIndex = 203
        Me.Label7.Text = "Zahlungsbedingungen"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(258, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(264, 20)
        Me.Label8.TabIndex = 202
        Me.Label8.Text = "(für Projekte ohne hinterlegtes Fibukonto)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(8, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 20)
        Me.Label10.TabIndex = 201
        Me.Label10.Text = "Fibukonto Debitoren"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TxtKontoMwst.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKontoMwst.Location = New System.Drawing.Point(138, 173)
        Me.TxtKontoMwst.MaxLength = 5
        Me.TxtKontoMwst.Name = "TxtKontoMwst"
        Me.TxtKontoMwst.Size = New System.Drawing.Size(80, 19)
        Me.TxtKontoMwst.TabIndex = 5
        Me.Label9.Location = New System.Drawing.Point(8, 172)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 20)
        Me.Label9.TabIndex = 205
        Me.Label9.Text = "Konto MWST"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CBSaldosatz.AutoSize = True
        Me.CBSaldosatz.Checked = True
        Me.CBSaldosatz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBSaldosatz.Location = New System.Drawing.Point(138, 198)
        Me.CBSaldosatz.Name = "CBSaldosatz"
        Me.CBSaldosatz.Size = New System.Drawing.Size(131, 17)
        Me.CBSaldosatz.TabIndex = 6
        Me.CBSaldosatz.Text = "Saldosatzabrechnung"
        Me.Label11.Location = New System.Drawing.Point(8, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 207
        Me.Label11.Text = "oder Auswahl Fakturen"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(138, 98)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        Me.CbNullTransfer.AutoSize = True
        Me.CbNullTransfer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNullTransfer.Location = New System.Drawing.Point(291, 197)
        Me.CbNullTransfer.Name = "CbNullTransfer"
        Me.CbNullTransfer.Size = New System.Drawing.Size(201, 17)
        Me.CbNullTransfer.TabIndex = 7
        Me.CbNullTransfer.Text = "Fakturen mit Saldo 0 auch übertragen"
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(736, 561)
        Me.Controls.Add(Me.CbNullTransfer)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.CBSaldosatz)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtKontoMwst)
        Me.Controls.Add(Me.TxtZahlBed)
        Me.Controls.Add(Me.TxtFibuKontoDebi)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label10)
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
        Me.Name = "FrmFakturenExportDebiTAF"
        Me.Text = "Infoniqa ONE 50 TAF Schnittstelle"
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtZahlBed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKontoMwst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
