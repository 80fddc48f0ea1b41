<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRapporteKostenverteilung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapporteKostenverteilung))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton
        Me.TxtVerzDateiImport = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label5 = New System.Windows.Forms.Label
        Me.BtnSicherungsDatei = New System.Windows.Forms.Button
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label1 = New System.Windows.Forms.Label
        Me.DtpUmbuchung = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.UneRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.BtnDelUmlage = New Infragistics.Win.Misc.UltraButton
        CType(Me.TxtVerzDateiImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpUmbuchung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(216, 12)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 21
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(135, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtVerzDateiImport
        '
        Me.TxtVerzDateiImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzDateiImport.Appearance = Appearance7
        Me.TxtVerzDateiImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVerzDateiImport.Enabled = False
        Me.TxtVerzDateiImport.Location = New System.Drawing.Point(135, 136)
        Me.TxtVerzDateiImport.Name = "TxtVerzDateiImport"
        Me.TxtVerzDateiImport.Size = New System.Drawing.Size(719, 21)
        Me.TxtVerzDateiImport.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 20)
        Me.Label5.TabIndex = 271
        Me.Label5.Text = "Kostenverteilungsdatei"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnSicherungsDatei
        '
        Me.BtnSicherungsDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSicherungsDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSicherungsDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSicherungsDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSicherungsDatei.Image = CType(resources.GetObject("BtnSicherungsDatei.Image"), System.Drawing.Image)
        Me.BtnSicherungsDatei.Location = New System.Drawing.Point(860, 133)
        Me.BtnSicherungsDatei.Name = "BtnSicherungsDatei"
        Me.BtnSicherungsDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnSicherungsDatei.TabIndex = 5
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance1
        Me.DtpBisDat.Location = New System.Drawing.Point(297, 85)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 2
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(244, 85)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 276
        Me.Label11.Text = "bis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 20)
        Me.Label10.TabIndex = 275
        Me.Label10.Text = "Zeitbereich"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance2
        Me.DtpVonDat.Location = New System.Drawing.Point(135, 86)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 1
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 20)
        Me.Label1.TabIndex = 277
        Me.Label1.Text = "Umbuchungsdatum"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpUmbuchung
        '
        Me.DtpUmbuchung.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpUmbuchung.Appearance = Appearance3
        Me.DtpUmbuchung.Location = New System.Drawing.Point(135, 61)
        Me.DtpUmbuchung.Name = "DtpUmbuchung"
        Me.DtpUmbuchung.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpUmbuchung.Size = New System.Drawing.Size(92, 19)
        Me.DtpUmbuchung.TabIndex = 0
        Me.DtpUmbuchung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneRapNr
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Appearance4.ForeColorDisabled = System.Drawing.Color.Black
        Me.UneRapNr.Appearance = Appearance4
        Me.UneRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRapNr.Location = New System.Drawing.Point(135, 111)
        Me.UneRapNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneRapNr.Name = "UneRapNr"
        Me.UneRapNr.NullText = "0"
        Me.UneRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRapNr.Size = New System.Drawing.Size(92, 19)
        Me.UneRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.UneRapNr.TabIndex = 3
        Me.UneRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneRapNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 280
        Me.Label2.Text = "Rapport-Nr."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 162)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 20)
        Me.Label3.TabIndex = 281
        Me.Label3.Text = "Bericht"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.RichTextBox1.Location = New System.Drawing.Point(135, 163)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(719, 398)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'BtnDelUmlage
        '
        Me.BtnDelUmlage.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.BtnDelUmlage.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnDelUmlage.Location = New System.Drawing.Point(297, 12)
        Me.BtnDelUmlage.Name = "BtnDelUmlage"
        Me.BtnDelUmlage.Size = New System.Drawing.Size(122, 23)
        Me.BtnDelUmlage.TabIndex = 22
        Me.BtnDelUmlage.Text = "&Verteilung löschen"
        Me.BtnDelUmlage.UseAppStyling = False
        Me.BtnDelUmlage.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'FrmRapporteKostenverteilung
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(917, 573)
        Me.Controls.Add(Me.BtnDelUmlage)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UneRapNr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DtpUmbuchung)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.BtnSicherungsDatei)
        Me.Controls.Add(Me.TxtVerzDateiImport)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmRapporteKostenverteilung"
        Me.Text = "Rapporte Kostenverteilung"
        CType(Me.TxtVerzDateiImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpUmbuchung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtVerzDateiImport As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnSicherungsDatei As System.Windows.Forms.Button
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DtpUmbuchung As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UneRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnDelUmlage As Infragistics.Win.Misc.UltraButton
End Class
