<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressgruppen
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

    Friend WithEvents LbAll As System.Windows.Forms.ListBox
    Friend WithEvents LbSelected As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnSelOne As System.Windows.Forms.Button
    Friend WithEvents BtnDelOne As System.Windows.Forms.Button
    Friend WithEvents BtnDelAll As System.Windows.Forms.Button
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSelAll As System.Windows.Forms.Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressgruppen))
        Me.LbAll = New System.Windows.Forms.ListBox()
        Me.LbSelected = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnSelOne = New System.Windows.Forms.Button()
        Me.BtnDelOne = New System.Windows.Forms.Button()
        Me.BtnDelAll = New System.Windows.Forms.Button()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSelAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LbAll
        '
        Me.LbAll.AllowDrop = True
        Me.LbAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LbAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.LbAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAll.Location = New System.Drawing.Point(8, 64)
        Me.LbAll.Name = "LbAll"
        Me.LbAll.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LbAll.Size = New System.Drawing.Size(296, 275)
        Me.LbAll.TabIndex = 0
        '
        'LbSelected
        '
        Me.LbSelected.AllowDrop = True
        Me.LbSelected.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbSelected.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.LbSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbSelected.Location = New System.Drawing.Point(380, 64)
        Me.LbSelected.Name = "LbSelected"
        Me.LbSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LbSelected.Size = New System.Drawing.Size(292, 275)
        Me.LbSelected.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 20)
        Me.Label1.TabIndex = 139
        Me.Label1.Text = "Quellliste"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(384, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(296, 20)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "Zielliste"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnSelOne
        '
        Me.BtnSelOne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelOne.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSelOne.Image = Global.branevo.SIEMI2023.Common.My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.BtnSelOne.Location = New System.Drawing.Point(331, 133)
        Me.BtnSelOne.Name = "BtnSelOne"
        Me.BtnSelOne.Size = New System.Drawing.Size(25, 25)
        Me.BtnSelOne.TabIndex = 1
        '
        'BtnDelOne
        '
        Me.BtnDelOne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelOne.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDelOne.Image = Global.branevo.SIEMI2023.Common.My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnDelOne.Location = New System.Drawing.Point(331, 193)
        Me.BtnDelOne.Name = "BtnDelOne"
        Me.BtnDelOne.Size = New System.Drawing.Size(25, 25)
        Me.BtnDelOne.TabIndex = 3
        '
        'BtnDelAll
        '
        Me.BtnDelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelAll.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDelAll.Image = Global.branevo.SIEMI2023.Common.My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnDelAll.Location = New System.Drawing.Point(331, 223)
        Me.BtnDelAll.Name = "BtnDelAll"
        Me.BtnDelAll.Size = New System.Drawing.Size(25, 25)
        Me.BtnDelAll.TabIndex = 4
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(8, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 6
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(89, 12)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 7
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSelAll
        '
        Me.BtnSelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelAll.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSelAll.Image = Global.branevo.SIEMI2023.Common.My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnSelAll.Location = New System.Drawing.Point(331, 163)
        Me.BtnSelAll.Name = "BtnSelAll"
        Me.BtnSelAll.Size = New System.Drawing.Size(25, 25)
        Me.BtnSelAll.TabIndex = 2
        '
        'FrmAdressgruppen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(684, 361)
        Me.Controls.Add(Me.BtnSelAll)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSelOne)
        Me.Controls.Add(Me.BtnDelOne)
        Me.Controls.Add(Me.BtnDelAll)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbSelected)
        Me.Controls.Add(Me.LbAll)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 400)
        Me.Name = "FrmAdressgruppen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adressgruppen wählen"
        Me.ResumeLayout(False)

    End Sub

End Class
