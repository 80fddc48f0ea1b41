<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmFakturenExportFibuZahlungenBuspro
#Region "Vom Windows Form Designer generierter Code "
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenExportFibuZahlungenBuspro))
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblSesamMandant = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtFibuKontoMWST = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFibuKontoZahlungen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAuswahl = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.BtnDatei = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnOrdner = New System.Windows.Forms.Button()
        Me.TxtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Rapporte.dsBisProjekt()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoMWST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.AutoSize = True
        Me.LblBisProjekt.Location = New System.Drawing.Point(258, 76)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(40, 13)
        Me.LblBisProjekt.TabIndex = 179
        Me.LblBisProjekt.Text = "Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.AutoSize = True
        Me.LblVonProjekt.Location = New System.Drawing.Point(258, 52)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(40, 13)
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
        'LblSesamMandant
        '
        Me.LblSesamMandant.Location = New System.Drawing.Point(137, 205)
        Me.LblSesamMandant.Name = "LblSesamMandant"
        Me.LblSesamMandant.Size = New System.Drawing.Size(539, 20)
        Me.LblSesamMandant.TabIndex = 181
        Me.LblSesamMandant.Text = "c:\Programme\Sesam\Data"
        Me.LblSesamMandant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 234)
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
        Me.RichTextBox1.Location = New System.Drawing.Point(137, 236)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(539, 248)
        Me.RichTextBox1.TabIndex = 17
        Me.RichTextBox1.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "Zahlungskonto"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(250, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 20)
        Me.Label6.TabIndex = 188
        Me.Label6.Text = "(wenn kein Zahlungskonto bei den Zahlungen erfasst wurde, z.B. Bank 1020)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(250, 154)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(456, 20)
        Me.Label8.TabIndex = 195
        Me.Label8.Text = "(für MWST - Korrekturen bei Abzügen)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 153)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.TabIndex = 194
        Me.Label9.Text = "MWST Konto"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbBisFakNr
        '
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(138, 73)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Nullable = False
        Me.CmbBisFakNr.Size = New System.Drawing.Size(103, 19)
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
        Me.CmbVonFakNr.Nullable = False
        Me.CmbVonFakNr.Size = New System.Drawing.Size(103, 19)
        Me.CmbVonFakNr.TabIndex = 0
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(219, 12)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(138, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtFibuKontoMWST
        '
        Me.TxtFibuKontoMWST.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoMWST.Location = New System.Drawing.Point(138, 154)
        Me.TxtFibuKontoMWST.MaxLength = 11
        Me.TxtFibuKontoMWST.Name = "TxtFibuKontoMWST"
        Me.TxtFibuKontoMWST.Size = New System.Drawing.Size(75, 19)
        Me.TxtFibuKontoMWST.TabIndex = 7
        '
        'TxtFibuKontoZahlungen
        '
        Me.TxtFibuKontoZahlungen.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtFibuKontoZahlungen.Location = New System.Drawing.Point(138, 131)
        Me.TxtFibuKontoZahlungen.MaxLength = 11
        Me.TxtFibuKontoZahlungen.Name = "TxtFibuKontoZahlungen"
        Me.TxtFibuKontoZahlungen.Size = New System.Drawing.Size(75, 19)
        Me.TxtFibuKontoZahlungen.TabIndex = 5
        '
        'BtnAuswahl
        '
        Me.BtnAuswahl.AccessibleDescription = ""
        Me.BtnAuswahl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAuswahl.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAuswahl.Image = CType(resources.GetObject("BtnAuswahl.Image"), System.Drawing.Image)
        Me.BtnAuswahl.Location = New System.Drawing.Point(137, 100)
        Me.BtnAuswahl.Name = "BtnAuswahl"
        Me.BtnAuswahl.Size = New System.Drawing.Size(25, 25)
        Me.BtnAuswahl.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnAuswahl, "Fakturen für Übergabe wählen")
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
        'BtnDatei
        '
        Me.BtnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = CType(resources.GetObject("BtnDatei.Image"), System.Drawing.Image)
        Me.BtnDatei.Location = New System.Drawing.Point(682, 201)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 203
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 205)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 204
        Me.Label1.Text = "Exportdatei"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnOrdner
        '
        Me.BtnOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOrdner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOrdner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOrdner.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnOrdner.Image = CType(resources.GetObject("BtnOrdner.Image"), System.Drawing.Image)
        Me.BtnOrdner.Location = New System.Drawing.Point(682, 177)
        Me.BtnOrdner.Name = "BtnOrdner"
        Me.BtnOrdner.Size = New System.Drawing.Size(25, 25)
        Me.BtnOrdner.TabIndex = 206
        '
        'TxtOrdner
        '
        Me.TxtOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOrdner.Enabled = False
        Me.TxtOrdner.Location = New System.Drawing.Point(137, 179)
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(539, 21)
        Me.TxtOrdner.TabIndex = 205
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(7, 179)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.Label11.TabIndex = 207
        Me.Label11.Text = "Exportverzeichnis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'FrmFakturenExportFibuZahlungenBuspro
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(861, 496)
        Me.Controls.Add(Me.BtnOrdner)
        Me.Controls.Add(Me.TxtOrdner)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BtnDatei)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.BtnAuswahl)
        Me.Controls.Add(Me.TxtFibuKontoZahlungen)
        Me.Controls.Add(Me.TxtFibuKontoMWST)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblSesamMandant)
        Me.Controls.Add(Me.LblBisProjekt)
        Me.Controls.Add(Me.LblVonProjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 500)
        Me.Name = "FrmFakturenExportFibuZahlungenBuspro"
        Me.Text = "Buspro Debitoren Schnittstelle (Zahlungen)"
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoMWST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFibuKontoZahlungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblBisProjekt As System.Windows.Forms.Label
    Friend WithEvents LblVonProjekt As System.Windows.Forms.Label
    Friend WithEvents LblSesamMandant As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtFibuKontoMWST As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFibuKontoZahlungen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Rapporte.dsBisProjekt
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    Friend WithEvents BtnDatei As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnOrdner As System.Windows.Forms.Button
    Friend WithEvents TxtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
#End Region
End Class
