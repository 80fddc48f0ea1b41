<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRapporteAuswahlKopieren
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapporteAuswahlKopieren))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbBudget = New System.Windows.Forms.RadioButton()
        Me.RbAufgaben = New System.Windows.Forms.RadioButton()
        Me.RbRapport = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtVonMit = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbVerschieben = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UneVonRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneNachRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneJahr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneTage = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CmbNachMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupBox1.SuspendLayout()
        CType(Me.TxtVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbVerschieben, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneVonRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneNachRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneTage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.CmbNachMit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbBudget)
        Me.GroupBox1.Controls.Add(Me.RbAufgaben)
        Me.GroupBox1.Controls.Add(Me.RbRapport)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 40)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'RbBudget
        '
        Me.RbBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBudget.Location = New System.Drawing.Point(184, 10)
        Me.RbBudget.Name = "RbBudget"
        Me.RbBudget.Size = New System.Drawing.Size(72, 24)
        Me.RbBudget.TabIndex = 9
        Me.RbBudget.Text = "Budget"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(104, 10)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(80, 24)
        Me.RbAufgaben.TabIndex = 8
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbRapport
        '
        Me.RbRapport.Checked = True
        Me.RbRapport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbRapport.Location = New System.Drawing.Point(16, 10)
        Me.RbRapport.Name = "RbRapport"
        Me.RbRapport.Size = New System.Drawing.Size(88, 24)
        Me.RbRapport.TabIndex = 7
        Me.RbRapport.TabStop = True
        Me.RbRapport.Text = "Rapporte"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 247)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 136
        Me.Label2.Text = "nach Leistungsart"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 209)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 164
        Me.Label5.Text = "+/- Anzahl Tage"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 24)
        Me.Label4.TabIndex = 163
        Me.Label4.Text = "nach Rapport-Nr."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 162
        Me.Label3.Text = "nach Mitarbeiter"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 109)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 20)
        Me.Label6.TabIndex = 161
        Me.Label6.Text = "von Rapport-Nr."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 185)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 20)
        Me.Label7.TabIndex = 160
        Me.Label7.Text = "+/- Anzahl Jahre"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(197, 12)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 12
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.Location = New System.Drawing.Point(112, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtVonMit
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVonMit.Appearance = Appearance1
        Me.TxtVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtVonMit.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtVonMit.Enabled = False
        Me.TxtVonMit.Location = New System.Drawing.Point(112, 57)
        Me.TxtVonMit.MaxLength = 6
        Me.TxtVonMit.Name = "TxtVonMit"
        Me.TxtVonMit.Size = New System.Drawing.Size(96, 19)
        Me.TxtVonMit.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 168
        Me.Label1.Text = "von Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbVerschieben
        '
        Me.CbVerschieben.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.CbVerschieben.Location = New System.Drawing.Point(112, 282)
        Me.CbVerschieben.Name = "CbVerschieben"
        Me.CbVerschieben.Size = New System.Drawing.Size(349, 20)
        Me.CbVerschieben.TabIndex = 10
        Me.CbVerschieben.Text = "Leistungen verschieben (ursprüngliche Leistungen löschen)"
        Me.CbVerschieben.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneVonRapNr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneVonRapNr.Appearance = Appearance2
        Me.UneVonRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneVonRapNr.Location = New System.Drawing.Point(112, 110)
        Me.UneVonRapNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneVonRapNr.Name = "UneVonRapNr"
        Me.UneVonRapNr.NullText = "0"
        Me.UneVonRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneVonRapNr.Size = New System.Drawing.Size(96, 19)
        Me.UneVonRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UneVonRapNr.TabIndex = 2
        Me.UneVonRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneNachRapNr
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneNachRapNr.Appearance = Appearance3
        Me.UneNachRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneNachRapNr.Location = New System.Drawing.Point(112, 138)
        Me.UneNachRapNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneNachRapNr.Name = "UneNachRapNr"
        Me.UneNachRapNr.NullText = "0"
        Me.UneNachRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneNachRapNr.Size = New System.Drawing.Size(96, 19)
        Me.UneNachRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UneNachRapNr.TabIndex = 3
        Me.UneNachRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneJahr
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneJahr.Appearance = Appearance4
        Me.UneJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneJahr.Location = New System.Drawing.Point(112, 186)
        Me.UneJahr.MaskInput = "{LOC}-nn,nnn,nnn"
        Me.UneJahr.Name = "UneJahr"
        Me.UneJahr.NullText = "0"
        Me.UneJahr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneJahr.Size = New System.Drawing.Size(59, 19)
        Me.UneJahr.TabIndex = 4
        Me.UneJahr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneTage
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneTage.Appearance = Appearance5
        Me.UneTage.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneTage.Location = New System.Drawing.Point(112, 211)
        Me.UneTage.MaskInput = "{LOC}-nn,nnn,nnn"
        Me.UneTage.Name = "UneTage"
        Me.UneTage.NullText = "0"
        Me.UneTage.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneTage.Size = New System.Drawing.Size(59, 19)
        Me.UneTage.TabIndex = 5
        Me.UneTage.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 342)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(662, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 281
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
        'CmbNachMit
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbNachMit.Appearance = Appearance6
        Me.CmbNachMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbNachMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbNachMit.HasMRUList = True
        Me.CmbNachMit.Location = New System.Drawing.Point(112, 83)
        Me.CmbNachMit.MaxLength = 6
        Me.CmbNachMit.Name = "CmbNachMit"
        Me.CmbNachMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbNachMit.TabIndex = 1
        Me.CmbNachMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'FrmRapporteAuswahlKopieren
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(662, 364)
        Me.Controls.Add(Me.CmbNachMit)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.UneTage)
        Me.Controls.Add(Me.UneJahr)
        Me.Controls.Add(Me.UneNachRapNr)
        Me.Controls.Add(Me.UneVonRapNr)
        Me.Controls.Add(Me.CbVerschieben)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtVonMit)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRapporteAuswahlKopieren"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rapporte Übersicht - Auswahl kopieren"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.TxtVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbVerschieben, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneVonRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneNachRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneTage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.CmbNachMit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtVonMit As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CbVerschieben As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UneVonRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneNachRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneJahr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneTage As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmbNachMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents RbRapport As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
