<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenWahl
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtSuche As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button
    Friend WithEvents DataGridAdressen As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtSuche = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.DataGridAdressen = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'Panel1
        '
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 36
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.Text = "Suche"
        '
        'TxtSuche
        '
        Me.TxtSuche.Name = "TxtSuche"
        Me.TxtSuche.Location = New System.Drawing.Point(65, 8)
        Me.TxtSuche.Size = New System.Drawing.Size(150, 20)
        Me.TxtSuche.MaxLength = 50
        '
        'BtnOK
        '
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Location = New System.Drawing.Point(230, 6)
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(310, 6)
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DataGridAdressen
        '
        Me.DataGridAdressen.Name = "DataGridAdressen"
        Me.DataGridAdressen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridAdressen.AllowUserToAddRows = False
        Me.DataGridAdressen.AllowUserToDeleteRows = False
        Me.DataGridAdressen.ReadOnly = True
        Me.DataGridAdressen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridAdressen.MultiSelect = False
        Me.DataGridAdressen.RowHeadersVisible = False
        Me.Panel1.Controls.Add(Me.BtnQuit)
        Me.Panel1.Controls.Add(Me.BtnOK)
        Me.Panel1.Controls.Add(Me.TxtSuche)
        Me.Panel1.Controls.Add(Me.Label1)
        '
        'FrmAdressenWahl
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.DataGridAdressen)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmAdressenWahl"
        Me.Text = "Adresse wählen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
