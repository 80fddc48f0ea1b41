<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMitarbeiterAnsaetzeBearbeiten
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
    Friend WithEvents UneAnsatzNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtBeschreibung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UneAnsatz As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents BtnSpeichern As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UneAnsatzNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtBeschreibung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UneAnsatz = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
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
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Ansatz-Nr."
        '
        'UneAnsatzNr
        '
        Me.UneAnsatzNr.Name = "UneAnsatzNr"
        Me.UneAnsatzNr.Location = New System.Drawing.Point(105, 44)
        Me.UneAnsatzNr.Size = New System.Drawing.Size(80, 20)
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 72)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Beschreibung"
        '
        'TxtBeschreibung
        '
        Me.TxtBeschreibung.Name = "TxtBeschreibung"
        Me.TxtBeschreibung.Location = New System.Drawing.Point(105, 70)
        Me.TxtBeschreibung.Size = New System.Drawing.Size(250, 20)
        Me.TxtBeschreibung.MaxLength = 200
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 98)
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Ansatz"
        '
        'UneAnsatz
        '
        Me.UneAnsatz.Name = "UneAnsatz"
        Me.UneAnsatz.Location = New System.Drawing.Point(105, 96)
        Me.UneAnsatz.Size = New System.Drawing.Size(80, 20)
        Me.UneAnsatz.NumericType = Infragistics.Win.UltraWinEditors.NumericType.Double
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
        'FrmMitarbeiterAnsaetzeBearbeiten
        '
        Me.AcceptButton = Me.BtnSpeichern
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(370, 160)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSpeichern)
        Me.Controls.Add(Me.UneAnsatz)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtBeschreibung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.UneAnsatzNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "FrmMitarbeiterAnsaetzeBearbeiten"
        Me.Text = "Stundenansatz bearbeiten"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
