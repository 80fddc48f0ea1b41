<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFakturenExportFibuSage200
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFakturenExportFibuSage200))
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblBisProjekt = New System.Windows.Forms.Label()
        Me.lblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDateiName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.btnClose = New Infragistics.Win.Misc.UltraButton()
        Me.btnOK = New Infragistics.Win.Misc.UltraButton()
        Me.txtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAuswahl = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnOrdner = New System.Windows.Forms.Button()
        Me.btnDatei = New System.Windows.Forms.Button()
        Me.txtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBSaldosatz = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.txtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'lblBisProjekt
        '
        Me.lblBisProjekt.Location = New System.Drawing.Point(258, 72)
        Me.lblBisProjekt.Name = "lblBisProjekt"
        Me.lblBisProjekt.Size = New System.Drawing.Size(456, 20)
        Me.lblBisProjekt.TabIndex = 179
        Me.lblBisProjekt.Text = "Projekt"
        Me.lblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVonProjekt
        '
        Me.lblVonProjekt.Location = New System.Drawing.Point(258, 48)
        Me.lblVonProjekt.Name = "lblVonProjekt"
        Me.lblVonProjekt.Size = New System.Drawing.Size(456, 20)
        Me.lblVonProjekt.TabIndex = 178
        Me.lblVonProjekt.Text = "Projekt"
        Me.lblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label1.Location = New System.Drawing.Point(8, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Exportdatei"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateiName
        '
        Me.lblDateiName.Location = New System.Drawing.Point(134, 184)
        Me.lblDateiName.Name = "lblDateiName"
        Me.lblDateiName.Size = New System.Drawing.Size(657, 20)
        Me.lblDateiName.TabIndex = 181
        Me.lblDateiName.Text = "Buchungen_SIEMI_Sage200.txt"
        Me.lblDateiName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 211)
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
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(137, 213)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(684, 390)
        Me.RichTextBox1.TabIndex = 8
        Me.RichTextBox1.Text = ""
        '
        'btnClose
        '
        Me.btnClose.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(219, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "&Schliessen"
        Me.btnClose.UseAppStyling = False
        Me.btnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnOK
        '
        Me.btnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(138, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseAppStyling = False
        Me.btnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtFibuKontoDebi
        '
        Me.txtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtFibuKontoDebi.Location = New System.Drawing.Point(138, 128)
        Me.txtFibuKontoDebi.MaxLength = 11
        Me.txtFibuKontoDebi.Name = "txtFibuKontoDebi"
        Me.txtFibuKontoDebi.Size = New System.Drawing.Size(57, 19)
        Me.txtFibuKontoDebi.TabIndex = 3
        '
        'cmbBisFakNr
        '
        Me.cmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.cmbBisFakNr.HasMRUList = True
        Me.cmbBisFakNr.LimitToList = True
        Me.cmbBisFakNr.Location = New System.Drawing.Point(138, 73)
        Me.cmbBisFakNr.MaxLength = 8
        Me.cmbBisFakNr.Name = "cmbBisFakNr"
        Me.cmbBisFakNr.Nullable = False
        Me.cmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.cmbBisFakNr.TabIndex = 1
        Me.cmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmbVonFakNr
        '
        Me.cmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.cmbVonFakNr.HasMRUList = True
        Me.cmbVonFakNr.LimitToList = True
        Me.cmbVonFakNr.Location = New System.Drawing.Point(138, 49)
        Me.cmbVonFakNr.MaxLength = 8
        Me.cmbVonFakNr.Name = "cmbVonFakNr"
        Me.cmbVonFakNr.Nullable = False
        Me.cmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.cmbVonFakNr.TabIndex = 0
        Me.cmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnAuswahl
        '
        Me.btnAuswahl.AccessibleDescription = ""
        Me.btnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.btnAuswahl.Image = CType(resources.GetObject("btnAuswahl.Image"), System.Drawing.Image)
        Me.btnAuswahl.Location = New System.Drawing.Point(138, 98)
        Me.btnAuswahl.Name = "btnAuswahl"
        Me.btnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.btnAuswahl.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnAuswahl, "Fakturen für Übergabe wählen")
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
        'btnOrdner
        '
        Me.btnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.btnOrdner.Image = CType(resources.GetObject("btnOrdner.Image"), System.Drawing.Image)
        Me.btnOrdner.Location = New System.Drawing.Point(797, 151)
        Me.btnOrdner.Name = "btnOrdner"
        Me.btnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.btnOrdner.TabIndex = 6
        '
        'btnDatei
        '
        Me.btnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.btnDatei.Image = CType(resources.GetObject("btnDatei.Image"), System.Drawing.Image)
        Me.btnDatei.Location = New System.Drawing.Point(797, 182)
        Me.btnDatei.Name = "btnDatei"
        Me.btnDatei.Size = New System.Drawing.Size(25, 25)
        Me.btnDatei.TabIndex = 7
        '
        'txtOrdner
        '
        Me.txtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrdner.Enabled = False
        Me.txtOrdner.Location = New System.Drawing.Point(138, 153)
        Me.txtOrdner.Name = "txtOrdner"
        Me.txtOrdner.Size = New System.Drawing.Size(653, 21)
        Me.txtOrdner.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 208
        Me.Label5.Text = "Exportverzeichnis"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBSaldosatz
        '
        Me.CBSaldosatz.AutoSize = True
        Me.CBSaldosatz.Checked = True
        Me.CBSaldosatz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBSaldosatz.Location = New System.Drawing.Point(261, 126)
        Me.CBSaldosatz.Name = "CBSaldosatz"
        Me.CBSaldosatz.Size = New System.Drawing.Size(131, 17)
        Me.CBSaldosatz.TabIndex = 4
        Me.CBSaldosatz.Text = "Saldosatzabrechnung"
        '
        'frmFakturenExportFibuSage200
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(834, 615)
        Me.Controls.Add(Me.CBSaldosatz)
        Me.Controls.Add(Me.btnOrdner)
        Me.Controls.Add(Me.btnDatei)
        Me.Controls.Add(Me.txtOrdner)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnAuswahl)
        Me.Controls.Add(Me.txtFibuKontoDebi)
        Me.Controls.Add(Me.cmbBisFakNr)
        Me.Controls.Add(Me.cmbVonFakNr)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblDateiName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBisProjekt)
        Me.Controls.Add(Me.lblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 500)
        Me.Name = "frmFakturenExportFibuSage200"
        Me.Text = "Sage 200 Finanzbuchhaltung Schnittstelle"
        CType(Me.txtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents lblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDateiName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnAuswahl As System.Windows.Forms.Button
    Friend WithEvents btnOrdner As System.Windows.Forms.Button
    Friend WithEvents btnDatei As System.Windows.Forms.Button
    Friend WithEvents txtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBSaldosatz As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
