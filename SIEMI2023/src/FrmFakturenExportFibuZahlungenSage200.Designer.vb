<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenExportFibuZahlungenSage200
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents lblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFibuKontoZahlungen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Stammdaten.dsBisProjekt
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnAuswahl As System.Windows.Forms.Button
    Friend WithEvents btnOrdner As System.Windows.Forms.Button
    Friend WithEvents btnDatei As System.Windows.Forms.Button
    Friend WithEvents txtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDateiName As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStartBelegNr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBSaldosatz As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportFibuZahlungenSage200))
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblBisProjekt = New System.Windows.Forms.Label()
        Me.lblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFibuKontoDebi = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.btnClose = New Infragistics.Win.Misc.UltraButton()
        Me.btnOK = New Infragistics.Win.Misc.UltraButton()
        Me.txtFibuKontoZahlungen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAuswahl = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnOrdner = New System.Windows.Forms.Button()
        Me.btnDatei = New System.Windows.Forms.Button()
        Me.txtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDateiName = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStartBelegNr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Stammdaten.dsBisProjekt()
        Me.CBSaldosatz = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.txtFibuKontoDebi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartBelegNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'lblBisProjekt
        '
        Me.lblBisProjekt.AutoSize = True
        Me.lblBisProjekt.Location = New System.Drawing.Point(258, 76)
        Me.lblBisProjekt.Name = "lblBisProjekt"
        Me.lblBisProjekt.Size = New System.Drawing.Size(40, 13)
        Me.lblBisProjekt.TabIndex = 179
        Me.lblBisProjekt.Text = "Projekt"
        Me.lblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVonProjekt
        '
        Me.lblVonProjekt.AutoSize = True
        Me.lblVonProjekt.Location = New System.Drawing.Point(258, 52)
        Me.lblVonProjekt.Name = "lblVonProjekt"
        Me.lblVonProjekt.Size = New System.Drawing.Size(40, 13)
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 265)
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
        Me.RichTextBox1.Location = New System.Drawing.Point(138, 265)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(710, 261)
        Me.RichTextBox1.TabIndex = 12
        Me.RichTextBox1.Text = ""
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
        Me.Label6.Location = New System.Drawing.Point(258, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 20)
        Me.Label6.TabIndex = 188
        Me.Label6.Text = "(wenn kein Zahlungskonto bei den Zahlungen erfasst wurde)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFibuKontoDebi
        '
        Me.txtFibuKontoDebi.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtFibuKontoDebi.Location = New System.Drawing.Point(138, 131)
        Me.txtFibuKontoDebi.MaxLength = 11
        Me.txtFibuKontoDebi.Name = "txtFibuKontoDebi"
        Me.txtFibuKontoDebi.Size = New System.Drawing.Size(75, 19)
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
        Me.cmbBisFakNr.Size = New System.Drawing.Size(103, 19)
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
        Me.cmbVonFakNr.Size = New System.Drawing.Size(103, 19)
        Me.cmbVonFakNr.TabIndex = 0
        Me.cmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnClose
        '
        Me.btnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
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
        Me.btnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(138, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseAppStyling = False
        Me.btnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtFibuKontoZahlungen
        '
        Me.txtFibuKontoZahlungen.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtFibuKontoZahlungen.Location = New System.Drawing.Point(138, 155)
        Me.txtFibuKontoZahlungen.MaxLength = 11
        Me.txtFibuKontoZahlungen.Name = "txtFibuKontoZahlungen"
        Me.txtFibuKontoZahlungen.Size = New System.Drawing.Size(75, 19)
        Me.txtFibuKontoZahlungen.TabIndex = 5
        '
        'btnAuswahl
        '
        Me.btnAuswahl.AccessibleDescription = ""
        Me.btnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.btnAuswahl.Image = CType(resources.GetObject("btnAuswahl.Image"), System.Drawing.Image)
        Me.btnAuswahl.Location = New System.Drawing.Point(137, 100)
        Me.btnAuswahl.Name = "btnAuswahl"
        Me.btnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.btnAuswahl.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnAuswahl, "Fakturen für Übergabe wählen")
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
        'btnOrdner
        '
        Me.btnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.btnOrdner.Image = CType(resources.GetObject("btnOrdner.Image"), System.Drawing.Image)
        Me.btnOrdner.Location = New System.Drawing.Point(824, 203)
        Me.btnOrdner.Name = "btnOrdner"
        Me.btnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.btnOrdner.TabIndex = 10
        '
        'btnDatei
        '
        Me.btnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.btnDatei.Image = CType(resources.GetObject("btnDatei.Image"), System.Drawing.Image)
        Me.btnDatei.Location = New System.Drawing.Point(824, 234)
        Me.btnDatei.Name = "btnDatei"
        Me.btnDatei.Size = New System.Drawing.Size(25, 25)
        Me.btnDatei.TabIndex = 11
        '
        'txtOrdner
        '
        Me.txtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrdner.Enabled = False
        Me.txtOrdner.Location = New System.Drawing.Point(139, 205)
        Me.txtOrdner.Name = "txtOrdner"
        Me.txtOrdner.Size = New System.Drawing.Size(679, 21)
        Me.txtOrdner.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 205)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 214
        Me.Label1.Text = "Exportverzeichnis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateiName
        '
        Me.lblDateiName.Location = New System.Drawing.Point(135, 236)
        Me.lblDateiName.Name = "lblDateiName"
        Me.lblDateiName.Size = New System.Drawing.Size(683, 20)
        Me.lblDateiName.TabIndex = 210
        Me.lblDateiName.Text = "Buchungen_SIEMI_Sage200.txt"
        Me.lblDateiName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 236)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 20)
        Me.Label7.TabIndex = 209
        Me.Label7.Text = "Exportdatei"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStartBelegNr
        '
        Me.txtStartBelegNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtStartBelegNr.Location = New System.Drawing.Point(139, 180)
        Me.txtStartBelegNr.MaxLength = 11
        Me.txtStartBelegNr.Name = "txtStartBelegNr"
        Me.txtStartBelegNr.Size = New System.Drawing.Size(75, 19)
        Me.txtStartBelegNr.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 179)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 216
        Me.Label11.Text = "ab Beleg-Nr."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CBSaldosatz
        '
        Me.CBSaldosatz.AutoSize = True
        Me.CBSaldosatz.Checked = True
        Me.CBSaldosatz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBSaldosatz.Location = New System.Drawing.Point(261, 133)
        Me.CBSaldosatz.Name = "CBSaldosatz"
        Me.CBSaldosatz.Size = New System.Drawing.Size(131, 17)
        Me.CBSaldosatz.TabIndex = 4
        Me.CBSaldosatz.Text = "Saldosatzabrechnung"
        '
        'frmFakturenExportFibuZahlungenSage200
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(860, 538)
        Me.Controls.Add(Me.CBSaldosatz)
        Me.Controls.Add(Me.txtStartBelegNr)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btnOrdner)
        Me.Controls.Add(Me.btnDatei)
        Me.Controls.Add(Me.txtOrdner)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDateiName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnAuswahl)
        Me.Controls.Add(Me.txtFibuKontoZahlungen)
        Me.Controls.Add(Me.txtFibuKontoDebi)
        Me.Controls.Add(Me.cmbBisFakNr)
        Me.Controls.Add(Me.cmbVonFakNr)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblBisProjekt)
        Me.Controls.Add(Me.lblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 500)
        Me.Name = "frmFakturenExportFibuZahlungenSage200"
        Me.Text = "Sage Finanzbuchhaltung Schnittstelle (Zahlungen)"
        CType(Me.txtFibuKontoDebi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartBelegNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CBSaldosatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
