<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenAnsprechpersonen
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
    Friend WithEvents TxtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtBriefanrede As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtTelDirekt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtTelNatel As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtEMail As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtBemerkungen As System.Windows.Forms.TextBox
    Friend WithEvents BtnNeu As System.Windows.Forms.Button
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents DataGridAnsprech As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtBriefanrede = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtTelDirekt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtTelNatel = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtEMail = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtBemerkungen = New System.Windows.Forms.TextBox()
        Me.BtnNeu = New System.Windows.Forms.Button()
        Me.BtnSpeichern = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.DataGridAnsprech = New System.Windows.Forms.DataGridView()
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
        Me.Panel1.Height = 160
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Code"
        '
        'TxtCode
        '
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Location = New System.Drawing.Point(95, 8)
        Me.TxtCode.Size = New System.Drawing.Size(120, 20)
        Me.TxtCode.MaxLength = 40
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(230, 10)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Name"
        '
        'TxtName
        '
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Location = New System.Drawing.Point(295, 8)
        Me.TxtName.Size = New System.Drawing.Size(250, 20)
        Me.TxtName.MaxLength = 81
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 36)
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "Briefanrede"
        '
        'TxtBriefanrede
        '
        Me.TxtBriefanrede.Name = "TxtBriefanrede"
        Me.TxtBriefanrede.Location = New System.Drawing.Point(95, 34)
        Me.TxtBriefanrede.Size = New System.Drawing.Size(450, 20)
        Me.TxtBriefanrede.MaxLength = 80
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 62)
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "Tel. direkt"
        '
        'TxtTelDirekt
        '
        Me.TxtTelDirekt.Name = "TxtTelDirekt"
        Me.TxtTelDirekt.Location = New System.Drawing.Point(95, 60)
        Me.TxtTelDirekt.Size = New System.Drawing.Size(120, 20)
        Me.TxtTelDirekt.MaxLength = 30
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(230, 62)
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.Text = "Natel"
        '
        'TxtTelNatel
        '
        Me.TxtTelNatel.Name = "TxtTelNatel"
        Me.TxtTelNatel.Location = New System.Drawing.Point(295, 60)
        Me.TxtTelNatel.Size = New System.Drawing.Size(120, 20)
        Me.TxtTelNatel.MaxLength = 30
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(10, 88)
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.Text = "E-Mail"
        '
        'TxtEMail
        '
        Me.TxtEMail.Name = "TxtEMail"
        Me.TxtEMail.Location = New System.Drawing.Point(95, 86)
        Me.TxtEMail.Size = New System.Drawing.Size(250, 20)
        Me.TxtEMail.MaxLength = 100
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(10, 114)
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.Text = "Bemerkungen"
        '
        'TxtBemerkungen
        '
        Me.TxtBemerkungen.Name = "TxtBemerkungen"
        Me.TxtBemerkungen.Location = New System.Drawing.Point(95, 112)
        Me.TxtBemerkungen.Size = New System.Drawing.Size(450, 20)
        Me.TxtBemerkungen.MaxLength = 300
        '
        'BtnNeu
        '
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Location = New System.Drawing.Point(560, 8)
        Me.BtnNeu.Size = New System.Drawing.Size(85, 23)
        Me.BtnNeu.Text = "&Neu"
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(560, 36)
        Me.BtnSpeichern.Size = New System.Drawing.Size(85, 23)
        Me.BtnSpeichern.Text = "&Speichern"
        '
        'BtnDelete
        '
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Location = New System.Drawing.Point(560, 64)
        Me.BtnDelete.Size = New System.Drawing.Size(85, 23)
        Me.BtnDelete.Text = "&Löschen"
        '
        'BtnClose
        '
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Location = New System.Drawing.Point(560, 112)
        Me.BtnClose.Size = New System.Drawing.Size(85, 23)
        Me.BtnClose.Text = "S&chliessen"
        '
        'DataGridAnsprech
        '
        Me.DataGridAnsprech.Name = "DataGridAnsprech"
        Me.DataGridAnsprech.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridAnsprech.AllowUserToAddRows = False
        Me.DataGridAnsprech.AllowUserToDeleteRows = False
        Me.DataGridAnsprech.ReadOnly = True
        Me.DataGridAnsprech.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridAnsprech.MultiSelect = False
        Me.DataGridAnsprech.RowHeadersVisible = False
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Controls.Add(Me.BtnDelete)
        Me.Panel1.Controls.Add(Me.BtnSpeichern)
        Me.Panel1.Controls.Add(Me.BtnNeu)
        Me.Panel1.Controls.Add(Me.TxtBemerkungen)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.TxtEMail)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.TxtTelNatel)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.TxtTelDirekt)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TxtBriefanrede)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TxtName)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtCode)
        Me.Panel1.Controls.Add(Me.Label1)
        '
        'FrmAdressenAnsprechpersonen
        '
        Me.ClientSize = New System.Drawing.Size(660, 450)
        Me.Controls.Add(Me.DataGridAnsprech)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmAdressenAnsprechpersonen"
        Me.Text = "Ansprechpersonen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
