<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCode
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
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCode))
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtSucheCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblSucheCode = New System.Windows.Forms.Label()
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.UCbUnterAdresse = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UCbAnsprechperson = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.LblSprache = New System.Windows.Forms.Label()
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.TxtCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblCode = New System.Windows.Forms.Label()
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TxtSucheCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.UCbUnterAdresse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UCbAnsprechperson, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(1, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(965, 437)
        Me.TabControl1.TabIndex = 27
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.TabPage1.Controls.Add(Me.TxtSucheCode)
        Me.TabPage1.Controls.Add(Me.LblSucheCode)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(957, 411)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Übersicht"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(802, 16)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 30
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel
        '
        Me.BtnDel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnDel.Location = New System.Drawing.Point(721, 16)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel.TabIndex = 29
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.UseAppStyling = False
        Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnNeu.Location = New System.Drawing.Point(559, 16)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 27
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnOK.Location = New System.Drawing.Point(640, 16)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 28
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtSucheCode
        '
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheCode.Appearance = Appearance24
        Me.TxtSucheCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheCode.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSucheCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtSucheCode.Location = New System.Drawing.Point(47, 18)
        Me.TxtSucheCode.MaxLength = 30
        Me.TxtSucheCode.Name = "TxtSucheCode"
        Me.TxtSucheCode.Size = New System.Drawing.Size(444, 19)
        Me.TxtSucheCode.TabIndex = 25
        '
        'LblSucheCode
        '
        Me.LblSucheCode.BackColor = System.Drawing.Color.Transparent
        Me.LblSucheCode.Location = New System.Drawing.Point(12, 17)
        Me.LblSucheCode.Name = "LblSucheCode"
        Me.LblSucheCode.Size = New System.Drawing.Size(32, 20)
        Me.LblSucheCode.TabIndex = 31
        Me.LblSucheCode.Text = "Code"
        Me.LblSucheCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAlle
        '
        Me.BtnAlle.BackColor = System.Drawing.Color.Transparent
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(515, 15)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 26
        Me.BtnAlle.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.UCbUnterAdresse)
        Me.TabPage2.Controls.Add(Me.UCbAnsprechperson)
        Me.TabPage2.Controls.Add(Me.LblSprache)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.TxtCode)
        Me.TabPage2.Controls.Add(Me.LblName)
        Me.TabPage2.Controls.Add(Me.LblCode)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(957, 411)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detail"
        '
        'UCbUnterAdresse
        '
        Me.UCbUnterAdresse.AutoSize = True
        Me.UCbUnterAdresse.BackColor = System.Drawing.SystemColors.Window
        Me.UCbUnterAdresse.BackColorInternal = System.Drawing.SystemColors.Window
        Me.UCbUnterAdresse.Location = New System.Drawing.Point(123, 92)
        Me.UCbUnterAdresse.Name = "UCbUnterAdresse"
        Me.UCbUnterAdresse.Size = New System.Drawing.Size(14, 13)
        Me.UCbUnterAdresse.TabIndex = 91
        Me.UCbUnterAdresse.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UCbAnsprechperson
        '
        Me.UCbAnsprechperson.AutoSize = True
        Me.UCbAnsprechperson.BackColor = System.Drawing.SystemColors.Window
        Me.UCbAnsprechperson.BackColorInternal = System.Drawing.SystemColors.Window
        Me.UCbAnsprechperson.Checked = True
        Me.UCbAnsprechperson.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UCbAnsprechperson.Location = New System.Drawing.Point(123, 68)
        Me.UCbAnsprechperson.Name = "UCbAnsprechperson"
        Me.UCbAnsprechperson.Size = New System.Drawing.Size(14, 13)
        Me.UCbAnsprechperson.TabIndex = 90
        Me.UCbAnsprechperson.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblSprache
        '
        Me.LblSprache.AutoSize = True
        Me.LblSprache.BackColor = System.Drawing.Color.Transparent
        Me.LblSprache.Location = New System.Drawing.Point(11, 68)
        Me.LblSprache.Name = "LblSprache"
        Me.LblSprache.Size = New System.Drawing.Size(84, 13)
        Me.LblSprache.TabIndex = 89
        Me.LblSprache.Text = "Ansprechperson"
        Me.LblSprache.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnClose1.Location = New System.Drawing.Point(285, 9)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 82
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete1
        '
        Me.BtnDelete1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnDelete1.Location = New System.Drawing.Point(204, 9)
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete1.TabIndex = 81
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.UseAppStyling = False
        Me.BtnDelete1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu1
        '
        Me.BtnNeu1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Eraser
        Me.BtnNeu1.Location = New System.Drawing.Point(123, 9)
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu1.TabIndex = 80
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.UseAppStyling = False
        Me.BtnNeu1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtCode
        '
        Appearance25.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtCode.Appearance = Appearance25
        Me.TxtCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtCode.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtCode.Location = New System.Drawing.Point(123, 43)
        Me.TxtCode.MaxLength = 40
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(336, 19)
        Me.TxtCode.TabIndex = 79
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.BackColor = System.Drawing.Color.Transparent
        Me.LblName.Location = New System.Drawing.Point(11, 92)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(70, 13)
        Me.LblName.TabIndex = 88
        Me.LblName.Text = "Unteradresse"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCode
        '
        Me.LblCode.BackColor = System.Drawing.Color.Transparent
        Me.LblCode.Location = New System.Drawing.Point(11, 42)
        Me.LblCode.Name = "LblCode"
        Me.LblCode.Size = New System.Drawing.Size(80, 20)
        Me.LblCode.TabIndex = 87
        Me.LblCode.Text = "Code"
        Me.LblCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnLast1
        '
        Me.BtnLast1.BackColor = System.Drawing.Color.Transparent
        Me.BtnLast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnLast1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.BtnLast1.Location = New System.Drawing.Point(85, 6)
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnLast1.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast1.TabIndex = 86
        Me.BtnLast1.UseVisualStyleBackColor = False
        '
        'BtnFirst1
        '
        Me.BtnFirst1.BackColor = System.Drawing.Color.Transparent
        Me.BtnFirst1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFirst1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnFirst1.Location = New System.Drawing.Point(8, 8)
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnFirst1.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst1.TabIndex = 83
        Me.BtnFirst1.UseVisualStyleBackColor = False
        '
        'BtnPrev1
        '
        Me.BtnPrev1.BackColor = System.Drawing.Color.Transparent
        Me.BtnPrev1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrev1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnPrev1.Location = New System.Drawing.Point(33, 6)
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnPrev1.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev1.TabIndex = 84
        Me.BtnPrev1.UseVisualStyleBackColor = False
        '
        'BtnNext1
        '
        Me.BtnNext1.BackColor = System.Drawing.Color.Transparent
        Me.BtnNext1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNext1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnNext1.Location = New System.Drawing.Point(59, 6)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext1.TabIndex = 85
        Me.BtnNext1.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 440)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(965, 22)
        Me.StatusStrip1.TabIndex = 28
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'FrmCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 461)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "FrmCode"
        Me.Text = "Code bearbeiten"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TxtSucheCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.UCbUnterAdresse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UCbAnsprechperson, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtSucheCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblSucheCode As System.Windows.Forms.Label
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents UCbUnterAdresse As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UCbAnsprechperson As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents LblSprache As System.Windows.Forms.Label
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents LblCode As System.Windows.Forms.Label
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
End Class
