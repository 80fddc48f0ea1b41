<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOrte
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
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtSuche As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtKanton As System.Windows.Forms.TextBox
    Friend WithEvents BtnNeu As System.Windows.Forms.Button
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents DataGridOrte As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtSuche = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtPLZ = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtOrt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtKanton = New System.Windows.Forms.TextBox()
        Me.BtnNeu = New System.Windows.Forms.Button()
        Me.BtnSpeichern = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.DataGridOrte = New System.Windows.Forms.DataGridView()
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
        'Panel2
        '
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Height = 36
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 10)
        Me.Label4.Size = New System.Drawing.Size(90, 20)
        Me.Label4.Text = "Suche PLZ/Ort"
        '
        'TxtSuche
        '
        Me.TxtSuche.Name = "TxtSuche"
        Me.TxtSuche.Location = New System.Drawing.Point(105, 8)
        Me.TxtSuche.Size = New System.Drawing.Size(150, 20)
        Me.TxtSuche.MaxLength = 40
        '
        'Panel1
        '
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Height = 100
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "PLZ"
        '
        'TxtPLZ
        '
        Me.TxtPLZ.Name = "TxtPLZ"
        Me.TxtPLZ.Location = New System.Drawing.Point(75, 10)
        Me.TxtPLZ.Size = New System.Drawing.Size(80, 20)
        Me.TxtPLZ.MaxLength = 10
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(170, 12)
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.Text = "Ort"
        '
        'TxtOrt
        '
        Me.TxtOrt.Name = "TxtOrt"
        Me.TxtOrt.Location = New System.Drawing.Point(215, 10)
        Me.TxtOrt.Size = New System.Drawing.Size(200, 20)
        Me.TxtOrt.MaxLength = 40
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 40)
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Kanton"
        '
        'TxtKanton
        '
        Me.TxtKanton.Name = "TxtKanton"
        Me.TxtKanton.Location = New System.Drawing.Point(75, 38)
        Me.TxtKanton.Size = New System.Drawing.Size(40, 20)
        Me.TxtKanton.MaxLength = 2
        '
        'BtnNeu
        '
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Location = New System.Drawing.Point(10, 68)
        Me.BtnNeu.Size = New System.Drawing.Size(85, 23)
        Me.BtnNeu.Text = "&Neu"
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(100, 68)
        Me.BtnSpeichern.Size = New System.Drawing.Size(85, 23)
        Me.BtnSpeichern.Text = "&Speichern"
        '
        'BtnDelete
        '
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Location = New System.Drawing.Point(190, 68)
        Me.BtnDelete.Size = New System.Drawing.Size(85, 23)
        Me.BtnDelete.Text = "&Löschen"
        '
        'BtnClose
        '
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Location = New System.Drawing.Point(280, 68)
        Me.BtnClose.Size = New System.Drawing.Size(85, 23)
        Me.BtnClose.Text = "S&chliessen"
        '
        'DataGridOrte
        '
        Me.DataGridOrte.Name = "DataGridOrte"
        Me.DataGridOrte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridOrte.AllowUserToAddRows = False
        Me.DataGridOrte.AllowUserToDeleteRows = False
        Me.DataGridOrte.ReadOnly = True
        Me.DataGridOrte.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridOrte.MultiSelect = False
        Me.DataGridOrte.RowHeadersVisible = False
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Controls.Add(Me.BtnDelete)
        Me.Panel1.Controls.Add(Me.BtnSpeichern)
        Me.Panel1.Controls.Add(Me.BtnNeu)
        Me.Panel1.Controls.Add(Me.TxtKanton)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TxtOrt)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtPLZ)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TxtSuche)
        Me.Panel2.Controls.Add(Me.Label4)
        '
        'FrmOrte
        '
        Me.ClientSize = New System.Drawing.Size(440, 450)
        Me.Controls.Add(Me.DataGridOrte)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmOrte"
        Me.Text = "Orte bearbeiten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
