Partial Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusRapMit1))
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.LblBisPro = New System.Windows.Forms.Label()
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbIstzeitenvergleich = New System.Windows.Forms.RadioButton()
        Me.RbTagesübersicht = New System.Windows.Forms.RadioButton()
        Me.RbMitZeit = New System.Windows.Forms.RadioButton()
        Me.RbMitBetrProTag = New System.Windows.Forms.RadioButton()
        Me.RbMitBetr = New System.Windows.Forms.RadioButton()
        Me.RbohneBetrProTag = New System.Windows.Forms.RadioButton()
        Me.RbOhneBetr = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbAufgaben = New System.Windows.Forms.RadioButton()
        Me.RbFakturierte = New System.Windows.Forms.RadioButton()
        Me.RbOffene = New System.Windows.Forms.RadioButton()
        Me.RbAlle = New System.Windows.Forms.RadioButton()
        Me.RbBudget = New System.Windows.Forms.RadioButton()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.Zeitbereich = New System.Windows.Forms.GroupBox()
        Me.CbVisum1 = New System.Windows.Forms.CheckBox()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UneRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.RbZeitbereich = New System.Windows.Forms.RadioButton()
        Me.RbRapNr = New System.Windows.Forms.RadioButton()
        Me.LblBis = New System.Windows.Forms.Label()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbErfassung = New System.Windows.Forms.RadioButton()
        Me.RbRapDat = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CbNurNichtAbgegeben = New System.Windows.Forms.CheckBox()
        Me.CbDetailQuer = New System.Windows.Forms.CheckBox()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbMitBemIntern = New System.Windows.Forms.CheckBox()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Zeitbereich.SuspendLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 296)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 14
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 320)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 344)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(96, 20)
        Me.LblVonPro.TabIndex = 188
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisPro
        '
        Me.LblBisPro.Location = New System.Drawing.Point(8, 368)
        Me.LblBisPro.Name = "LblBisPro"
        Me.LblBisPro.Size = New System.Drawing.Size(96, 20)
        Me.LblBisPro.TabIndex = 19
        Me.LblBisPro.Text = "bis Projekt"
        Me.LblBisPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(501, 344)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(97, 20)
        Me.LblVonProNr.TabIndex = 24
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(501, 369)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(97, 20)
        Me.LblBisProNr.TabIndex = 25
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 392)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "von Leistungscode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 417)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "bis Leistungscode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 442)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Abteilung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbIstzeitenvergleich)
        Me.GroupBox1.Controls.Add(Me.RbTagesübersicht)
        Me.GroupBox1.Controls.Add(Me.RbMitZeit)
        Me.GroupBox1.Controls.Add(Me.RbMitBetrProTag)
        Me.GroupBox1.Controls.Add(Me.RbMitBetr)
        Me.GroupBox1.Controls.Add(Me.RbohneBetrProTag)
        Me.GroupBox1.Controls.Add(Me.RbOhneBetr)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 165)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liste"
        '
        'RbIstzeitenvergleich
        '
        Me.RbIstzeitenvergleich.AutoSize = True
        Me.RbIstzeitenvergleich.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbIstzeitenvergleich.Location = New System.Drawing.Point(16, 138)
        Me.RbIstzeitenvergleich.Name = "RbIstzeitenvergleich"
        Me.RbIstzeitenvergleich.Size = New System.Drawing.Size(106, 17)
        Me.RbIstzeitenvergleich.TabIndex = 6
        Me.RbIstzeitenvergleich.Text = "Istzeitenvergleich"
        '
        'RbTagesübersicht
        '
        Me.RbTagesübersicht.AutoSize = True
        Me.RbTagesübersicht.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbTagesübersicht.Location = New System.Drawing.Point(16, 118)
        Me.RbTagesübersicht.Name = "RbTagesübersicht"
        Me.RbTagesübersicht.Size = New System.Drawing.Size(97, 17)
        Me.RbTagesübersicht.TabIndex = 5
        Me.RbTagesübersicht.Text = "Tagesübersicht"
        '
        'RbMitZeit
        '
        Me.RbMitZeit.AutoSize = True
        Me.RbMitZeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMitZeit.Location = New System.Drawing.Point(16, 98)
        Me.RbMitZeit.Name = "RbMitZeit"
        Me.RbMitZeit.Size = New System.Drawing.Size(135, 17)
        Me.RbMitZeit.TabIndex = 4
        Me.RbMitZeit.Text = "Rapporte mit Arbeitszeit"
        '
        'RbMitBetrProTag
        '
        Me.RbMitBetrProTag.AutoSize = True
        Me.RbMitBetrProTag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMitBetrProTag.Location = New System.Drawing.Point(16, 78)
        Me.RbMitBetrProTag.Name = "RbMitBetrProTag"
        Me.RbMitBetrProTag.Size = New System.Drawing.Size(132, 17)
        Me.RbMitBetrProTag.TabIndex = 3
        Me.RbMitBetrProTag.Text = "Rapporte mit CHF/Tag"
        '
        'RbMitBetr
        '
        Me.RbMitBetr.AutoSize = True
        Me.RbMitBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMitBetr.Location = New System.Drawing.Point(16, 58)
        Me.RbMitBetr.Name = "RbMitBetr"
        Me.RbMitBetr.Size = New System.Drawing.Size(108, 17)
        Me.RbMitBetr.TabIndex = 2
        Me.RbMitBetr.Text = "Rapporte mit CHF"
        '
        'RbohneBetrProTag
        '
        Me.RbohneBetrProTag.AutoSize = True
        Me.RbohneBetrProTag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbohneBetrProTag.Location = New System.Drawing.Point(16, 38)
        Me.RbohneBetrProTag.Name = "RbohneBetrProTag"
        Me.RbohneBetrProTag.Size = New System.Drawing.Size(159, 17)
        Me.RbohneBetrProTag.TabIndex = 1
        Me.RbohneBetrProTag.Text = "Rapporte ohne CHF pro Tag"
        '
        'RbOhneBetr
        '
        Me.RbOhneBetr.AutoSize = True
        Me.RbOhneBetr.Checked = True
        Me.RbOhneBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOhneBetr.Location = New System.Drawing.Point(16, 18)
        Me.RbOhneBetr.Name = "RbOhneBetr"
        Me.RbOhneBetr.Size = New System.Drawing.Size(119, 17)
        Me.RbOhneBetr.TabIndex = 0
        Me.RbOhneBetr.TabStop = True
        Me.RbOhneBetr.Text = "Rapporte ohne CHF"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbAufgaben)
        Me.GroupBox2.Controls.Add(Me.RbFakturierte)
        Me.GroupBox2.Controls.Add(Me.RbOffene)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbBudget)
        Me.GroupBox2.Location = New System.Drawing.Point(317, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(205, 122)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Leistungen"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.AutoSize = True
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(16, 76)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(70, 17)
        Me.RbAufgaben.TabIndex = 3
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbFakturierte
        '
        Me.RbFakturierte.AutoSize = True
        Me.RbFakturierte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbFakturierte.Location = New System.Drawing.Point(16, 56)
        Me.RbFakturierte.Name = "RbFakturierte"
        Me.RbFakturierte.Size = New System.Drawing.Size(173, 17)
        Me.RbFakturierte.TabIndex = 2
        Me.RbFakturierte.Text = "fakturierte Leistungen Rapporte"
        '
        'RbOffene
        '
        Me.RbOffene.AutoSize = True
        Me.RbOffene.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOffene.Location = New System.Drawing.Point(16, 36)
        Me.RbOffene.Name = "RbOffene"
        Me.RbOffene.Size = New System.Drawing.Size(156, 17)
        Me.RbOffene.TabIndex = 1
        Me.RbOffene.Text = "offene Leistungen Rapporte"
        '
        'RbAlle
        '
        Me.RbAlle.AutoSize = True
        Me.RbAlle.Checked = True
        Me.RbAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlle.Location = New System.Drawing.Point(16, 18)
        Me.RbAlle.Name = "RbAlle"
        Me.RbAlle.Size = New System.Drawing.Size(142, 17)
        Me.RbAlle.TabIndex = 0
        Me.RbAlle.TabStop = True
        Me.RbAlle.Text = "alle Leistungen Rapporte"
        '
        'RbBudget
        '
        Me.RbBudget.AutoSize = True
        Me.RbBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBudget.Location = New System.Drawing.Point(16, 96)
        Me.RbBudget.Name = "RbBudget"
        Me.RbBudget.Size = New System.Drawing.Size(58, 17)
        Me.RbBudget.TabIndex = 4
        Me.RbBudget.Text = "Budget"
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.InsertCommand = Me.SqlInsertCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer"), New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = resources.GetString("SqlDeleteCommand1.CommandText")
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=WORKSTATION01;packet size=4096;user id=siemi;data source=dbserver.e" &
    "xample;persist security info=False;initial catalog=SIEMI_Demo"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = resources.GetString("SqlInsertCommand1.CommandText")
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId")})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.DeleteCommand = Me.SqlDeleteCommand2
        Me.SqlDataAdapter2.InsertCommand = Me.SqlInsertCommand2
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer"), New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId")})})
        Me.SqlDataAdapter2.UpdateCommand = Me.SqlUpdateCommand2
        '
        'SqlDeleteCommand2
        '
        Me.SqlDeleteCommand2.CommandText = resources.GetString("SqlDeleteCommand2.CommandText")
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = resources.GetString("SqlInsertCommand2.CommandText")
        Me.SqlInsertCommand2.Connection = Me.SqlConnection1
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'Zeitbereich
        '
        Me.Zeitbereich.Controls.Add(Me.CbVisum1)
        Me.Zeitbereich.Controls.Add(Me.DtpBisDat)
        Me.Zeitbereich.Controls.Add(Me.DtpVonDat)
        Me.Zeitbereich.Controls.Add(Me.UneRapNr)
        Me.Zeitbereich.Controls.Add(Me.RbZeitbereich)
        Me.Zeitbereich.Controls.Add(Me.RbRapNr)
        Me.Zeitbereich.Controls.Add(Me.LblBis)
        Me.Zeitbereich.Location = New System.Drawing.Point(112, 211)
        Me.Zeitbereich.Name = "Zeitbereich"
        Me.Zeitbereich.Size = New System.Drawing.Size(660, 80)
        Me.Zeitbereich.TabIndex = 16
        Me.Zeitbereich.TabStop = False
        Me.Zeitbereich.Text = "Zeitbereich"
        '
        'CbVisum1
        '
        Me.CbVisum1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbVisum1.Location = New System.Drawing.Point(328, 48)
        Me.CbVisum1.Name = "CbVisum1"
        Me.CbVisum1.Size = New System.Drawing.Size(326, 24)
        Me.CbVisum1.TabIndex = 5
        Me.CbVisum1.Text = "Rapport abgegeben"
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance44.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance44
        Me.DtpBisDat.Location = New System.Drawing.Point(230, 51)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(88, 19)
        Me.DtpBisDat.TabIndex = 4
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance49.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance49
        Me.DtpVonDat.Location = New System.Drawing.Point(104, 51)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(88, 19)
        Me.DtpVonDat.TabIndex = 3
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneRapNr
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneRapNr.Appearance = Appearance14
        Me.UneRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRapNr.Location = New System.Drawing.Point(104, 26)
        Me.UneRapNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneRapNr.Name = "UneRapNr"
        Me.UneRapNr.NullText = "0"
        Me.UneRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRapNr.Size = New System.Drawing.Size(88, 19)
        Me.UneRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UneRapNr.TabIndex = 1
        Me.UneRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneRapNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'RbZeitbereich
        '
        Me.RbZeitbereich.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbZeitbereich.Location = New System.Drawing.Point(8, 48)
        Me.RbZeitbereich.Name = "RbZeitbereich"
        Me.RbZeitbereich.Size = New System.Drawing.Size(90, 24)
        Me.RbZeitbereich.TabIndex = 2
        Me.RbZeitbereich.Text = "Datum von"
        '
        'RbRapNr
        '
        Me.RbRapNr.Checked = True
        Me.RbRapNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbRapNr.Location = New System.Drawing.Point(8, 23)
        Me.RbRapNr.Name = "RbRapNr"
        Me.RbRapNr.Size = New System.Drawing.Size(88, 24)
        Me.RbRapNr.TabIndex = 0
        Me.RbRapNr.TabStop = True
        Me.RbRapNr.Text = "Rapport-Nr."
        '
        'LblBis
        '
        Me.LblBis.Location = New System.Drawing.Point(200, 50)
        Me.LblBis.Name = "LblBis"
        Me.LblBis.Size = New System.Drawing.Size(24, 20)
        Me.LblBis.TabIndex = 137
        Me.LblBis.Text = "bis"
        Me.LblBis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 617)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 13
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbErfassung)
        Me.GroupBox3.Controls.Add(Me.RbRapDat)
        Me.GroupBox3.Location = New System.Drawing.Point(540, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(232, 63)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sortierung"
        '
        'RbErfassung
        '
        Me.RbErfassung.AutoSize = True
        Me.RbErfassung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbErfassung.Location = New System.Drawing.Point(16, 36)
        Me.RbErfassung.Name = "RbErfassung"
        Me.RbErfassung.Size = New System.Drawing.Size(183, 17)
        Me.RbErfassung.TabIndex = 1
        Me.RbErfassung.Text = "Rapportdatum, gemäss Erfassung"
        '
        'RbRapDat
        '
        Me.RbRapDat.AutoSize = True
        Me.RbRapDat.Checked = True
        Me.RbRapDat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbRapDat.Location = New System.Drawing.Point(16, 18)
        Me.RbRapDat.Name = "RbRapDat"
        Me.RbRapDat.Size = New System.Drawing.Size(176, 17)
        Me.RbRapDat.TabIndex = 0
        Me.RbRapDat.TabStop = True
        Me.RbRapDat.Text = "Rapportdatum, Projekt, Leistung"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 592)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007CommandButton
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
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007CommandButton
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbVonMit
        '
        Appearance45.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance45
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(112, 297)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 0
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance48.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance48
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(112, 321)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 1
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisProNr
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance7
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(606, 369)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisProNr.TabIndex = 6
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteId"
        '
        'CmbVonProNr
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance9
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(606, 344)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonProNr.TabIndex = 5
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteId"
        '
        'CmbBisPro
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance10
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.HasMRUList = True
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(112, 369)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Nullable = False
        Me.CmbBisPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisPro.TabIndex = 4
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisPro.ValueMember = "ProjekteId"
        '
        'CmbVonPro
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance11
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.HasMRUList = True
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(112, 345)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Nullable = False
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 3
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'CmbBisLst
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.Appearance = Appearance16
        Me.CmbBisLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.HasMRUList = True
        Me.CmbBisLst.LimitToList = True
        Me.CmbBisLst.Location = New System.Drawing.Point(112, 418)
        Me.CmbBisLst.MaxLength = 50
        Me.CmbBisLst.Name = "CmbBisLst"
        Me.CmbBisLst.Nullable = False
        Me.CmbBisLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisLst.TabIndex = 8
        Me.CmbBisLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonLst
        '
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.Appearance = Appearance18
        Me.CmbVonLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.HasMRUList = True
        Me.CmbVonLst.LimitToList = True
        Me.CmbVonLst.Location = New System.Drawing.Point(112, 393)
        Me.CmbVonLst.MaxLength = 50
        Me.CmbVonLst.Name = "CmbVonLst"
        Me.CmbVonLst.Nullable = False
        Me.CmbVonLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonLst.TabIndex = 7
        Me.CmbVonLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance12
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 592)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(370, 19)
        Me.ComboInstalledPrinters.TabIndex = 12
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance15
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 443)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 9
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbNurNichtAbgegeben
        '
        Me.CbNurNichtAbgegeben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNurNichtAbgegeben.Location = New System.Drawing.Point(333, 166)
        Me.CbNurNichtAbgegeben.Name = "CbNurNichtAbgegeben"
        Me.CbNurNichtAbgegeben.Size = New System.Drawing.Size(189, 24)
        Me.CbNurNichtAbgegeben.TabIndex = 16
        Me.CbNurNichtAbgegeben.Text = "nur nicht abgegebene Rapporte"
        '
        'CbDetailQuer
        '
        Me.CbDetailQuer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDetailQuer.Location = New System.Drawing.Point(556, 134)
        Me.CbDetailQuer.Name = "CbDetailQuer"
        Me.CbDetailQuer.Size = New System.Drawing.Size(189, 24)
        Me.CbDetailQuer.TabIndex = 19
        Me.CbDetailQuer.Text = "Detailliste (Querformat)"
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(112, 468)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbProjektGruppen.TabIndex = 10
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(376, 468)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 11
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 465)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 195
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbExport
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance1
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 567)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 275
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 566)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.TabIndex = 276
        Me.Label3.Text = "Export Format"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitBemIntern
        '
        Me.CbMitBemIntern.AutoSize = True
        Me.CbMitBemIntern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitBemIntern.Location = New System.Drawing.Point(556, 116)
        Me.CbMitBemIntern.Name = "CbMitBemIntern"
        Me.CbMitBemIntern.Size = New System.Drawing.Size(128, 17)
        Me.CbMitBemIntern.TabIndex = 18
        Me.CbMitBemIntern.Text = "mit Bemerkung (intern)"
        '
        'FrmAusRapMit1
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(791, 654)
        Me.Controls.Add(Me.CbMitBemIntern)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.CbDetailQuer)
        Me.Controls.Add(Me.CbNurNichtAbgegeben)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.CmbBisLst)
        Me.Controls.Add(Me.CmbVonLst)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.Zeitbereich)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblBisPro)
        Me.Controls.Add(Me.LblVonPro)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(790, 550)
        Me.Name = "FrmAusRapMit1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Rapporte - Mitarbeiter"
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Zeitbereich.ResumeLayout(False)
        Me.Zeitbereich.PerformLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
