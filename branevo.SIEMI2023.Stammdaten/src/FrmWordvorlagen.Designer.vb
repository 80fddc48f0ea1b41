<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWordvorlagen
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
    Friend WithEvents LbVorlagen As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtDateiName As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbVorlagen = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtDateiName = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Vorlagen"
        '
        'LbVorlagen
        '
        Me.LbVorlagen.Name = "LbVorlagen"
        Me.LbVorlagen.Location = New System.Drawing.Point(10, 30)
        Me.LbVorlagen.Size = New System.Drawing.Size(360, 200)
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 240)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Neuer Dateiname"
        '
        'TxtDateiName
        '
        Me.TxtDateiName.Name = "TxtDateiName"
        Me.TxtDateiName.Location = New System.Drawing.Point(115, 238)
        Me.TxtDateiName.Size = New System.Drawing.Size(255, 20)
        Me.TxtDateiName.MaxLength = 100
        '
        'BtnOK
        '
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Location = New System.Drawing.Point(210, 270)
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(295, 270)
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FrmWordvorlagen
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(385, 305)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TxtDateiName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LbVorlagen)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmWordvorlagen"
        Me.Text = "Vorlage wählen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
