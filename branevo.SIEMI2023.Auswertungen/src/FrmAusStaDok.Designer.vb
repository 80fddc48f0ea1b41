<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAusStaDok
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblVonAdr = New System.Windows.Forms.Label()
        Me.LblBisAdr = New System.Windows.Forms.Label()
        Me.CmbVonAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.LblExportFormat = New System.Windows.Forms.Label()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'LblVonAdr
        '
        Me.LblVonAdr.Location = New System.Drawing.Point(12, 15)
        Me.LblVonAdr.Name = "LblVonAdr"
        Me.LblVonAdr.Size = New System.Drawing.Size(100, 19)
        Me.LblVonAdr.Text = "von Adresse"
        '
        'CmbVonAdr
        '
        Me.CmbVonAdr.Location = New System.Drawing.Point(120, 12)
        Me.CmbVonAdr.Name = "CmbVonAdr"
        Me.CmbVonAdr.Size = New System.Drawing.Size(200, 21)
        Me.CmbVonAdr.TabIndex = 1
        '
        'LblBisAdr
        '
        Me.LblBisAdr.Location = New System.Drawing.Point(12, 42)
        Me.LblBisAdr.Name = "LblBisAdr"
        Me.LblBisAdr.Size = New System.Drawing.Size(100, 19)
        Me.LblBisAdr.Text = "bis Adresse"
        '
        'CmbBisAdr
        '
        Me.CmbBisAdr.Location = New System.Drawing.Point(120, 39)
        Me.CmbBisAdr.Name = "CmbBisAdr"
        Me.CmbBisAdr.Size = New System.Drawing.Size(200, 21)
        Me.CmbBisAdr.TabIndex = 2
        '
        'CbDirekt
        '
        Me.CbDirekt.Location = New System.Drawing.Point(120, 70)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(200, 19)
        Me.CbDirekt.TabIndex = 3
        Me.CbDirekt.Text = "direkt drucken"
        '
        'LblExportFormat
        '
        Me.LblExportFormat.Location = New System.Drawing.Point(12, 99)
        Me.LblExportFormat.Name = "LblExportFormat"
        Me.LblExportFormat.Size = New System.Drawing.Size(100, 19)
        Me.LblExportFormat.Text = "Export"
        '
        'CmbExport
        '
        Me.CmbExport.Location = New System.Drawing.Point(120, 96)
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(200, 21)
        Me.CmbExport.TabIndex = 4
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(164, 130)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Location = New System.Drawing.Point(245, 130)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 6
        Me.BtnQuit.Text = "&Abbrechen"
        '
        'FrmAusStaDok
        '
        Me.ClientSize = New System.Drawing.Size(334, 166)
        Me.Controls.Add(Me.LblVonAdr)
        Me.Controls.Add(Me.CmbVonAdr)
        Me.Controls.Add(Me.LblBisAdr)
        Me.Controls.Add(Me.CmbBisAdr)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.LblExportFormat)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmAusStaDok"
        Me.Text = "Auswertungen - Stammdaten - Dokumente"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LblVonAdr As System.Windows.Forms.Label
    Friend WithEvents LblBisAdr As System.Windows.Forms.Label
    Friend WithEvents CmbVonAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents LblExportFormat As System.Windows.Forms.Label
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
End Class
