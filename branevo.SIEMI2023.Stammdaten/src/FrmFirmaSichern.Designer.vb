<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFirmaSichern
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
    Friend WithEvents LblFirma As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtPfad As System.Windows.Forms.TextBox
    Friend WithEvents BtnPfad As System.Windows.Forms.Button
    Friend WithEvents BtnSichern As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblFirma = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPfad = New System.Windows.Forms.TextBox()
        Me.BtnPfad = New System.Windows.Forms.Button()
        Me.BtnSichern = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Firma"
        '
        'LblFirma
        '
        Me.LblFirma.Name = "LblFirma"
        Me.LblFirma.Location = New System.Drawing.Point(75, 12)
        Me.LblFirma.Size = New System.Drawing.Size(330, 20)
        Me.LblFirma.Text = ""
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 42)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Ordner"
        '
        'TxtPfad
        '
        Me.TxtPfad.Name = "TxtPfad"
        Me.TxtPfad.Location = New System.Drawing.Point(75, 40)
        Me.TxtPfad.Size = New System.Drawing.Size(290, 20)
        '
        'BtnPfad
        '
        Me.BtnPfad.Name = "BtnPfad"
        Me.BtnPfad.Location = New System.Drawing.Point(370, 39)
        Me.BtnPfad.Size = New System.Drawing.Size(35, 23)
        Me.BtnPfad.Text = "..."
        '
        'BtnSichern
        '
        Me.BtnSichern.Name = "BtnSichern"
        Me.BtnSichern.Location = New System.Drawing.Point(240, 75)
        Me.BtnSichern.Size = New System.Drawing.Size(80, 23)
        Me.BtnSichern.Text = "&Sichern"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(325, 75)
        Me.BtnQuit.Size = New System.Drawing.Size(80, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        '
        'FrmFirmaSichern
        '
        Me.AcceptButton = Me.BtnSichern
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(420, 110)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSichern)
        Me.Controls.Add(Me.BtnPfad)
        Me.Controls.Add(Me.TxtPfad)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblFirma)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmFirmaSichern"
        Me.Text = "Firma sichern"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
