<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMitarbeiterSollIst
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtGJahr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbSollZeit As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UneAnstellung As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UneFerien As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UneFerienVJ As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UneGleitzeitVJ As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtGJahr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbSollZeit = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UneAnstellung = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UneFerien = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UneFerienVJ = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.UneGleitzeitVJ = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.BtnSpeichern = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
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
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 46)
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Text = "Jahr"
        '
        'TxtGJahr
        '
        Me.TxtGJahr.Name = "TxtGJahr"
        Me.TxtGJahr.Location = New System.Drawing.Point(135, 44)
        Me.TxtGJahr.Size = New System.Drawing.Size(80, 20)
        Me.TxtGJahr.MaxLength = 10
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 72)
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Text = "Sollzeit"
        '
        'CmbSollZeit
        '
        Me.CmbSollZeit.Name = "CmbSollZeit"
        Me.CmbSollZeit.Location = New System.Drawing.Point(135, 70)
        Me.CmbSollZeit.Size = New System.Drawing.Size(100, 21)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 98)
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Anstellung %"
        '
        'UneAnstellung
        '
        Me.UneAnstellung.Name = "UneAnstellung"
        Me.UneAnstellung.Location = New System.Drawing.Point(135, 96)
        Me.UneAnstellung.Size = New System.Drawing.Size(80, 20)
        Me.UneAnstellung.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 124)
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "Ferien (Tage)"
        '
        'UneFerien
        '
        Me.UneFerien.Name = "UneFerien"
        Me.UneFerien.Location = New System.Drawing.Point(135, 122)
        Me.UneFerien.Size = New System.Drawing.Size(80, 20)
        Me.UneFerien.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(10, 150)
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Ferien Vorjahr"
        '
        'UneFerienVJ
        '
        Me.UneFerienVJ.Name = "UneFerienVJ"
        Me.UneFerienVJ.Location = New System.Drawing.Point(135, 148)
        Me.UneFerienVJ.Size = New System.Drawing.Size(80, 20)
        Me.UneFerienVJ.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(10, 176)
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Text = "Gleitzeit Vorjahr"
        '
        'UneGleitzeitVJ
        '
        Me.UneGleitzeitVJ.Name = "UneGleitzeitVJ"
        Me.UneGleitzeitVJ.Location = New System.Drawing.Point(135, 174)
        Me.UneGleitzeitVJ.Size = New System.Drawing.Size(80, 20)
        Me.UneGleitzeitVJ.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
        '
        'BtnSpeichern
        '
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(185, 10)
        Me.BtnSpeichern.Size = New System.Drawing.Size(80, 23)
        Me.BtnSpeichern.Text = "&Speichern"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(270, 10)
        Me.BtnQuit.Size = New System.Drawing.Size(80, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FrmMitarbeiterSollIst
        '
        Me.AcceptButton = Me.BtnSpeichern
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(370, 230)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSpeichern)
        Me.Controls.Add(Me.UneGleitzeitVJ)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.UneFerienVJ)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.UneFerien)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.UneAnstellung)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbSollZeit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtGJahr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmMitarbeiterSollIst"
        Me.Text = "Soll-/Ist-Jahr bearbeiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
