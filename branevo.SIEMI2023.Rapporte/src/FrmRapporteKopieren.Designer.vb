<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRapporteKopieren
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
      MyBase.Dispose(disposing)
    End Sub

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents LblDatum As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents LblKurzz As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents RbVonBudget As System.Windows.Forms.RadioButton
  Friend WithEvents RbVonAufgaben As System.Windows.Forms.RadioButton
  Friend WithEvents RbVonRapport As System.Windows.Forms.RadioButton
  Friend WithEvents RbNachBudget As System.Windows.Forms.RadioButton
  Friend WithEvents RbNachAufgaben As System.Windows.Forms.RadioButton
  Friend WithEvents RbNachRapport As System.Windows.Forms.RadioButton
  Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
  Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents CmbNachMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents UneVonRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Friend WithEvents UneNachRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Friend WithEvents UneJahr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Friend WithEvents UneTage As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Friend WithEvents CbRapVonDel As Infragistics.Win.UltraWinEditors.UltraCheckEditor
  Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRapporteKopieren))
    Me.Label2 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.RbVonBudget = New System.Windows.Forms.RadioButton()
    Me.RbVonAufgaben = New System.Windows.Forms.RadioButton()
    Me.RbVonRapport = New System.Windows.Forms.RadioButton()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.LblDatum = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.LblKurzz = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.RbNachBudget = New System.Windows.Forms.RadioButton()
    Me.RbNachAufgaben = New System.Windows.Forms.RadioButton()
    Me.RbNachRapport = New System.Windows.Forms.RadioButton()
    Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
    Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
    Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.CmbNachMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.UneVonRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.UneNachRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.UneJahr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.UneTage = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
    Me.CbRapVonDel = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmbNachMit, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UneVonRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UneNachRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UneTage, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CbRapVonDel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(8, 216)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(88, 20)
    Me.Label2.TabIndex = 145
    Me.Label2.Text = "von Rapportart"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.RbVonBudget)
    Me.GroupBox1.Controls.Add(Me.RbVonAufgaben)
    Me.GroupBox1.Controls.Add(Me.RbVonRapport)
    Me.GroupBox1.Location = New System.Drawing.Point(112, 200)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(264, 40)
    Me.GroupBox1.TabIndex = 6
    Me.GroupBox1.TabStop = False
    '
    'RbVonBudget
    '
    Me.RbVonBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbVonBudget.Location = New System.Drawing.Point(184, 11)
    Me.RbVonBudget.Name = "RbVonBudget"
    Me.RbVonBudget.Size = New System.Drawing.Size(72, 24)
    Me.RbVonBudget.TabIndex = 9
    Me.RbVonBudget.Text = "Budget"
    '
    'RbVonAufgaben
    '
    Me.RbVonAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbVonAufgaben.Location = New System.Drawing.Point(104, 11)
    Me.RbVonAufgaben.Name = "RbVonAufgaben"
    Me.RbVonAufgaben.Size = New System.Drawing.Size(80, 24)
    Me.RbVonAufgaben.TabIndex = 8
    Me.RbVonAufgaben.Text = "Aufgaben"
    '
    'RbVonRapport
    '
    Me.RbVonRapport.Checked = True
    Me.RbVonRapport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbVonRapport.Location = New System.Drawing.Point(16, 11)
    Me.RbVonRapport.Name = "RbVonRapport"
    Me.RbVonRapport.Size = New System.Drawing.Size(88, 24)
    Me.RbVonRapport.TabIndex = 7
    Me.RbVonRapport.TabStop = True
    Me.RbVonRapport.Text = "Rapporte"
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(8, 89)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(88, 20)
    Me.Label1.TabIndex = 143
    Me.Label1.Text = "von Rapport-Nr."
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblDatum
    '
    Me.LblDatum.Location = New System.Drawing.Point(8, 138)
    Me.LblDatum.Name = "LblDatum"
    Me.LblDatum.Size = New System.Drawing.Size(72, 20)
    Me.LblDatum.TabIndex = 140
    Me.LblDatum.Text = "neues Jahr"
    Me.LblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(8, 64)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(96, 20)
    Me.Label3.TabIndex = 149
    Me.Label3.Text = "nach Mitarbeiter"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LblKurzz
    '
    Me.LblKurzz.Location = New System.Drawing.Point(8, 40)
    Me.LblKurzz.Name = "LblKurzz"
    Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
    Me.LblKurzz.TabIndex = 148
    Me.LblKurzz.Text = "von Mitarbeiter"
    Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(8, 111)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(96, 24)
    Me.Label4.TabIndex = 150
    Me.Label4.Text = "nach Rapport-Nr."
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(8, 163)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(72, 20)
    Me.Label5.TabIndex = 154
    Me.Label5.Text = "Anzahl Tage"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(8, 264)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(96, 20)
    Me.Label6.TabIndex = 155
    Me.Label6.Text = "nach Rapportart"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.RbNachBudget)
    Me.GroupBox2.Controls.Add(Me.RbNachAufgaben)
    Me.GroupBox2.Controls.Add(Me.RbNachRapport)
    Me.GroupBox2.Location = New System.Drawing.Point(112, 248)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(264, 40)
    Me.GroupBox2.TabIndex = 10
    Me.GroupBox2.TabStop = False
    '
    'RbNachBudget
    '
    Me.RbNachBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbNachBudget.Location = New System.Drawing.Point(184, 11)
    Me.RbNachBudget.Name = "RbNachBudget"
    Me.RbNachBudget.Size = New System.Drawing.Size(72, 24)
    Me.RbNachBudget.TabIndex = 13
    Me.RbNachBudget.Text = "Budget"
    '
    'RbNachAufgaben
    '
    Me.RbNachAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbNachAufgaben.Location = New System.Drawing.Point(104, 11)
    Me.RbNachAufgaben.Name = "RbNachAufgaben"
    Me.RbNachAufgaben.Size = New System.Drawing.Size(80, 24)
    Me.RbNachAufgaben.TabIndex = 12
    Me.RbNachAufgaben.Text = "Aufgaben"
    '
    'RbNachRapport
    '
    Me.RbNachRapport.Checked = True
    Me.RbNachRapport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RbNachRapport.Location = New System.Drawing.Point(16, 11)
    Me.RbNachRapport.Name = "RbNachRapport"
    Me.RbNachRapport.Size = New System.Drawing.Size(88, 24)
    Me.RbNachRapport.TabIndex = 11
    Me.RbNachRapport.TabStop = True
    Me.RbNachRapport.Text = "Rapporte"
    '
    'BtnQuit
    '
    Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
    Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnQuit.Location = New System.Drawing.Point(193, 10)
    Me.BtnQuit.Name = "BtnQuit"
    Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
    Me.BtnQuit.TabIndex = 15
    Me.BtnQuit.Text = "&Abbrechen"
    Me.BtnQuit.UseAppStyling = False
    Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'BtnOK
    '
    Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
    Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnOK.Location = New System.Drawing.Point(112, 10)
    Me.BtnOK.Name = "BtnOK"
    Me.BtnOK.Size = New System.Drawing.Size(75, 23)
    Me.BtnOK.TabIndex = 14
    Me.BtnOK.Text = "&OK"
    Me.BtnOK.UseAppStyling = False
    Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'CmbVonMit
    '
    Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.CmbVonMit.Appearance = Appearance5
    Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.CmbVonMit.HasMRUList = True
    Me.CmbVonMit.LimitToList = True
    Me.CmbVonMit.Location = New System.Drawing.Point(112, 41)
    Me.CmbVonMit.MaxLength = 6
    Me.CmbVonMit.Name = "CmbVonMit"
    Me.CmbVonMit.Size = New System.Drawing.Size(109, 19)
    Me.CmbVonMit.TabIndex = 0
    Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'CmbNachMit
    '
    Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.CmbNachMit.Appearance = Appearance6
    Me.CmbNachMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.CmbNachMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.CmbNachMit.HasMRUList = True
    Me.CmbNachMit.LimitToList = True
    Me.CmbNachMit.Location = New System.Drawing.Point(112, 65)
    Me.CmbNachMit.MaxLength = 6
    Me.CmbNachMit.Name = "CmbNachMit"
    Me.CmbNachMit.Size = New System.Drawing.Size(109, 19)
    Me.CmbNachMit.TabIndex = 1
    Me.CmbNachMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'UneVonRapNr
    '
    Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.UneVonRapNr.Appearance = Appearance7
    Me.UneVonRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneVonRapNr.Location = New System.Drawing.Point(112, 90)
    Me.UneVonRapNr.MaskInput = "{LOC}nnnnnnnn"
    Me.UneVonRapNr.Name = "UneVonRapNr"
    Me.UneVonRapNr.NullText = "0"
    Me.UneVonRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneVonRapNr.Size = New System.Drawing.Size(109, 19)
    Me.UneVonRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
    Me.UneVonRapNr.TabIndex = 2
    Me.UneVonRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'UneNachRapNr
    '
    Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.UneNachRapNr.Appearance = Appearance8
    Me.UneNachRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneNachRapNr.Location = New System.Drawing.Point(112, 114)
    Me.UneNachRapNr.MaskInput = "{LOC}nnnnnnnn"
    Me.UneNachRapNr.Name = "UneNachRapNr"
    Me.UneNachRapNr.NullText = "0"
    Me.UneNachRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneNachRapNr.Size = New System.Drawing.Size(109, 19)
    Me.UneNachRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
    Me.UneNachRapNr.TabIndex = 3
    Me.UneNachRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'UneJahr
    '
    Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.UneJahr.Appearance = Appearance9
    Me.UneJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneJahr.Location = New System.Drawing.Point(112, 139)
    Me.UneJahr.MaskInput = "{LOC}nnnn"
    Me.UneJahr.Name = "UneJahr"
    Me.UneJahr.NullText = "0"
    Me.UneJahr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneJahr.Size = New System.Drawing.Size(80, 19)
    Me.UneJahr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
    Me.UneJahr.TabIndex = 4
    Me.UneJahr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'UneTage
    '
    Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.UneTage.Appearance = Appearance10
    Me.UneTage.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.UneTage.Location = New System.Drawing.Point(112, 164)
    Me.UneTage.MaskInput = "{LOC}-nnn"
    Me.UneTage.Name = "UneTage"
    Me.UneTage.NullText = "0"
    Me.UneTage.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.UneTage.Size = New System.Drawing.Size(57, 19)
    Me.UneTage.TabIndex = 5
    Me.UneTage.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
    '
    'CbRapVonDel
    '
    Me.CbRapVonDel.Location = New System.Drawing.Point(112, 294)
    Me.CbRapVonDel.Name = "CbRapVonDel"
    Me.CbRapVonDel.Size = New System.Drawing.Size(442, 20)
    Me.CbRapVonDel.TabIndex = 14
    Me.CbRapVonDel.Text = "Leistungen verschieben, wenn nicht fakturiert (in aktuellem Rapport löschen)"
    Me.CbRapVonDel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'FrmRapporteKopieren
    '
    Me.AcceptButton = Me.BtnOK
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.BtnQuit
    Me.ClientSize = New System.Drawing.Size(575, 333)
    Me.Controls.Add(Me.CbRapVonDel)
    Me.Controls.Add(Me.UneTage)
    Me.Controls.Add(Me.UneJahr)
    Me.Controls.Add(Me.UneNachRapNr)
    Me.Controls.Add(Me.UneVonRapNr)
    Me.Controls.Add(Me.CmbNachMit)
    Me.Controls.Add(Me.CmbVonMit)
    Me.Controls.Add(Me.BtnQuit)
    Me.Controls.Add(Me.BtnOK)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.LblKurzz)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.LblDatum)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmRapporteKopieren"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Rapporte kopieren"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CmbNachMit, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UneVonRapNr, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UneNachRapNr, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UneTage, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CbRapVonDel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub


End Class
