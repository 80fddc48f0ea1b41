<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbFirma As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents TxtPasswort As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbFirma = New System.Windows.Forms.ComboBox()
        Me.TxtBenutzer = New System.Windows.Forms.TextBox()
        Me.TxtPasswort = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Firma"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Benutzer"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Passwort"
        '
        'CmbFirma
        '
        Me.CmbFirma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFirma.Location = New System.Drawing.Point(105, 12)
        Me.CmbFirma.Name = "CmbFirma"
        Me.CmbFirma.Size = New System.Drawing.Size(200, 21)
        Me.CmbFirma.TabIndex = 0
        '
        'TxtBenutzer
        '
        Me.TxtBenutzer.Location = New System.Drawing.Point(105, 42)
        Me.TxtBenutzer.MaxLength = 50
        Me.TxtBenutzer.Name = "TxtBenutzer"
        Me.TxtBenutzer.Size = New System.Drawing.Size(200, 20)
        Me.TxtBenutzer.TabIndex = 1
        '
        'TxtPasswort
        '
        Me.TxtPasswort.Location = New System.Drawing.Point(105, 72)
        Me.TxtPasswort.Name = "TxtPasswort"
        Me.TxtPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPasswort.Size = New System.Drawing.Size(200, 20)
        Me.TxtPasswort.TabIndex = 2
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(149, 108)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(230, 108)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 4
        Me.BtnQuit.Text = "&Abbrechen"
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(320, 145)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbFirma)
        Me.Controls.Add(Me.TxtBenutzer)
        Me.Controls.Add(Me.TxtPasswort)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SIEMI 2023 - Anmeldung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
