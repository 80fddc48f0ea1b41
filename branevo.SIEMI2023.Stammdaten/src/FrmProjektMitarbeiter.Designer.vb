<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProjektMitarbeiter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProjektMitarbeiter))
        Me.BtnSelAll = New System.Windows.Forms.Button()
        Me.BtnDelOne = New System.Windows.Forms.Button()
        Me.BtnDelAll = New System.Windows.Forms.Button()
        Me.btnSelOne = New System.Windows.Forms.Button()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbSelected = New System.Windows.Forms.ListBox()
        Me.LbAll = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'BtnSelAll
        '
        Me.BtnSelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelAll.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSelAll.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnSelAll.Location = New System.Drawing.Point(332, 160)
        Me.BtnSelAll.Name = "BtnSelAll"
        Me.BtnSelAll.Size = New System.Drawing.Size(25, 25)
        Me.BtnSelAll.TabIndex = 170
        '
        'BtnDelOne
        '
        Me.BtnDelOne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelOne.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDelOne.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnDelOne.Location = New System.Drawing.Point(332, 190)
        Me.BtnDelOne.Name = "BtnDelOne"
        Me.BtnDelOne.Size = New System.Drawing.Size(25, 25)
        Me.BtnDelOne.TabIndex = 171
        '
        'BtnDelAll
        '
        Me.BtnDelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelAll.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDelAll.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnDelAll.Location = New System.Drawing.Point(332, 220)
        Me.BtnDelAll.Name = "BtnDelAll"
        Me.BtnDelAll.Size = New System.Drawing.Size(25, 25)
        Me.BtnDelAll.TabIndex = 172
        '
        'btnSelOne
        '
        Me.btnSelOne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelOne.ForeColor = System.Drawing.SystemColors.Control
        Me.btnSelOne.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.btnSelOne.Location = New System.Drawing.Point(332, 130)
        Me.btnSelOne.Name = "btnSelOne"
        Me.btnSelOne.Size = New System.Drawing.Size(25, 25)
        Me.btnSelOne.TabIndex = 169
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(12, 13)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 174
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(93, 13)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 175
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(381, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(290, 20)
        Me.Label2.TabIndex = 177
        Me.Label2.Text = "Zielliste"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 20)
        Me.Label1.TabIndex = 176
        Me.Label1.Text = "Quellliste"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbSelected
        '
        Me.LbSelected.AllowDrop = True
        Me.LbSelected.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbSelected.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.LbSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbSelected.Location = New System.Drawing.Point(384, 65)
        Me.LbSelected.Name = "LbSelected"
        Me.LbSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LbSelected.Size = New System.Drawing.Size(290, 275)
        Me.LbSelected.Sorted = True
        Me.LbSelected.TabIndex = 173
        '
        'LbAll
        '
        Me.LbAll.AllowDrop = True
        Me.LbAll.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.LbAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAll.Location = New System.Drawing.Point(12, 65)
        Me.LbAll.Name = "LbAll"
        Me.LbAll.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LbAll.Size = New System.Drawing.Size(290, 275)
        Me.LbAll.Sorted = True
        Me.LbAll.TabIndex = 168
        '
        'FrmProjektMitarbeiter
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(687, 352)
        Me.Controls.Add(Me.BtnSelAll)
        Me.Controls.Add(Me.BtnDelOne)
        Me.Controls.Add(Me.BtnDelAll)
        Me.Controls.Add(Me.btnSelOne)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbSelected)
        Me.Controls.Add(Me.LbAll)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProjektMitarbeiter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mitarbeiter für Projekt"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnSelAll As Button
    Friend WithEvents BtnDelOne As Button
    Friend WithEvents BtnDelAll As Button
    Friend WithEvents btnSelOne As Button
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LbSelected As ListBox
    Friend WithEvents LbAll As ListBox
End Class
