<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmFakturenUeFakturen
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnKeine As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnAlle As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenUeFakturen))
		Me.btnKeine = New Infragistics.Win.Misc.UltraButton()
		Me.BtnAlle = New Infragistics.Win.Misc.UltraButton()
		Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
		Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnKeine
		'
		Me.btnKeine.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
		Me.btnKeine.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnKeine.Location = New System.Drawing.Point(355, 12)
		Me.btnKeine.Name = "btnKeine"
		Me.btnKeine.Size = New System.Drawing.Size(140, 23)
		Me.btnKeine.TabIndex = 7
		Me.btnKeine.Text = "&Keine Fakturen wählen"
		Me.btnKeine.UseAppStyling = False
		Me.btnKeine.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnAlle
		'
		Me.BtnAlle.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
		Me.BtnAlle.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnAlle.Location = New System.Drawing.Point(209, 12)
		Me.BtnAlle.Name = "BtnAlle"
		Me.BtnAlle.Size = New System.Drawing.Size(140, 23)
		Me.BtnAlle.TabIndex = 6
		Me.BtnAlle.Text = "&Alle Fakturen wählen"
		Me.BtnAlle.UseAppStyling = False
		Me.BtnAlle.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnClose
		'
		Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
		Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnClose.Location = New System.Drawing.Point(93, 12)
		Me.BtnClose.Name = "BtnClose"
		Me.BtnClose.Size = New System.Drawing.Size(75, 23)
		Me.BtnClose.TabIndex = 5
		Me.BtnClose.Text = "&Schliessen"
		Me.BtnClose.UseAppStyling = False
		Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnOK
		'
		Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
		Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnOK.Location = New System.Drawing.Point(12, 12)
		Me.BtnOK.Name = "BtnOK"
		Me.BtnOK.Size = New System.Drawing.Size(75, 23)
		Me.BtnOK.TabIndex = 4
		Me.BtnOK.Text = "&OK"
		Me.BtnOK.UseAppStyling = False
		Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.StatusStrip1.AutoSize = False
		Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 441)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(620, 23)
		Me.StatusStrip1.TabIndex = 8
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'ToolStripStatusLabel1
		'
		Me.ToolStripStatusLabel1.AutoSize = False
		Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
		Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 18)
		'
		'ToolStripStatusLabel2
		'
		Me.ToolStripStatusLabel2.AutoSize = False
		Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
		Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 18)
		'
		'ToolStripStatusLabel3
		'
		Me.ToolStripStatusLabel3.AutoSize = False
		Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
		Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 18)
		'
		'FrmFakturenUeFakturen
		'
		Me.AcceptButton = Me.BtnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.BtnClose
		Me.ClientSize = New System.Drawing.Size(620, 461)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.btnKeine)
		Me.Controls.Add(Me.BtnAlle)
		Me.Controls.Add(Me.BtnClose)
		Me.Controls.Add(Me.BtnOK)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(600, 500)
		Me.Name = "FrmFakturenUeFakturen"
		Me.Text = "Fakturen wählen"
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub

End Class
