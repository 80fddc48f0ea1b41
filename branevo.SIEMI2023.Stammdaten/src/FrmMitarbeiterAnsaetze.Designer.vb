Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMitarbeiterAnsaetze
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMitarbeiterAnsaetze))
        Me.TxtBeschreibung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChange = New Infragistics.Win.Misc.UltraButton()
        Me.LblBeschreibung = New System.Windows.Forms.Label()
        Me.LblNr = New System.Windows.Forms.Label()
        Me.UneAnsatzNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnAlle6 = New System.Windows.Forms.Button()
        CType(Me.TxtBeschreibung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnsatzNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtBeschreibung
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBeschreibung.Appearance = Appearance5
        Me.TxtBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBeschreibung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBeschreibung.Location = New System.Drawing.Point(181, 10)
        Me.TxtBeschreibung.MaxLength = 200
        Me.TxtBeschreibung.Name = "TxtBeschreibung"
        Me.TxtBeschreibung.Size = New System.Drawing.Size(279, 19)
        Me.TxtBeschreibung.TabIndex = 1
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(739, 8)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 13
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete
        '
        Me.BtnDelete.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton
        Me.BtnDelete.Location = New System.Drawing.Point(658, 8)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete.TabIndex = 12
        Me.BtnDelete.Text = "&Löschen"
        Me.BtnDelete.UseAppStyling = False
        Me.BtnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton
        Me.BtnNeu.Location = New System.Drawing.Point(496, 8)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 10
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnChange
        '
        Me.BtnChange.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton
        Me.BtnChange.Location = New System.Drawing.Point(577, 8)
        Me.BtnChange.Name = "BtnChange"
        Me.BtnChange.Size = New System.Drawing.Size(75, 23)
        Me.BtnChange.TabIndex = 11
        Me.BtnChange.Text = "&Ändern"
        Me.BtnChange.UseAppStyling = False
        Me.BtnChange.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblBeschreibung
        '
        Me.LblBeschreibung.Location = New System.Drawing.Point(108, 9)
        Me.LblBeschreibung.Name = "LblBeschreibung"
        Me.LblBeschreibung.Size = New System.Drawing.Size(80, 20)
        Me.LblBeschreibung.TabIndex = 157
        Me.LblBeschreibung.Text = "Beschreibung"
        Me.LblBeschreibung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblNr
        '
        Me.LblNr.Location = New System.Drawing.Point(12, 9)
        Me.LblNr.Name = "LblNr"
        Me.LblNr.Size = New System.Drawing.Size(40, 20)
        Me.LblNr.TabIndex = 156
        Me.LblNr.Text = "Nr."
        Me.LblNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneAnsatzNr
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnsatzNr.Appearance = Appearance6
        Me.UneAnsatzNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnsatzNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnsatzNr.Location = New System.Drawing.Point(38, 10)
        Me.UneAnsatzNr.MaskInput = "{LOC}-nnnn"
        Me.UneAnsatzNr.MaxValue = 9999
        Me.UneAnsatzNr.MinValue = 0
        Me.UneAnsatzNr.Name = "UneAnsatzNr"
        Me.UneAnsatzNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnsatzNr.Size = New System.Drawing.Size(64, 19)
        Me.UneAnsatzNr.TabIndex = 0
        Me.UneAnsatzNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 429)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(834, 22)
        Me.StatusStrip1.TabIndex = 285
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 21)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnAlle6
        '
        Me.BtnAlle6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle6.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle6.Image = CType(resources.GetObject("BtnAlle6.Image"), System.Drawing.Image)
        Me.BtnAlle6.Location = New System.Drawing.Point(466, 6)
        Me.BtnAlle6.Name = "BtnAlle6"
        Me.BtnAlle6.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle6.TabIndex = 2
        '
        'FrmMitarbeiterAnsaetze
        '
        Me.AcceptButton = Me.BtnNeu
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(834, 451)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.UneAnsatzNr)
        Me.Controls.Add(Me.TxtBeschreibung)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnDelete)
        Me.Controls.Add(Me.BtnNeu)
        Me.Controls.Add(Me.BtnChange)
        Me.Controls.Add(Me.LblBeschreibung)
        Me.Controls.Add(Me.LblNr)
        Me.Controls.Add(Me.BtnAlle6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 490)
        Me.Name = "FrmMitarbeiterAnsaetze"
        Me.Text = "Mitarbeiter Ansätze"
        CType(Me.TxtBeschreibung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnsatzNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtBeschreibung As UltraTextEditor
    Friend WithEvents BtnClose As UltraButton
    Friend WithEvents BtnDelete As UltraButton
    Friend WithEvents BtnNeu As UltraButton
    Friend WithEvents BtnChange As UltraButton
    Friend WithEvents LblBeschreibung As Label
    Friend WithEvents LblNr As Label
    Friend WithEvents BtnAlle6 As Button
    Friend WithEvents UneAnsatzNr As UltraNumericEditor
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
End Class
