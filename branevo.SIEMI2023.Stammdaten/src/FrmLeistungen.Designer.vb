<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLeistungen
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
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtSuche As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnNeu As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents DataGridLeistungen As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UneCode As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtGruppe As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtEinheit As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbMWST As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtFibuKonto As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UneFaktor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CbIntern As System.Windows.Forms.CheckBox
    Friend WithEvents CbGesperrt As System.Windows.Forms.CheckBox
    Friend WithEvents BtnNeu1 As System.Windows.Forms.Button
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnDelete1 As System.Windows.Forms.Button
    Friend WithEvents BtnClose1 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BtnNeuText As System.Windows.Forms.Button
    Friend WithEvents BtnChangeText As System.Windows.Forms.Button
    Friend WithEvents BtnDeleteText As System.Windows.Forms.Button
    Friend WithEvents BtnClose3 As System.Windows.Forms.Button
    Friend WithEvents DataGridTextKons As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BtnNeuW As System.Windows.Forms.Button
    Friend WithEvents BtnChangeW As System.Windows.Forms.Button
    Friend WithEvents BtnDeleteW As System.Windows.Forms.Button
    Friend WithEvents BtnClose4 As System.Windows.Forms.Button
    Friend WithEvents DataGridWaehrung As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtSuche = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnNeu = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.DataGridLeistungen = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UneCode = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtBezeichnung = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtGruppe = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtEinheit = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbMWST = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtFibuKonto = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UneFaktor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CbIntern = New System.Windows.Forms.CheckBox()
        Me.CbGesperrt = New System.Windows.Forms.CheckBox()
        Me.BtnNeu1 = New System.Windows.Forms.Button()
        Me.BtnSpeichern = New System.Windows.Forms.Button()
        Me.BtnDelete1 = New System.Windows.Forms.Button()
        Me.BtnClose1 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BtnNeuText = New System.Windows.Forms.Button()
        Me.BtnChangeText = New System.Windows.Forms.Button()
        Me.BtnDeleteText = New System.Windows.Forms.Button()
        Me.BtnClose3 = New System.Windows.Forms.Button()
        Me.DataGridTextKons = New System.Windows.Forms.DataGridView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BtnNeuW = New System.Windows.Forms.Button()
        Me.BtnChangeW = New System.Windows.Forms.Button()
        Me.BtnDeleteW = New System.Windows.Forms.Button()
        Me.BtnClose4 = New System.Windows.Forms.Button()
        Me.DataGridWaehrung = New System.Windows.Forms.DataGridView()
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
        'TabControl1
        '
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TabPage1
        '
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Übersicht"
        '
        'TabPage2
        '
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Detail"
        '
        'TabPage3
        '
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Textkonserven"
        '
        'TabPage4
        '
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Währung"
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
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.Text = "Suche Code/Bez."
        '
        'TxtSuche
        '
        Me.TxtSuche.Name = "TxtSuche"
        Me.TxtSuche.Location = New System.Drawing.Point(105, 8)
        Me.TxtSuche.Size = New System.Drawing.Size(120, 20)
        Me.TxtSuche.MaxLength = 50
        '
        'BtnOK
        '
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Location = New System.Drawing.Point(235, 6)
        Me.BtnOK.Size = New System.Drawing.Size(80, 23)
        Me.BtnOK.Text = "&Bearbeiten"
        '
        'BtnNeu
        '
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Location = New System.Drawing.Point(320, 6)
        Me.BtnNeu.Size = New System.Drawing.Size(70, 23)
        Me.BtnNeu.Text = "&Neu"
        '
        'BtnDel
        '
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Location = New System.Drawing.Point(395, 6)
        Me.BtnDel.Size = New System.Drawing.Size(70, 23)
        Me.BtnDel.Text = "&Löschen"
        '
        'BtnClose
        '
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Location = New System.Drawing.Point(470, 6)
        Me.BtnClose.Size = New System.Drawing.Size(80, 23)
        Me.BtnClose.Text = "S&chliessen"
        '
        'DataGridLeistungen
        '
        Me.DataGridLeistungen.Name = "DataGridLeistungen"
        Me.DataGridLeistungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridLeistungen.AllowUserToAddRows = False
        Me.DataGridLeistungen.AllowUserToDeleteRows = False
        Me.DataGridLeistungen.ReadOnly = True
        Me.DataGridLeistungen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridLeistungen.MultiSelect = False
        Me.DataGridLeistungen.RowHeadersVisible = False
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 14)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Leistungscode"
        '
        'UneCode
        '
        Me.UneCode.Name = "UneCode"
        Me.UneCode.Location = New System.Drawing.Point(115, 12)
        Me.UneCode.Size = New System.Drawing.Size(80, 20)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 40)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Bezeichnung"
        '
        'TxtBezeichnung
        '
        Me.TxtBezeichnung.Name = "TxtBezeichnung"
        Me.TxtBezeichnung.Location = New System.Drawing.Point(115, 38)
        Me.TxtBezeichnung.Size = New System.Drawing.Size(300, 20)
        Me.TxtBezeichnung.MaxLength = 50
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 66)
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "Gruppe"
        '
        'TxtGruppe
        '
        Me.TxtGruppe.Name = "TxtGruppe"
        Me.TxtGruppe.Location = New System.Drawing.Point(115, 64)
        Me.TxtGruppe.Size = New System.Drawing.Size(30, 20)
        Me.TxtGruppe.MaxLength = 1
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(10, 92)
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "Einheit"
        '
        'TxtEinheit
        '
        Me.TxtEinheit.Name = "TxtEinheit"
        Me.TxtEinheit.Location = New System.Drawing.Point(115, 90)
        Me.TxtEinheit.Size = New System.Drawing.Size(80, 20)
        Me.TxtEinheit.MaxLength = 10
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(10, 118)
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.Text = "MWST-Code"
        '
        'CmbMWST
        '
        Me.CmbMWST.Name = "CmbMWST"
        Me.CmbMWST.Location = New System.Drawing.Point(115, 116)
        Me.CmbMWST.Size = New System.Drawing.Size(80, 21)
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(10, 144)
        Me.Label7.Size = New System.Drawing.Size(100, 20)
        Me.Label7.Text = "Fibu-Konto"
        '
        'TxtFibuKonto
        '
        Me.TxtFibuKonto.Name = "TxtFibuKonto"
        Me.TxtFibuKonto.Location = New System.Drawing.Point(115, 142)
        Me.TxtFibuKonto.Size = New System.Drawing.Size(80, 20)
        Me.TxtFibuKonto.MaxLength = 20
        '
        'Label8
        '
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(10, 170)
        Me.Label8.Size = New System.Drawing.Size(100, 20)
        Me.Label8.Text = "Faktor"
        '
        'UneFaktor
        '
        Me.UneFaktor.Name = "UneFaktor"
        Me.UneFaktor.Location = New System.Drawing.Point(115, 168)
        Me.UneFaktor.Size = New System.Drawing.Size(80, 20)
        Me.UneFaktor.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
        '
        'CbIntern
        '
        Me.CbIntern.Name = "CbIntern"
        Me.CbIntern.Location = New System.Drawing.Point(115, 196)
        Me.CbIntern.Size = New System.Drawing.Size(120, 20)
        Me.CbIntern.Text = "Intern"
        '
        'CbGesperrt
        '
        Me.CbGesperrt.Name = "CbGesperrt"
        Me.CbGesperrt.Location = New System.Drawing.Point(240, 196)
        Me.CbGesperrt.Size = New System.Drawing.Size(120, 20)
        Me.CbGesperrt.Text = "Gesperrt"
        '
        'BtnNeu1
        '
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Location = New System.Drawing.Point(10, 232)
        Me.BtnNeu1.Size = New System.Drawing.Size(80, 23)
        Me.BtnNeu1.Text = "&Neu"
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(95, 232)
        Me.BtnSpeichern.Size = New System.Drawing.Size(80, 23)
        Me.BtnSpeichern.Text = "&Speichern"
        '
        'BtnDelete1
        '
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Location = New System.Drawing.Point(180, 232)
        Me.BtnDelete1.Size = New System.Drawing.Size(80, 23)
        Me.BtnDelete1.Text = "&Löschen"
        '
        'BtnClose1
        '
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Location = New System.Drawing.Point(265, 232)
        Me.BtnClose1.Size = New System.Drawing.Size(80, 23)
        Me.BtnClose1.Text = "S&chliessen"
        '
        'Panel3
        '
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Height = 36
        '
        'BtnNeuText
        '
        Me.BtnNeuText.Name = "BtnNeuText"
        Me.BtnNeuText.Location = New System.Drawing.Point(8, 6)
        Me.BtnNeuText.Size = New System.Drawing.Size(80, 23)
        Me.BtnNeuText.Text = "&Neu"
        '
        'BtnChangeText
        '
        Me.BtnChangeText.Name = "BtnChangeText"
        Me.BtnChangeText.Location = New System.Drawing.Point(93, 6)
        Me.BtnChangeText.Size = New System.Drawing.Size(80, 23)
        Me.BtnChangeText.Text = "&Ändern"
        '
        'BtnDeleteText
        '
        Me.BtnDeleteText.Name = "BtnDeleteText"
        Me.BtnDeleteText.Location = New System.Drawing.Point(178, 6)
        Me.BtnDeleteText.Size = New System.Drawing.Size(80, 23)
        Me.BtnDeleteText.Text = "&Löschen"
        '
        'BtnClose3
        '
        Me.BtnClose3.Name = "BtnClose3"
        Me.BtnClose3.Location = New System.Drawing.Point(263, 6)
        Me.BtnClose3.Size = New System.Drawing.Size(80, 23)
        Me.BtnClose3.Text = "S&chliessen"
        '
        'DataGridTextKons
        '
        Me.DataGridTextKons.Name = "DataGridTextKons"
        Me.DataGridTextKons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridTextKons.AllowUserToAddRows = False
        Me.DataGridTextKons.AllowUserToDeleteRows = False
        Me.DataGridTextKons.ReadOnly = True
        Me.DataGridTextKons.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridTextKons.MultiSelect = False
        Me.DataGridTextKons.RowHeadersVisible = False
        '
        'Panel4
        '
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Height = 36
        '
        'BtnNeuW
        '
        Me.BtnNeuW.Name = "BtnNeuW"
        Me.BtnNeuW.Location = New System.Drawing.Point(8, 6)
        Me.BtnNeuW.Size = New System.Drawing.Size(80, 23)
        Me.BtnNeuW.Text = "&Neu"
        '
        'BtnChangeW
        '
        Me.BtnChangeW.Name = "BtnChangeW"
        Me.BtnChangeW.Location = New System.Drawing.Point(93, 6)
        Me.BtnChangeW.Size = New System.Drawing.Size(80, 23)
        Me.BtnChangeW.Text = "&Ändern"
        '
        'BtnDeleteW
        '
        Me.BtnDeleteW.Name = "BtnDeleteW"
        Me.BtnDeleteW.Location = New System.Drawing.Point(178, 6)
        Me.BtnDeleteW.Size = New System.Drawing.Size(80, 23)
        Me.BtnDeleteW.Text = "&Löschen"
        '
        'BtnClose4
        '
        Me.BtnClose4.Name = "BtnClose4"
        Me.BtnClose4.Location = New System.Drawing.Point(263, 6)
        Me.BtnClose4.Size = New System.Drawing.Size(80, 23)
        Me.BtnClose4.Text = "S&chliessen"
        '
        'DataGridWaehrung
        '
        Me.DataGridWaehrung.Name = "DataGridWaehrung"
        Me.DataGridWaehrung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridWaehrung.AllowUserToAddRows = False
        Me.DataGridWaehrung.AllowUserToDeleteRows = False
        Me.DataGridWaehrung.ReadOnly = True
        Me.DataGridWaehrung.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridWaehrung.MultiSelect = False
        Me.DataGridWaehrung.RowHeadersVisible = False
        Me.TabPage4.Controls.Add(Me.DataGridWaehrung)
        Me.Panel4.Controls.Add(Me.BtnClose4)
        Me.Panel4.Controls.Add(Me.BtnDeleteW)
        Me.Panel4.Controls.Add(Me.BtnChangeW)
        Me.Panel4.Controls.Add(Me.BtnNeuW)
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage3.Controls.Add(Me.DataGridTextKons)
        Me.Panel3.Controls.Add(Me.BtnClose3)
        Me.Panel3.Controls.Add(Me.BtnDeleteText)
        Me.Panel3.Controls.Add(Me.BtnChangeText)
        Me.Panel3.Controls.Add(Me.BtnNeuText)
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnSpeichern)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.CbGesperrt)
        Me.TabPage2.Controls.Add(Me.CbIntern)
        Me.TabPage2.Controls.Add(Me.UneFaktor)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.TxtFibuKonto)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.CmbMWST)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.TxtEinheit)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.TxtGruppe)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.TxtBezeichnung)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.UneCode)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.DataGridLeistungen)
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Controls.Add(Me.BtnDel)
        Me.Panel1.Controls.Add(Me.BtnNeu)
        Me.Panel1.Controls.Add(Me.BtnOK)
        Me.Panel1.Controls.Add(Me.TxtSuche)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        '
        'FrmLeistungen
        '
        Me.ClientSize = New System.Drawing.Size(640, 460)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmLeistungen"
        Me.Text = "Leistungen bearbeiten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
