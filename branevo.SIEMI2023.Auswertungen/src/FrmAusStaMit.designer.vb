<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusStaMit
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusStaMit))
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbUeber = New System.Windows.Forms.RadioButton()
        Me.RbDetail = New System.Windows.Forms.RadioButton()
        Me.CbGesperrt = New System.Windows.Forms.CheckBox()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung3 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung4 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung5 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Abteilungen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 120)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 35
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbUeber)
        Me.GroupBox1.Controls.Add(Me.RbDetail)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(96, 70)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liste"
        '
        'RbUeber
        '
        Me.RbUeber.AutoSize = True
        Me.RbUeber.Checked = True
        Me.RbUeber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbUeber.Location = New System.Drawing.Point(8, 16)
        Me.RbUeber.Name = "RbUeber"
        Me.RbUeber.Size = New System.Drawing.Size(69, 17)
        Me.RbUeber.TabIndex = 81
        Me.RbUeber.TabStop = True
        Me.RbUeber.Text = "Übersicht"
        '
        'RbDetail
        '
        Me.RbDetail.AutoSize = True
        Me.RbDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetail.Location = New System.Drawing.Point(8, 40)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(51, 17)
        Me.RbDetail.TabIndex = 91
        Me.RbDetail.Text = "Detail"
        '
        'CbGesperrt
        '
        Me.CbGesperrt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbGesperrt.Location = New System.Drawing.Point(214, 49)
        Me.CbGesperrt.Name = "CbGesperrt"
        Me.CbGesperrt.Size = New System.Drawing.Size(216, 24)
        Me.CbGesperrt.TabIndex = 11
        Me.CbGesperrt.Text = "ohne gesperrte Mitarbeiter"
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 246)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 9
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 220)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 21
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ComboInstalledPrinters
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.ComboInstalledPrinters.Appearance = Appearance1
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 221)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(400, 19)
        Me.ComboInstalledPrinters.TabIndex = 8
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonMit.Appearance = Appearance2
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(112, 121)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 0
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisMit.Appearance = Appearance3
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(112, 146)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 1
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung.Appearance = Appearance4
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 171)
        Me.CmbAbteilung.MaxLength = 6
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 2
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung2
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung2.Appearance = Appearance5
        Me.CmbAbteilung2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung2.HasMRUList = True
        Me.CmbAbteilung2.LimitToList = True
        Me.CmbAbteilung2.Location = New System.Drawing.Point(214, 171)
        Me.CmbAbteilung2.MaxLength = 6
        Me.CmbAbteilung2.Name = "CmbAbteilung2"
        Me.CmbAbteilung2.Nullable = False
        Me.CmbAbteilung2.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung2.TabIndex = 3
        Me.CmbAbteilung2.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung3
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung3.Appearance = Appearance6
        Me.CmbAbteilung3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung3.HasMRUList = True
        Me.CmbAbteilung3.LimitToList = True
        Me.CmbAbteilung3.Location = New System.Drawing.Point(316, 171)
        Me.CmbAbteilung3.MaxLength = 6
        Me.CmbAbteilung3.Name = "CmbAbteilung3"
        Me.CmbAbteilung3.Nullable = False
        Me.CmbAbteilung3.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung3.TabIndex = 4
        Me.CmbAbteilung3.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung4
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung4.Appearance = Appearance7
        Me.CmbAbteilung4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung4.HasMRUList = True
        Me.CmbAbteilung4.LimitToList = True
        Me.CmbAbteilung4.Location = New System.Drawing.Point(418, 171)
        Me.CmbAbteilung4.MaxLength = 6
        Me.CmbAbteilung4.Name = "CmbAbteilung4"
        Me.CmbAbteilung4.Nullable = False
        Me.CmbAbteilung4.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung4.TabIndex = 5
        Me.CmbAbteilung4.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung5
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung5.Appearance = Appearance8
        Me.CmbAbteilung5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbAbteilung5.HasMRUList = True
        Me.CmbAbteilung5.LimitToList = True
        Me.CmbAbteilung5.Location = New System.Drawing.Point(520, 171)
        Me.CmbAbteilung5.MaxLength = 6
        Me.CmbAbteilung5.Name = "CmbAbteilung5"
        Me.CmbAbteilung5.Nullable = False
        Me.CmbAbteilung5.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung5.TabIndex = 6
        Me.CmbAbteilung5.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbExport
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbExport.Appearance = Appearance9
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 196)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 7
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 195)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 286
        Me.Label4.Text = "Export Format"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusStaMit
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(664, 289)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmbAbteilung5)
        Me.Controls.Add(Me.CmbAbteilung4)
        Me.Controls.Add(Me.CmbAbteilung3)
        Me.Controls.Add(Me.CmbAbteilung2)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.CbGesperrt)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusStaMit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswertung - Stammdaten - Mitarbeiter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RbUeber As System.Windows.Forms.RadioButton
    Friend WithEvents CbGesperrt As System.Windows.Forms.CheckBox
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung3 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung4 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung5 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
