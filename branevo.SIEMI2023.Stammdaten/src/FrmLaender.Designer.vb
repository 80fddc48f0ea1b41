<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLaender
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

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents LblCode As System.Windows.Forms.Label
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents LblSucheCode As System.Windows.Forms.Label
    Friend WithEvents LblSucheName As System.Windows.Forms.Label
    Friend WithEvents TxtSucheCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtSucheName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents LblSprache As System.Windows.Forms.Label
    Friend WithEvents CmbSprache As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblSucheSprache As System.Windows.Forms.Label
    Friend WithEvents CmbSucheSprache As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLaender))
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.LblSucheSprache = New System.Windows.Forms.Label
        Me.CmbSucheSprache = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton
        Me.TxtSucheName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.TxtSucheCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.LblSucheCode = New System.Windows.Forms.Label
        Me.BtnAlle = New System.Windows.Forms.Button
        Me.LblSucheName = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.LblSprache = New System.Windows.Forms.Label
        Me.CmbSprache = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton
        Me.TxtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.TxtCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.LblName = New System.Windows.Forms.Label
        Me.LblCode = New System.Windows.Forms.Label
        Me.BtnLast1 = New System.Windows.Forms.Button
        Me.BtnFirst1 = New System.Windows.Forms.Button
        Me.BtnPrev1 = New System.Windows.Forms.Button
        Me.BtnNext1 = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.CmbSucheSprache, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSucheName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSucheCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.CmbSprache, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.MinimumSize = New System.Drawing.Size(900, 440)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(900, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.LblSucheSprache)
        Me.TabPage1.Controls.Add(Me.CmbSucheSprache)
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.TabPage1.Controls.Add(Me.TxtSucheName)
        Me.TabPage1.Controls.Add(Me.TxtSucheCode)
        Me.TabPage1.Controls.Add(Me.LblSucheCode)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.TabPage1.Controls.Add(Me.LblSucheName)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(892, 414)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Übersicht"
        '
        'LblSucheSprache
        '
        Me.LblSucheSprache.Location = New System.Drawing.Point(93, 8)
        Me.LblSucheSprache.Name = "LblSucheSprache"
        Me.LblSucheSprache.Size = New System.Drawing.Size(58, 20)
        Me.LblSucheSprache.TabIndex = 65
        Me.LblSucheSprache.Text = "Sprache"
        Me.LblSucheSprache.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbSucheSprache
        '
        Appearance63.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSucheSprache.Appearance = Appearance63
        Me.CmbSucheSprache.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbSucheSprache.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSucheSprache.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbSucheSprache.LimitToList = True
        Me.CmbSucheSprache.Location = New System.Drawing.Point(152, 9)
        Me.CmbSucheSprache.MaxLength = 30
        Me.CmbSucheSprache.Name = "CmbSucheSprache"
        Me.CmbSucheSprache.Size = New System.Drawing.Size(104, 19)
        Me.CmbSucheSprache.TabIndex = 1
        Me.CmbSucheSprache.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(798, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 7
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel
        '
        Me.BtnDel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnDel.Location = New System.Drawing.Point(717, 7)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel.TabIndex = 6
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.UseAppStyling = False
        Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnNeu.Location = New System.Drawing.Point(555, 7)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 4
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnOK.Location = New System.Drawing.Point(636, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtSucheName
        '
        Appearance64.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheName.Appearance = Appearance64
        Me.TxtSucheName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSucheName.Location = New System.Drawing.Point(315, 9)
        Me.TxtSucheName.MaxLength = 50
        Me.TxtSucheName.Name = "TxtSucheName"
        Me.TxtSucheName.Size = New System.Drawing.Size(190, 19)
        Me.TxtSucheName.TabIndex = 2
        '
        'TxtSucheCode
        '
        Appearance61.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheCode.Appearance = Appearance61
        Me.TxtSucheCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheCode.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSucheCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtSucheCode.Location = New System.Drawing.Point(43, 9)
        Me.TxtSucheCode.MaxLength = 3
        Me.TxtSucheCode.Name = "TxtSucheCode"
        Me.TxtSucheCode.Size = New System.Drawing.Size(48, 19)
        Me.TxtSucheCode.TabIndex = 0
        '
        'LblSucheCode
        '
        Me.LblSucheCode.Location = New System.Drawing.Point(8, 8)
        Me.LblSucheCode.Name = "LblSucheCode"
        Me.LblSucheCode.Size = New System.Drawing.Size(32, 20)
        Me.LblSucheCode.TabIndex = 17
        Me.LblSucheCode.Text = "Code"
        Me.LblSucheCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAlle
        '
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(511, 6)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.BtnAlle, "Auswahl löschen")
        '
        'LblSucheName
        '
        Me.LblSucheName.Location = New System.Drawing.Point(261, 8)
        Me.LblSucheName.Name = "LblSucheName"
        Me.LblSucheName.Size = New System.Drawing.Size(45, 20)
        Me.LblSucheName.TabIndex = 15
        Me.LblSucheName.Text = "Name"
        Me.LblSucheName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.LblSprache)
        Me.TabPage2.Controls.Add(Me.CmbSprache)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.TxtName)
        Me.TabPage2.Controls.Add(Me.TxtCode)
        Me.TabPage2.Controls.Add(Me.LblName)
        Me.TabPage2.Controls.Add(Me.LblCode)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(892, 414)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detail"
        '
        'LblSprache
        '
        Me.LblSprache.Location = New System.Drawing.Point(8, 63)
        Me.LblSprache.Name = "LblSprache"
        Me.LblSprache.Size = New System.Drawing.Size(80, 20)
        Me.LblSprache.TabIndex = 63
        Me.LblSprache.Text = "Sprache"
        Me.LblSprache.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbSprache
        '
        Appearance40.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSprache.Appearance = Appearance40
        Me.CmbSprache.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSprache.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbSprache.LimitToList = True
        Me.CmbSprache.Location = New System.Drawing.Point(120, 64)
        Me.CmbSprache.MaxLength = 30
        Me.CmbSprache.Name = "CmbSprache"
        Me.CmbSprache.Size = New System.Drawing.Size(104, 19)
        Me.CmbSprache.TabIndex = 1
        Me.CmbSprache.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnClose1.Location = New System.Drawing.Point(282, 7)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 5
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete1
        '
        Me.BtnDelete1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnDelete1.Location = New System.Drawing.Point(201, 7)
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete1.TabIndex = 4
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.UseAppStyling = False
        Me.BtnDelete1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu1
        '
        Me.BtnNeu1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnNeu1.Location = New System.Drawing.Point(120, 7)
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu1.TabIndex = 3
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.UseAppStyling = False
        Me.BtnNeu1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtName
        '
        Appearance39.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtName.Appearance = Appearance39
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtName.Location = New System.Drawing.Point(120, 89)
        Me.TxtName.MaxLength = 50
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(336, 19)
        Me.TxtName.TabIndex = 2
        '
        'TxtCode
        '
        Appearance38.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtCode.Appearance = Appearance38
        Me.TxtCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtCode.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtCode.Location = New System.Drawing.Point(120, 41)
        Me.TxtCode.MaxLength = 3
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.Size = New System.Drawing.Size(38, 19)
        Me.TxtCode.TabIndex = 0
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(8, 88)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(104, 20)
        Me.LblName.TabIndex = 57
        Me.LblName.Text = "Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCode
        '
        Me.LblCode.Location = New System.Drawing.Point(8, 40)
        Me.LblCode.Name = "LblCode"
        Me.LblCode.Size = New System.Drawing.Size(80, 20)
        Me.LblCode.TabIndex = 55
        Me.LblCode.Text = "Code"
        Me.LblCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnLast1
        '
        Me.BtnLast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnLast1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.BtnLast1.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnLast1.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast1.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.BtnLast1, "letzter Datensatz")
        '
        'BtnFirst1
        '
        Me.BtnFirst1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFirst1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnFirst1.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnFirst1.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst1.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.BtnFirst1, "erster Datensatz")
        '
        'BtnPrev1
        '
        Me.BtnPrev1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrev1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnPrev1.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnPrev1.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev1.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.BtnPrev1, "vorheriger Datensatz")
        '
        'BtnNext1
        '
        Me.BtnNext1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNext1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnNext1.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext1.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.BtnNext1, "nächster Datensatz")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 442)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(915, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'FrmLaender
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(915, 464)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(930, 500)
        Me.Name = "FrmLaender"
        Me.Text = "Länder bearbeiten"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.CmbSucheSprache, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSucheName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSucheCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.CmbSprache, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
