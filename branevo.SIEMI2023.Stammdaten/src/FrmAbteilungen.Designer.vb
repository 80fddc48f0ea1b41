<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbteilungen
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
    Friend WithEvents TxtAbteilung As System.Windows.Forms.TextBox
    Friend WithEvents BtnNeu As System.Windows.Forms.Button
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents DataGridAbteilungen As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtAbteilung = New System.Windows.Forms.TextBox()
        Me.BtnNeu = New System.Windows.Forms.Button()
        Me.BtnSpeichern = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.DataGridAbteilungen = New System.Windows.Forms.DataGridView()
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
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Height = 70
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Abteilung"
        '
        'TxtAbteilung
        '
        Me.TxtAbteilung.Name = "TxtAbteilung"
        Me.TxtAbteilung.Location = New System.Drawing.Point(95, 10)
        Me.TxtAbteilung.Size = New System.Drawing.Size(250, 20)
        Me.TxtAbteilung.MaxLength = 50
        '
        'BtnNeu
        '
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Location = New System.Drawing.Point(10, 40)
        Me.BtnNeu.Size = New System.Drawing.Size(85, 23)
        Me.BtnNeu.Text = "&Neu"
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(100, 40)
        Me.BtnSpeichern.Size = New System.Drawing.Size(85, 23)
        Me.BtnSpeichern.Text = "&Speichern"
        '
        'BtnDelete
        '
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Location = New System.Drawing.Point(190, 40)
        Me.BtnDelete.Size = New System.Drawing.Size(85, 23)
        Me.BtnDelete.Text = "&Löschen"
        '
        'BtnClose
        '
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Location = New System.Drawing.Point(280, 40)
        Me.BtnClose.Size = New System.Drawing.Size(85, 23)
        Me.BtnClose.Text = "S&chliessen"
        '
        'DataGridAbteilungen
        '
        Me.DataGridAbteilungen.Name = "DataGridAbteilungen"
        Me.DataGridAbteilungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridAbteilungen.AllowUserToAddRows = False
        Me.DataGridAbteilungen.AllowUserToDeleteRows = False
        Me.DataGridAbteilungen.ReadOnly = True
        Me.DataGridAbteilungen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridAbteilungen.MultiSelect = False
        Me.DataGridAbteilungen.RowHeadersVisible = False
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Controls.Add(Me.BtnDelete)
        Me.Panel1.Controls.Add(Me.BtnSpeichern)
        Me.Panel1.Controls.Add(Me.BtnNeu)
        Me.Panel1.Controls.Add(Me.TxtAbteilung)
        Me.Panel1.Controls.Add(Me.Label1)
        '
        'FrmAbteilungen
        '
        Me.ClientSize = New System.Drawing.Size(420, 400)
        Me.Controls.Add(Me.DataGridAbteilungen)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmAbteilungen"
        Me.Text = "Abteilungen bearbeiten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
