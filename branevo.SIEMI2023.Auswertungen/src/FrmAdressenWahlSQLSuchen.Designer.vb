<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenWahlSQLSuchen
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressenWahlSQLSuchen))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.LblCode = New System.Windows.Forms.Label()
        Me.DsFunktionen1 = New branevo.SIEMI2023.Auswertungen.dsFunktionen()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel3 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtBezeichnung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.DsFunktionen1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.TxtBezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnAlle
        '
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(400, 6)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 1
        '
        'LblCode
        '
        Me.LblCode.Location = New System.Drawing.Point(10, 6)
        Me.LblCode.Name = "LblCode"
        Me.LblCode.Size = New System.Drawing.Size(72, 23)
        Me.LblCode.TabIndex = 57
        Me.LblCode.Text = "Bezeichnung"
        Me.LblCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsFunktionen1
        '
        Me.DsFunktionen1.DataSetName = "dsFunktionen"
        Me.DsFunktionen1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsFunktionen1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnOK.Location = New System.Drawing.Point(430, 6)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel3
        '
        Me.BtnDel3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDel3.Location = New System.Drawing.Point(511, 6)
        Me.BtnDel3.Name = "BtnDel3"
        Me.BtnDel3.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel3.TabIndex = 3
        Me.BtnDel3.Text = "&Löschen"
        Me.BtnDel3.UseAppStyling = False
        Me.BtnDel3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(592, 6)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 4
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 440)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(700, 22)
        Me.StatusStrip1.TabIndex = 285
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 21)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtBezeichnung
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBezeichnung.Appearance = Appearance1
        Me.TxtBezeichnung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBezeichnung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBezeichnung.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtBezeichnung.Location = New System.Drawing.Point(88, 10)
        Me.TxtBezeichnung.MaxLength = 50
        Me.TxtBezeichnung.Name = "TxtBezeichnung"
        Me.TxtBezeichnung.Size = New System.Drawing.Size(306, 19)
        Me.TxtBezeichnung.TabIndex = 286
        '
        'FrmAdressenWahlSQLSuchen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(700, 462)
        Me.Controls.Add(Me.TxtBezeichnung)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnDel3)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnAlle)
        Me.Controls.Add(Me.LblCode)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "FrmAdressenWahlSQLSuchen"
        Me.Text = "Funktion wählen"
        CType(Me.DsFunktionen1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.TxtBezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents LblCode As System.Windows.Forms.Label
    Friend WithEvents DsFunktionen1 As branevo.SIEMI2023.Auswertungen.dsFunktionen
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TxtBezeichnung As Infragistics.Win.UltraWinEditors.UltraTextEditor

End Class
