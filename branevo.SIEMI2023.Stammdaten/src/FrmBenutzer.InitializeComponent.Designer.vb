Partial Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBenutzer))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtBenutzerName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.LblBenutzer = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.CmbKurzz = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbStatus = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtPasswortW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPasswort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBenutzer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.BtnDefault = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSave2 = New Infragistics.Win.Misc.UltraButton()
        Me.DataGridStatus = New System.Windows.Forms.DataGridView()
        Me.MenuId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Hauptmenu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Untermenu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Untermenu2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Admin = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User6 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User8 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.User9 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DsAdressen = New branevo.SIEMI2023.Stammdaten.dsAdressen()
        Me.DsAdressenBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TxtBenutzerName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.CmbKurzz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPasswortW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPasswort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBenutzer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.DsAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsAdressenBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1004, 496)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.TabPage1.Controls.Add(Me.TxtBenutzerName)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.TabPage1.Controls.Add(Me.LblBenutzer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(996, 470)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Übersicht"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(593, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 12
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel
        '
        Me.BtnDel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnDel.Location = New System.Drawing.Point(512, 7)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel.TabIndex = 11
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.UseAppStyling = False
        Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnNeu.Location = New System.Drawing.Point(350, 7)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 3
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnOK.Location = New System.Drawing.Point(431, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtBenutzerName
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBenutzerName.Appearance = Appearance1
        Me.TxtBenutzerName.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBenutzerName.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBenutzerName.Location = New System.Drawing.Point(58, 9)
        Me.TxtBenutzerName.MaxLength = 50
        Me.TxtBenutzerName.Name = "TxtBenutzerName"
        Me.TxtBenutzerName.Size = New System.Drawing.Size(256, 19)
        Me.TxtBenutzerName.TabIndex = 7
        '
        'BtnAlle
        '
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(318, 6)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.BtnAlle, "Auswahl löschen")
        '
        'LblBenutzer
        '
        Me.LblBenutzer.Location = New System.Drawing.Point(8, 8)
        Me.LblBenutzer.Name = "LblBenutzer"
        Me.LblBenutzer.Size = New System.Drawing.Size(54, 20)
        Me.LblBenutzer.TabIndex = 2
        Me.LblBenutzer.Text = "Benutzer"
        Me.LblBenutzer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.CmbKurzz)
        Me.TabPage2.Controls.Add(Me.CmbStatus)
        Me.TabPage2.Controls.Add(Me.TxtPasswortW)
        Me.TabPage2.Controls.Add(Me.TxtPasswort)
        Me.TabPage2.Controls.Add(Me.TxtBenutzer)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(996, 470)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detail"
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnClose1.Location = New System.Drawing.Point(298, 7)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 8
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete1
        '
        Me.BtnDelete1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnDelete1.Location = New System.Drawing.Point(217, 7)
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete1.TabIndex = 7
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.UseAppStyling = False
        Me.BtnDelete1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu1
        '
        Me.BtnNeu1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnNeu1.Location = New System.Drawing.Point(136, 7)
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu1.TabIndex = 6
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.UseAppStyling = False
        Me.BtnNeu1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbKurzz
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbKurzz.Appearance = Appearance2
        Me.CmbKurzz.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbKurzz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbKurzz.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbKurzz.LimitToList = True
        Me.CmbKurzz.Location = New System.Drawing.Point(136, 145)
        Me.CmbKurzz.MaxLength = 6
        Me.CmbKurzz.Name = "CmbKurzz"
        Me.CmbKurzz.Size = New System.Drawing.Size(119, 19)
        Me.CmbKurzz.TabIndex = 5
        Me.CmbKurzz.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbStatus
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbStatus.Appearance = Appearance3
        Me.CmbStatus.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbStatus.LimitToList = True
        Me.CmbStatus.Location = New System.Drawing.Point(136, 121)
        Me.CmbStatus.MaxLength = 30
        Me.CmbStatus.Name = "CmbStatus"
        Me.CmbStatus.Size = New System.Drawing.Size(119, 19)
        Me.CmbStatus.TabIndex = 4
        Me.CmbStatus.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtPasswortW
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPasswortW.Appearance = Appearance4
        Me.TxtPasswortW.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPasswortW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPasswortW.Location = New System.Drawing.Point(136, 97)
        Me.TxtPasswortW.MaxLength = 100
        Me.TxtPasswortW.Name = "TxtPasswortW"
        Me.TxtPasswortW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPasswortW.Size = New System.Drawing.Size(242, 19)
        Me.TxtPasswortW.TabIndex = 3
        '
        'TxtPasswort
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPasswort.Appearance = Appearance5
        Me.TxtPasswort.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPasswort.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPasswort.Location = New System.Drawing.Point(136, 73)
        Me.TxtPasswort.MaxLength = 100
        Me.TxtPasswort.Name = "TxtPasswort"
        Me.TxtPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPasswort.Size = New System.Drawing.Size(242, 19)
        Me.TxtPasswort.TabIndex = 2
        '
        'TxtBenutzer
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBenutzer.Appearance = Appearance6
        Me.TxtBenutzer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBenutzer.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBenutzer.Location = New System.Drawing.Point(136, 49)
        Me.TxtBenutzer.MaxLength = 50
        Me.TxtBenutzer.Name = "TxtBenutzer"
        Me.TxtBenutzer.Size = New System.Drawing.Size(242, 19)
        Me.TxtBenutzer.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Mitarbeiter"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Status"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Passwort wiederholen"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Passwort"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.BtnLast1.TabIndex = 12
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
        Me.BtnFirst1.TabIndex = 9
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
        Me.BtnPrev1.TabIndex = 10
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
        Me.BtnNext1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.BtnNext1, "nächster Datensatz")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.BtnDefault)
        Me.TabPage3.Controls.Add(Me.BtnClose2)
        Me.TabPage3.Controls.Add(Me.BtnSave2)
        Me.TabPage3.Controls.Add(Me.DataGridStatus)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(996, 470)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Zugriffsrechte"
        '
        'BtnDefault
        '
        Me.BtnDefault.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnDefault.Location = New System.Drawing.Point(171, 6)
        Me.BtnDefault.Name = "BtnDefault"
        Me.BtnDefault.Size = New System.Drawing.Size(75, 23)
        Me.BtnDefault.TabIndex = 10
        Me.BtnDefault.Text = "&Default"
        Me.BtnDefault.UseAppStyling = False
        Me.BtnDefault.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose2
        '
        Me.BtnClose2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnClose2.Location = New System.Drawing.Point(90, 6)
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnClose2.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose2.TabIndex = 2
        Me.BtnClose2.Text = "Schliess&en"
        Me.BtnClose2.UseAppStyling = False
        Me.BtnClose2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSave2
        '
        Me.BtnSave2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.BtnSave2.Location = New System.Drawing.Point(9, 6)
        Me.BtnSave2.Name = "BtnSave2"
        Me.BtnSave2.Size = New System.Drawing.Size(75, 23)
        Me.BtnSave2.TabIndex = 1
        Me.BtnSave2.Text = "&Speichern"
        Me.BtnSave2.UseAppStyling = False
        Me.BtnSave2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DataGridStatus
        '
        Me.DataGridStatus.AllowUserToAddRows = False
        Me.DataGridStatus.AllowUserToDeleteRows = False
        Me.DataGridStatus.AllowUserToResizeRows = False
        Me.DataGridStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridStatus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridStatus.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MenuId, Me.Hauptmenu, Me.Untermenu, Me.Untermenu2, Me.Admin, Me.User1, Me.User2, Me.User3, Me.User4, Me.User5, Me.User6, Me.User7, Me.User8, Me.User9})
        Me.DataGridStatus.Location = New System.Drawing.Point(9, 35)
        Me.DataGridStatus.MultiSelect = False
        Me.DataGridStatus.Name = "DataGridStatus"
        Me.DataGridStatus.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.DataGridStatus.RowHeadersVisible = False
        Me.DataGridStatus.Size = New System.Drawing.Size(979, 432)
        Me.DataGridStatus.TabIndex = 0
        '
        'MenuId
        '
        Me.MenuId.HeaderText = "MenuId"
        Me.MenuId.Name = "MenuId"
        Me.MenuId.ReadOnly = True
        Me.MenuId.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MenuId.Visible = False
        '
        'Hauptmenu
        '
        Me.Hauptmenu.FillWeight = 150.0!
        Me.Hauptmenu.HeaderText = "Hauptmenü"
        Me.Hauptmenu.Name = "Hauptmenu"
        Me.Hauptmenu.ReadOnly = True
        Me.Hauptmenu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Hauptmenu.Width = 150
        '
        'Untermenu
        '
        Me.Untermenu.FillWeight = 150.0!
        Me.Untermenu.HeaderText = "Untermenü"
        Me.Untermenu.Name = "Untermenu"
        Me.Untermenu.ReadOnly = True
        Me.Untermenu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Untermenu.Width = 150
        '
        'Untermenu2
        '
        Me.Untermenu2.FillWeight = 150.0!
        Me.Untermenu2.HeaderText = "Untermenü 2"
        Me.Untermenu2.Name = "Untermenu2"
        Me.Untermenu2.Width = 150
        '
        'Admin
        '
        Me.Admin.FillWeight = 50.0!
        Me.Admin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Admin.HeaderText = "Admin"
        Me.Admin.Name = "Admin"
        Me.Admin.ReadOnly = True
        Me.Admin.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Admin.Width = 50
        '
        'User1
        '
        Me.User1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User1.HeaderText = "User1"
        Me.User1.Name = "User1"
        Me.User1.Width = 50
        '
        'User2
        '
        Me.User2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User2.HeaderText = "User2"
        Me.User2.Name = "User2"
        Me.User2.Width = 50
        '
        'User3
        '
        Me.User3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User3.HeaderText = "User3"
        Me.User3.Name = "User3"
        Me.User3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.User3.Width = 50
        '
        'User4
        '
        Me.User4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User4.HeaderText = "User4"
        Me.User4.Name = "User4"
        Me.User4.Width = 50
        '
        'User5
        '
        Me.User5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User5.HeaderText = "User5"
        Me.User5.Name = "User5"
        Me.User5.Width = 50
        '
        'User6
        '
        Me.User6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User6.HeaderText = "User6"
        Me.User6.Name = "User6"
        Me.User6.Width = 50
        '
        'User7
        '
        Me.User7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User7.HeaderText = "User7"
        Me.User7.Name = "User7"
        Me.User7.Width = 50
        '
        'User8
        '
        Me.User8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User8.HeaderText = "User8"
        Me.User8.Name = "User8"
        Me.User8.Width = 50
        '
        'User9
        '
        Me.User9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.User9.HeaderText = "User9"
        Me.User9.Name = "User9"
        Me.User9.Width = 50
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 499)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1004, 22)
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
        '
        'DsAdressen
        '
        Me.DsAdressen.DataSetName = "dsAdressen"
        Me.DsAdressen.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsAdressen.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DsAdressenBindingSource
        '
        Me.DsAdressenBindingSource.DataSource = Me.DsAdressen
        Me.DsAdressenBindingSource.Position = 0
        '
        'FrmBenutzer
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(1004, 521)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 360)
        Me.Name = "FrmBenutzer"
        Me.Text = "Benutzer bearbeiten"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TxtBenutzerName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.CmbKurzz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPasswortW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPasswort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBenutzer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DataGridStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.DsAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsAdressenBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
