<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusStaAdr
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

    Friend WithEvents RbSortPLZ As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortName As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortSuchschl As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortOrt As System.Windows.Forms.RadioButton
    Friend WithEvents GbListe As System.Windows.Forms.GroupBox
    Friend WithEvents GbSort As System.Windows.Forms.GroupBox
    Friend WithEvents RbListeSteuerkunden As System.Windows.Forms.RadioButton
    Friend WithEvents RbListeDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RbListeAdressen As System.Windows.Forms.RadioButton
    Friend WithEvents RbListeTelefon As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnAdrGru2 As System.Windows.Forms.Button
    Friend WithEvents BtnAdrGru3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LbAdressgruppen2 As System.Windows.Forms.ListBox
    Friend WithEvents LbAdressgruppen3 As System.Windows.Forms.ListBox
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RbListeAdrUA As System.Windows.Forms.RadioButton
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents RbListeGeburtstag As System.Windows.Forms.RadioButton
    Friend WithEvents RbListeEtiketten As System.Windows.Forms.RadioButton
    Friend WithEvents RbListeSteuerkunden2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbBisAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbUACode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtSuchePLZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtSucheOrt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Rbundnicht2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rboder2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rbundnicht1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rboder1 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CbMitGesp As System.Windows.Forms.CheckBox
    Friend WithEvents CbmitAnsprechpersonen As System.Windows.Forms.CheckBox
    Friend WithEvents CbAdressgruppen1oder As System.Windows.Forms.CheckBox
    Friend WithEvents CbAdressgruppen2oder As System.Windows.Forms.CheckBox
    Friend WithEvents CbAdressgruppen3oder As System.Windows.Forms.CheckBox
    Friend WithEvents CbFrau As System.Windows.Forms.CheckBox
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CbnurMitUAdr As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusStaAdr))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.GbSort = New System.Windows.Forms.GroupBox()
        Me.RbSortOrt = New System.Windows.Forms.RadioButton()
        Me.RbSortPLZ = New System.Windows.Forms.RadioButton()
        Me.RbSortName = New System.Windows.Forms.RadioButton()
        Me.RbSortSuchschl = New System.Windows.Forms.RadioButton()
        Me.GbListe = New System.Windows.Forms.GroupBox()
        Me.CbFrau = New System.Windows.Forms.CheckBox()
        Me.RbListeEtiketten = New System.Windows.Forms.RadioButton()
        Me.RbListeAdrUA = New System.Windows.Forms.RadioButton()
        Me.RbListeSteuerkunden2 = New System.Windows.Forms.RadioButton()
        Me.RbListeGeburtstag = New System.Windows.Forms.RadioButton()
        Me.RbListeSteuerkunden = New System.Windows.Forms.RadioButton()
        Me.RbListeDetail = New System.Windows.Forms.RadioButton()
        Me.RbListeAdressen = New System.Windows.Forms.RadioButton()
        Me.RbListeTelefon = New System.Windows.Forms.RadioButton()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnAdrGru2 = New System.Windows.Forms.Button()
        Me.LbAdressgruppen2 = New System.Windows.Forms.ListBox()
        Me.BtnAdrGru3 = New System.Windows.Forms.Button()
        Me.LbAdressgruppen3 = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbBisAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbUACode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtSuchePLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Rbundnicht2 = New System.Windows.Forms.RadioButton()
        Me.Rboder2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rbundnicht1 = New System.Windows.Forms.RadioButton()
        Me.Rboder1 = New System.Windows.Forms.RadioButton()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CbMitGesp = New System.Windows.Forms.CheckBox()
        Me.CbmitAnsprechpersonen = New System.Windows.Forms.CheckBox()
        Me.CbAdressgruppen1oder = New System.Windows.Forms.CheckBox()
        Me.CbAdressgruppen2oder = New System.Windows.Forms.CheckBox()
        Me.CbAdressgruppen3oder = New System.Windows.Forms.CheckBox()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbnurMitUAdr = New System.Windows.Forms.CheckBox()
        Me.GbSort.SuspendLayout()
        Me.GbListe.SuspendLayout()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbUACode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSuchePLZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSucheOrt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GbSort
        '
        Me.GbSort.Controls.Add(Me.RbSortOrt)
        Me.GbSort.Controls.Add(Me.RbSortPLZ)
        Me.GbSort.Controls.Add(Me.RbSortName)
        Me.GbSort.Controls.Add(Me.RbSortSuchschl)
        Me.GbSort.Location = New System.Drawing.Point(432, 41)
        Me.GbSort.Name = "GbSort"
        Me.GbSort.Size = New System.Drawing.Size(208, 112)
        Me.GbSort.TabIndex = 21
        Me.GbSort.TabStop = False
        Me.GbSort.Text = "Sortierung"
        '
        'RbSortOrt
        '
        Me.RbSortOrt.AutoSize = True
        Me.RbSortOrt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortOrt.Location = New System.Drawing.Point(10, 76)
        Me.RbSortOrt.Name = "RbSortOrt"
        Me.RbSortOrt.Size = New System.Drawing.Size(67, 17)
        Me.RbSortOrt.TabIndex = 3
        Me.RbSortOrt.Text = "Ortschaft"
        '
        'RbSortPLZ
        '
        Me.RbSortPLZ.AutoSize = True
        Me.RbSortPLZ.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortPLZ.Location = New System.Drawing.Point(10, 56)
        Me.RbSortPLZ.Name = "RbSortPLZ"
        Me.RbSortPLZ.Size = New System.Drawing.Size(44, 17)
        Me.RbSortPLZ.TabIndex = 2
        Me.RbSortPLZ.Text = "PLZ"
        '
        'RbSortName
        '
        Me.RbSortName.AutoSize = True
        Me.RbSortName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortName.Location = New System.Drawing.Point(10, 36)
        Me.RbSortName.Name = "RbSortName"
        Me.RbSortName.Size = New System.Drawing.Size(52, 17)
        Me.RbSortName.TabIndex = 1
        Me.RbSortName.Text = "Name"
        '
        'RbSortSuchschl
        '
        Me.RbSortSuchschl.AutoSize = True
        Me.RbSortSuchschl.Checked = True
        Me.RbSortSuchschl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortSuchschl.Location = New System.Drawing.Point(10, 16)
        Me.RbSortSuchschl.Name = "RbSortSuchschl"
        Me.RbSortSuchschl.Size = New System.Drawing.Size(92, 17)
        Me.RbSortSuchschl.TabIndex = 0
        Me.RbSortSuchschl.TabStop = True
        Me.RbSortSuchschl.Text = "Suchschlüssel"
        '
        'GbListe
        '
        Me.GbListe.Controls.Add(Me.CbFrau)
        Me.GbListe.Controls.Add(Me.RbListeEtiketten)
        Me.GbListe.Controls.Add(Me.RbListeAdrUA)
        Me.GbListe.Controls.Add(Me.RbListeSteuerkunden2)
        Me.GbListe.Controls.Add(Me.RbListeGeburtstag)
        Me.GbListe.Controls.Add(Me.RbListeSteuerkunden)
        Me.GbListe.Controls.Add(Me.RbListeDetail)
        Me.GbListe.Controls.Add(Me.RbListeAdressen)
        Me.GbListe.Controls.Add(Me.RbListeTelefon)
        Me.GbListe.Location = New System.Drawing.Point(176, 41)
        Me.GbListe.Name = "GbListe"
        Me.GbListe.Size = New System.Drawing.Size(248, 184)
        Me.GbListe.TabIndex = 20
        Me.GbListe.TabStop = False
        Me.GbListe.Text = "Liste"
        '
        'CbFrau
        '
        Me.CbFrau.AutoSize = True
        Me.CbFrau.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbFrau.Location = New System.Drawing.Point(164, 136)
        Me.CbFrau.Name = "CbFrau"
        Me.CbFrau.Size = New System.Drawing.Size(73, 17)
        Me.CbFrau.TabIndex = 8
        Me.CbFrau.Text = "mit Partner"
        '
        'RbListeEtiketten
        '
        Me.RbListeEtiketten.AutoSize = True
        Me.RbListeEtiketten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeEtiketten.Location = New System.Drawing.Point(16, 156)
        Me.RbListeEtiketten.Name = "RbListeEtiketten"
        Me.RbListeEtiketten.Size = New System.Drawing.Size(78, 17)
        Me.RbListeEtiketten.TabIndex = 7
        Me.RbListeEtiketten.Text = "&8. Etiketten"
        '
        'RbListeAdrUA
        '
        Me.RbListeAdrUA.AutoSize = True
        Me.RbListeAdrUA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeAdrUA.Location = New System.Drawing.Point(16, 56)
        Me.RbListeAdrUA.Name = "RbListeAdrUA"
        Me.RbListeAdrUA.Size = New System.Drawing.Size(174, 17)
        Me.RbListeAdrUA.TabIndex = 2
        Me.RbListeAdrUA.Text = "&3. Adressliste mit Unteradressen"
        '
        'RbListeSteuerkunden2
        '
        Me.RbListeSteuerkunden2.AutoSize = True
        Me.RbListeSteuerkunden2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeSteuerkunden2.Location = New System.Drawing.Point(16, 116)
        Me.RbListeSteuerkunden2.Name = "RbListeSteuerkunden2"
        Me.RbListeSteuerkunden2.Size = New System.Drawing.Size(144, 17)
        Me.RbListeSteuerkunden2.TabIndex = 5
        Me.RbListeSteuerkunden2.Text = "&6. Steuerkundenliste kurz"
        '
        'RbListeGeburtstag
        '
        Me.RbListeGeburtstag.AutoSize = True
        Me.RbListeGeburtstag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeGeburtstag.Location = New System.Drawing.Point(16, 136)
        Me.RbListeGeburtstag.Name = "RbListeGeburtstag"
        Me.RbListeGeburtstag.Size = New System.Drawing.Size(111, 17)
        Me.RbListeGeburtstag.TabIndex = 6
        Me.RbListeGeburtstag.Text = "&7. &Geburtstagsliste"
        '
        'RbListeSteuerkunden
        '
        Me.RbListeSteuerkunden.AutoSize = True
        Me.RbListeSteuerkunden.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeSteuerkunden.Location = New System.Drawing.Point(16, 96)
        Me.RbListeSteuerkunden.Name = "RbListeSteuerkunden"
        Me.RbListeSteuerkunden.Size = New System.Drawing.Size(121, 17)
        Me.RbListeSteuerkunden.TabIndex = 4
        Me.RbListeSteuerkunden.Text = "&5. Steuerkundenliste"
        '
        'RbListeDetail
        '
        Me.RbListeDetail.AutoSize = True
        Me.RbListeDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeDetail.Location = New System.Drawing.Point(16, 76)
        Me.RbListeDetail.Name = "RbListeDetail"
        Me.RbListeDetail.Size = New System.Drawing.Size(81, 17)
        Me.RbListeDetail.TabIndex = 3
        Me.RbListeDetail.Text = "&4. Detailliste"
        '
        'RbListeAdressen
        '
        Me.RbListeAdressen.AutoSize = True
        Me.RbListeAdressen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeAdressen.Location = New System.Drawing.Point(16, 36)
        Me.RbListeAdressen.Name = "RbListeAdressen"
        Me.RbListeAdressen.Size = New System.Drawing.Size(86, 17)
        Me.RbListeAdressen.TabIndex = 1
        Me.RbListeAdressen.Text = "&2. Adressliste"
        '
        'RbListeTelefon
        '
        Me.RbListeTelefon.AutoSize = True
        Me.RbListeTelefon.Checked = True
        Me.RbListeTelefon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbListeTelefon.Location = New System.Drawing.Point(16, 16)
        Me.RbListeTelefon.Name = "RbListeTelefon"
        Me.RbListeTelefon.Size = New System.Drawing.Size(90, 17)
        Me.RbListeTelefon.TabIndex = 0
        Me.RbListeTelefon.TabStop = True
        Me.RbListeTelefon.Text = "&1. Telefonliste"
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(436, 353)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe hinzufügen")
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(176, 353)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 67)
        Me.LbAdressgruppen.TabIndex = 235
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 353)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 234
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 255)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 233
        Me.Label3.Text = "bis Adresse"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 232)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 232
        Me.Label2.Text = "von Adresse"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAdrGru2
        '
        Me.BtnAdrGru2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru2.Image = CType(resources.GetObject("BtnAdrGru2.Image"), System.Drawing.Image)
        Me.BtnAdrGru2.Location = New System.Drawing.Point(436, 455)
        Me.BtnAdrGru2.Name = "BtnAdrGru2"
        Me.BtnAdrGru2.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru2.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru2, "Adressgruppe hinzufügen")
        '
        'LbAdressgruppen2
        '
        Me.LbAdressgruppen2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen2.Enabled = False
        Me.LbAdressgruppen2.Location = New System.Drawing.Point(176, 455)
        Me.LbAdressgruppen2.Name = "LbAdressgruppen2"
        Me.LbAdressgruppen2.Size = New System.Drawing.Size(256, 67)
        Me.LbAdressgruppen2.TabIndex = 238
        '
        'BtnAdrGru3
        '
        Me.BtnAdrGru3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru3.Image = CType(resources.GetObject("BtnAdrGru3.Image"), System.Drawing.Image)
        Me.BtnAdrGru3.Location = New System.Drawing.Point(436, 557)
        Me.BtnAdrGru3.Name = "BtnAdrGru3"
        Me.BtnAdrGru3.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru3.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru3, "Adressgruppe hinzufügen")
        '
        'LbAdressgruppen3
        '
        Me.LbAdressgruppen3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen3.Enabled = False
        Me.LbAdressgruppen3.Location = New System.Drawing.Point(178, 557)
        Me.LbAdressgruppen3.Name = "LbAdressgruppen3"
        Me.LbAdressgruppen3.Size = New System.Drawing.Size(256, 67)
        Me.LbAdressgruppen3.TabIndex = 241
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 329)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 246
        Me.Label5.Text = "Ort"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 304)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 20)
        Me.Label6.TabIndex = 245
        Me.Label6.Text = "Postleitzahl"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel"), New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@AdressenId", System.Data.SqlDbType.Int, 4, "AdressenId")})
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=WS01;packet size=4096;user id=siemi;data source=sqlserver.example" & _
            ";persist security info=False;initial catalog=SIEMI_Mandant"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenId" & _
            ", Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel")})
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.InsertCommand = Me.SqlInsertCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mAdressen", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AdressenId", "AdressenId"), New System.Data.Common.DataColumnMapping("Suchschluessel", "Suchschluessel")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschluess" & _
            "el = @Original_Suchschluessel)"
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT AdressenId, Suchschluessel FROM mAdressen"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel"), New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@AdressenId", System.Data.SqlDbType.Int, 4, "AdressenId")})
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.DeleteCommand = Me.SqlDeleteCommand2
        Me.SqlDataAdapter2.InsertCommand = Me.SqlInsertCommand2
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mAdressen", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AdressenId", "AdressenId"), New System.Data.Common.DataColumnMapping("Suchschluessel", "Suchschluessel")})})
        Me.SqlDataAdapter2.UpdateCommand = Me.SqlUpdateCommand2
        '
        'SqlDeleteCommand2
        '
        Me.SqlDeleteCommand2.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschluess" & _
            "el = @Original_Suchschluessel)"
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenId" & _
            ", Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
        Me.SqlInsertCommand2.Connection = Me.SqlConnection1
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT AdressenId, Suchschluessel FROM mAdressen"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection1
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 281)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 248
        Me.Label7.Text = "Unteradressencode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(176, 711)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 15
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 685)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 250
        Me.Label8.Text = "Drucker"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(257, 12)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 31
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(176, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbBisAdr
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisAdr.Appearance = Appearance1
        Me.CmbBisAdr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisAdr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisAdr.DataMember = "mAdressen"
        Me.CmbBisAdr.DisplayMember = "Suchschluessel"
        Me.CmbBisAdr.HasMRUList = True
        Me.CmbBisAdr.LimitToList = True
        Me.CmbBisAdr.Location = New System.Drawing.Point(176, 259)
        Me.CmbBisAdr.MaxLength = 50
        Me.CmbBisAdr.Name = "CmbBisAdr"
        Me.CmbBisAdr.Nullable = False
        Me.CmbBisAdr.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisAdr.TabIndex = 1
        Me.CmbBisAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonAdr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonAdr.Appearance = Appearance2
        Me.CmbVonAdr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonAdr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonAdr.DataMember = "mAdressen"
        Me.CmbVonAdr.DisplayMember = "Suchschluessel"
        Me.CmbVonAdr.HasMRUList = True
        Me.CmbVonAdr.LimitToList = True
        Me.CmbVonAdr.Location = New System.Drawing.Point(176, 234)
        Me.CmbVonAdr.MaxLength = 50
        Me.CmbVonAdr.Name = "CmbVonAdr"
        Me.CmbVonAdr.Nullable = False
        Me.CmbVonAdr.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonAdr.TabIndex = 0
        Me.CmbVonAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonAdr.ValueMember = ""
        '
        'CmbUACode
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbUACode.Appearance = Appearance3
        Me.CmbUACode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbUACode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbUACode.HasMRUList = True
        Me.CmbUACode.LimitToList = True
        Me.CmbUACode.Location = New System.Drawing.Point(176, 282)
        Me.CmbUACode.MaxLength = 50
        Me.CmbUACode.Name = "CmbUACode"
        Me.CmbUACode.Nullable = False
        Me.CmbUACode.Size = New System.Drawing.Size(150, 19)
        Me.CmbUACode.TabIndex = 2
        Me.CmbUACode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtSuchePLZ
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSuchePLZ.Appearance = Appearance4
        Me.TxtSuchePLZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSuchePLZ.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSuchePLZ.Location = New System.Drawing.Point(176, 305)
        Me.TxtSuchePLZ.MaxLength = 40
        Me.TxtSuchePLZ.Name = "TxtSuchePLZ"
        Me.TxtSuchePLZ.Size = New System.Drawing.Size(96, 19)
        Me.TxtSuchePLZ.TabIndex = 3
        '
        'TxtSucheOrt
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheOrt.Appearance = Appearance5
        Me.TxtSucheOrt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSucheOrt.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSucheOrt.Location = New System.Drawing.Point(176, 330)
        Me.TxtSucheOrt.MaxLength = 40
        Me.TxtSucheOrt.Name = "TxtSucheOrt"
        Me.TxtSucheOrt.Size = New System.Drawing.Size(256, 19)
        Me.TxtSucheOrt.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Rbundnicht2)
        Me.GroupBox2.Controls.Add(Me.Rboder2)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 550)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(162, 102)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        '
        'Rbundnicht2
        '
        Me.Rbundnicht2.AutoSize = True
        Me.Rbundnicht2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Rbundnicht2.Location = New System.Drawing.Point(10, 42)
        Me.Rbundnicht2.Name = "Rbundnicht2"
        Me.Rbundnicht2.Size = New System.Drawing.Size(142, 17)
        Me.Rbundnicht2.TabIndex = 1
        Me.Rbundnicht2.Text = "und nicht Adressgruppen"
        Me.Rbundnicht2.UseVisualStyleBackColor = True
        '
        'Rboder2
        '
        Me.Rboder2.AutoSize = True
        Me.Rboder2.Checked = True
        Me.Rboder2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Rboder2.Location = New System.Drawing.Point(10, 19)
        Me.Rboder2.Name = "Rboder2"
        Me.Rboder2.Size = New System.Drawing.Size(119, 17)
        Me.Rboder2.TabIndex = 0
        Me.Rboder2.TabStop = True
        Me.Rboder2.Text = "oder Adressgruppen"
        Me.Rboder2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rbundnicht1)
        Me.GroupBox1.Controls.Add(Me.Rboder1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 449)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 101)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'Rbundnicht1
        '
        Me.Rbundnicht1.AutoSize = True
        Me.Rbundnicht1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Rbundnicht1.Location = New System.Drawing.Point(10, 42)
        Me.Rbundnicht1.Name = "Rbundnicht1"
        Me.Rbundnicht1.Size = New System.Drawing.Size(142, 17)
        Me.Rbundnicht1.TabIndex = 1
        Me.Rbundnicht1.Text = "und nicht Adressgruppen"
        Me.Rbundnicht1.UseVisualStyleBackColor = True
        '
        'Rboder1
        '
        Me.Rboder1.AutoSize = True
        Me.Rboder1.Checked = True
        Me.Rboder1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Rboder1.Location = New System.Drawing.Point(10, 19)
        Me.Rboder1.Name = "Rboder1"
        Me.Rboder1.Size = New System.Drawing.Size(119, 17)
        Me.Rboder1.TabIndex = 0
        Me.Rboder1.TabStop = True
        Me.Rboder1.Text = "oder Adressgruppen"
        Me.Rboder1.UseVisualStyleBackColor = True
        '
        'ComboInstalledPrinters
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance6
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(176, 686)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(256, 19)
        Me.ComboInstalledPrinters.TabIndex = 14
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbMitGesp
        '
        Me.CbMitGesp.AutoSize = True
        Me.CbMitGesp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitGesp.Location = New System.Drawing.Point(442, 159)
        Me.CbMitGesp.Name = "CbMitGesp"
        Me.CbMitGesp.Size = New System.Drawing.Size(136, 17)
        Me.CbMitGesp.TabIndex = 22
        Me.CbMitGesp.Text = "inkl. gesperrte Adressen"
        '
        'CbmitAnsprechpersonen
        '
        Me.CbmitAnsprechpersonen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbmitAnsprechpersonen.Location = New System.Drawing.Point(442, 177)
        Me.CbmitAnsprechpersonen.Name = "CbmitAnsprechpersonen"
        Me.CbmitAnsprechpersonen.Size = New System.Drawing.Size(209, 24)
        Me.CbmitAnsprechpersonen.TabIndex = 23
        Me.CbmitAnsprechpersonen.Text = "mit Ansprechpersonen (Listen 1,2,4)"
        '
        'CbAdressgruppen1oder
        '
        Me.CbAdressgruppen1oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen1oder.Location = New System.Drawing.Point(467, 353)
        Me.CbAdressgruppen1oder.Name = "CbAdressgruppen1oder"
        Me.CbAdressgruppen1oder.Size = New System.Drawing.Size(209, 24)
        Me.CbAdressgruppen1oder.TabIndex = 6
        Me.CbAdressgruppen1oder.Text = "Gruppen mit oder verknüpft"
        '
        'CbAdressgruppen2oder
        '
        Me.CbAdressgruppen2oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen2oder.Location = New System.Drawing.Point(467, 455)
        Me.CbAdressgruppen2oder.Name = "CbAdressgruppen2oder"
        Me.CbAdressgruppen2oder.Size = New System.Drawing.Size(209, 24)
        Me.CbAdressgruppen2oder.TabIndex = 9
        Me.CbAdressgruppen2oder.Text = "Gruppen mit oder verknüpft"
        '
        'CbAdressgruppen3oder
        '
        Me.CbAdressgruppen3oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen3oder.Location = New System.Drawing.Point(467, 557)
        Me.CbAdressgruppen3oder.Name = "CbAdressgruppen3oder"
        Me.CbAdressgruppen3oder.Size = New System.Drawing.Size(209, 24)
        Me.CbAdressgruppen3oder.TabIndex = 12
        Me.CbAdressgruppen3oder.Text = "Gruppen mit oder verknüpft"
        '
        'CmbExport
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance7
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(176, 661)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 13
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 660)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 282
        Me.Label4.Text = "Export Format"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbnurMitUAdr
        '
        Me.CbnurMitUAdr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbnurMitUAdr.Location = New System.Drawing.Point(442, 201)
        Me.CbnurMitUAdr.Name = "CbnurMitUAdr"
        Me.CbnurMitUAdr.Size = New System.Drawing.Size(209, 24)
        Me.CbnurMitUAdr.TabIndex = 24
        Me.CbnurMitUAdr.Text = "nur Adressen mit Unteradressen"
        '
        'FrmAusStaAdr
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(806, 741)
        Me.Controls.Add(Me.CbnurMitUAdr)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CbAdressgruppen3oder)
        Me.Controls.Add(Me.CbAdressgruppen2oder)
        Me.Controls.Add(Me.CbAdressgruppen1oder)
        Me.Controls.Add(Me.CbmitAnsprechpersonen)
        Me.Controls.Add(Me.CbMitGesp)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TxtSucheOrt)
        Me.Controls.Add(Me.TxtSuchePLZ)
        Me.Controls.Add(Me.CmbUACode)
        Me.Controls.Add(Me.CmbBisAdr)
        Me.Controls.Add(Me.CmbVonAdr)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BtnAdrGru3)
        Me.Controls.Add(Me.LbAdressgruppen3)
        Me.Controls.Add(Me.BtnAdrGru2)
        Me.Controls.Add(Me.LbAdressgruppen2)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GbListe)
        Me.Controls.Add(Me.GbSort)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(685, 750)
        Me.Name = "FrmAusStaAdr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Stammdaten - Adressen"
        Me.GbSort.ResumeLayout(False)
        Me.GbSort.PerformLayout()
        Me.GbListe.ResumeLayout(False)
        Me.GbListe.PerformLayout()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbUACode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSuchePLZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSucheOrt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
