<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenWahlSQL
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
    Friend WithEvents CmbFeld As System.Windows.Forms.ComboBox
    Friend WithEvents CmbOperator As System.Windows.Forms.ComboBox
    Friend WithEvents TxtWert As System.Windows.Forms.TextBox
    Friend WithEvents RbUnd As System.Windows.Forms.RadioButton
    Friend WithEvents RbOder As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnRemove As System.Windows.Forms.Button
    Friend WithEvents ListBoxAuswahl As System.Windows.Forms.ListBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbFeld = New System.Windows.Forms.ComboBox()
        Me.CmbOperator = New System.Windows.Forms.ComboBox()
        Me.TxtWert = New System.Windows.Forms.TextBox()
        Me.RbUnd = New System.Windows.Forms.RadioButton()
        Me.RbOder = New System.Windows.Forms.RadioButton()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.BtnRemove = New System.Windows.Forms.Button()
        Me.ListBoxAuswahl = New System.Windows.Forms.ListBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Feld"
        '
        'CmbFeld
        '
        Me.CmbFeld.Name = "CmbFeld"
        Me.CmbFeld.Location = New System.Drawing.Point(75, 10)
        Me.CmbFeld.Size = New System.Drawing.Size(150, 21)
        Me.CmbFeld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'CmbOperator
        '
        Me.CmbOperator.Name = "CmbOperator"
        Me.CmbOperator.Location = New System.Drawing.Point(230, 10)
        Me.CmbOperator.Size = New System.Drawing.Size(60, 21)
        Me.CmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'TxtWert
        '
        Me.TxtWert.Name = "TxtWert"
        Me.TxtWert.Location = New System.Drawing.Point(295, 10)
        Me.TxtWert.Size = New System.Drawing.Size(170, 20)
        Me.TxtWert.MaxLength = 100
        '
        'RbUnd
        '
        Me.RbUnd.Name = "RbUnd"
        Me.RbUnd.Location = New System.Drawing.Point(75, 38)
        Me.RbUnd.Size = New System.Drawing.Size(60, 20)
        Me.RbUnd.Text = "und"
        '
        'RbOder
        '
        Me.RbOder.Name = "RbOder"
        Me.RbOder.Location = New System.Drawing.Point(140, 38)
        Me.RbOder.Size = New System.Drawing.Size(60, 20)
        Me.RbOder.Text = "oder"
        '
        'BtnAdd
        '
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Location = New System.Drawing.Point(295, 36)
        Me.BtnAdd.Size = New System.Drawing.Size(85, 23)
        Me.BtnAdd.Text = "&Hinzufügen"
        '
        'BtnRemove
        '
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Location = New System.Drawing.Point(385, 36)
        Me.BtnRemove.Size = New System.Drawing.Size(80, 23)
        Me.BtnRemove.Text = "&Entfernen"
        '
        'ListBoxAuswahl
        '
        Me.ListBoxAuswahl.Name = "ListBoxAuswahl"
        Me.ListBoxAuswahl.Location = New System.Drawing.Point(10, 68)
        Me.ListBoxAuswahl.Size = New System.Drawing.Size(455, 160)
        '
        'BtnOK
        '
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Location = New System.Drawing.Point(300, 236)
        Me.BtnOK.Size = New System.Drawing.Size(80, 23)
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(385, 236)
        Me.BtnQuit.Size = New System.Drawing.Size(80, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FrmAdressenWahlSQL
        '
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(475, 270)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.ListBoxAuswahl)
        Me.Controls.Add(Me.BtnRemove)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.RbOder)
        Me.Controls.Add(Me.RbUnd)
        Me.Controls.Add(Me.TxtWert)
        Me.Controls.Add(Me.CmbOperator)
        Me.Controls.Add(Me.CmbFeld)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmAdressenWahlSQL"
        Me.Text = "Adressen auswählen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
