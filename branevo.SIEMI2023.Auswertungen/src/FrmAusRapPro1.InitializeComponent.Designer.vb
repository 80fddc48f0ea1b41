Partial Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusRapPro1))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbAufgaben = New System.Windows.Forms.RadioButton()
        Me.RbFakturierte = New System.Windows.Forms.RadioButton()
        Me.RbOffene = New System.Windows.Forms.RadioButton()
        Me.RbAlle = New System.Windows.Forms.RadioButton()
        Me.RbBudget = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbmitFakNr = New System.Windows.Forms.RadioButton()
        Me.RbUeMit = New System.Windows.Forms.RadioButton()
        Me.RbMandmitBetr = New System.Windows.Forms.RadioButton()
        Me.RbMandohneBetr = New System.Windows.Forms.RadioButton()
        Me.RbmitBetr = New System.Windows.Forms.RadioButton()
        Me.RbOhneBetr = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblBisPro = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbGruppeLst = New System.Windows.Forms.RadioButton()
        Me.RbGruppeMit = New System.Windows.Forms.RadioButton()
        Me.RbGruppeKeine = New System.Windows.Forms.RadioButton()
        Me.CbohneNV = New System.Windows.Forms.CheckBox()
        Me.CbohneBar = New System.Windows.Forms.CheckBox()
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
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsAbteilung1 = New branevo.SIEMI2023.Auswertungen.dsAbteilung()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbMitarbeiter = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.CbDetailQuer = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmbLeistungenGruppen = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBohneAkonto = New System.Windows.Forms.CheckBox()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbMitBemIntern = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsAbteilung1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbMitarbeiter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungenGruppen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbAufgaben)
        Me.GroupBox2.Controls.Add(Me.RbFakturierte)
        Me.GroupBox2.Controls.Add(Me.RbOffene)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbBudget)
        Me.GroupBox2.Location = New System.Drawing.Point(304, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 151)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Leistungen"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(16, 76)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(72, 24)
        Me.RbAufgaben.TabIndex = 3
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbFakturierte
        '
        Me.RbFakturierte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbFakturierte.Location = New System.Drawing.Point(16, 56)
        Me.RbFakturierte.Name = "RbFakturierte"
        Me.RbFakturierte.Size = New System.Drawing.Size(184, 24)
        Me.RbFakturierte.TabIndex = 2
        Me.RbFakturierte.Text = "fakturierte Leistungen Rapporte"
        '
        'RbOffene
        '
        Me.RbOffene.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOffene.Location = New System.Drawing.Point(16, 36)
        Me.RbOffene.Name = "RbOffene"
        Me.RbOffene.Size = New System.Drawing.Size(168, 24)
        Me.RbOffene.TabIndex = 1
        Me.RbOffene.Text = "offene Leistungen Rapporte"
        '
        'RbAlle
        '
        Me.RbAlle.Checked = True
        Me.RbAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlle.Location = New System.Drawing.Point(16, 16)
        Me.RbAlle.Name = "RbAlle"
        Me.RbAlle.Size = New System.Drawing.Size(168, 24)
        Me.RbAlle.TabIndex = 0
        Me.RbAlle.TabStop = True
        Me.RbAlle.Text = "alle Leistungen Rapporte"
        '
        'RbBudget
        '
        Me.RbBudget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBudget.Location = New System.Drawing.Point(16, 96)
        Me.RbBudget.Name = "RbBudget"
        Me.RbBudget.Size = New System.Drawing.Size(60, 24)
        Me.RbBudget.TabIndex = 4
        Me.RbBudget.Text = "Budget"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbmitFakNr)
        Me.GroupBox1.Controls.Add(Me.RbUeMit)
        Me.GroupBox1.Controls.Add(Me.RbMandmitBetr)
        Me.GroupBox1.Controls.Add(Me.RbMandohneBetr)
        Me.GroupBox1.Controls.Add(Me.RbmitBetr)
        Me.GroupBox1.Controls.Add(Me.RbOhneBetr)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 151)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liste"
        '
        'RbmitFakNr
        '
        Me.RbmitFakNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbmitFakNr.Location = New System.Drawing.Point(16, 116)
        Me.RbmitFakNr.Name = "RbmitFakNr"
        Me.RbmitFakNr.Size = New System.Drawing.Size(160, 24)
        Me.RbmitFakNr.TabIndex = 5
        Me.RbmitFakNr.Text = "Rapporte mit Faktura-Nr."
        '
        'RbUeMit
        '
        Me.RbUeMit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbUeMit.Location = New System.Drawing.Point(16, 96)
        Me.RbUeMit.Name = "RbUeMit"
        Me.RbUeMit.Size = New System.Drawing.Size(160, 24)
        Me.RbUeMit.TabIndex = 4
        Me.RbUeMit.Text = "Übersicht Mitarbeiter"
        '
        'RbMandmitBetr
        '
        Me.RbMandmitBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMandmitBetr.Location = New System.Drawing.Point(16, 76)
        Me.RbMandmitBetr.Name = "RbMandmitBetr"
        Me.RbMandmitBetr.Size = New System.Drawing.Size(160, 24)
        Me.RbMandmitBetr.TabIndex = 3
        Me.RbMandmitBetr.Text = "Mandantenliste mit CHF"
        '
        'RbMandohneBetr
        '
        Me.RbMandohneBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMandohneBetr.Location = New System.Drawing.Point(16, 56)
        Me.RbMandohneBetr.Name = "RbMandohneBetr"
        Me.RbMandohneBetr.Size = New System.Drawing.Size(160, 24)
        Me.RbMandohneBetr.TabIndex = 2
        Me.RbMandohneBetr.Text = "Mandantenliste ohne CHF"
        '
        'RbmitBetr
        '
        Me.RbmitBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbmitBetr.Location = New System.Drawing.Point(16, 36)
        Me.RbmitBetr.Name = "RbmitBetr"
        Me.RbmitBetr.Size = New System.Drawing.Size(160, 24)
        Me.RbmitBetr.TabIndex = 1
        Me.RbmitBetr.Text = "Rapporte mit CHF"
        '
        'RbOhneBetr
        '
        Me.RbOhneBetr.Checked = True
        Me.RbOhneBetr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOhneBetr.Location = New System.Drawing.Point(16, 16)
        Me.RbOhneBetr.Name = "RbOhneBetr"
        Me.RbOhneBetr.Size = New System.Drawing.Size(160, 24)
        Me.RbOhneBetr.TabIndex = 0
        Me.RbOhneBetr.TabStop = True
        Me.RbOhneBetr.Text = "Rapporte ohne CHF"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 479)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 156
        Me.Label8.Text = "Abteilung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 408)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 155
        Me.Label7.Text = "bis Leistungscode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 383)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 154
        Me.Label6.Text = "von Leistungscode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(501, 259)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(96, 20)
        Me.LblBisProNr.TabIndex = 153
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(501, 235)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(96, 20)
        Me.LblVonProNr.TabIndex = 152
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisPro
        '
        Me.LblBisPro.Location = New System.Drawing.Point(8, 259)
        Me.LblBisPro.Name = "LblBisPro"
        Me.LblBisPro.Size = New System.Drawing.Size(96, 20)
        Me.LblBisPro.TabIndex = 151
        Me.LblBisPro.Text = "bis Projekt"
        Me.LblBisPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 235)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(96, 20)
        Me.LblVonPro.TabIndex = 150
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 358)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 149
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 333)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 148
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbGruppeLst)
        Me.GroupBox3.Controls.Add(Me.RbGruppeMit)
        Me.GroupBox3.Controls.Add(Me.RbGruppeKeine)
        Me.GroupBox3.Location = New System.Drawing.Point(520, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(144, 83)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gruppentotale Rapporte"
        '
        'RbGruppeLst
        '
        Me.RbGruppeLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbGruppeLst.Location = New System.Drawing.Point(16, 56)
        Me.RbGruppeLst.Name = "RbGruppeLst"
        Me.RbGruppeLst.Size = New System.Drawing.Size(96, 24)
        Me.RbGruppeLst.TabIndex = 2
        Me.RbGruppeLst.Text = "Leistungen"
        '
        'RbGruppeMit
        '
        Me.RbGruppeMit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbGruppeMit.Location = New System.Drawing.Point(16, 36)
        Me.RbGruppeMit.Name = "RbGruppeMit"
        Me.RbGruppeMit.Size = New System.Drawing.Size(80, 24)
        Me.RbGruppeMit.TabIndex = 1
        Me.RbGruppeMit.Text = "Mitarbeiter"
        '
        'RbGruppeKeine
        '
        Me.RbGruppeKeine.Checked = True
        Me.RbGruppeKeine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbGruppeKeine.Location = New System.Drawing.Point(16, 16)
        Me.RbGruppeKeine.Name = "RbGruppeKeine"
        Me.RbGruppeKeine.Size = New System.Drawing.Size(80, 24)
        Me.RbGruppeKeine.TabIndex = 0
        Me.RbGruppeKeine.TabStop = True
        Me.RbGruppeKeine.Text = "keine"
        '
        'CbohneNV
        '
        Me.CbohneNV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbohneNV.Location = New System.Drawing.Point(679, 56)
        Me.CbohneNV.Name = "CbohneNV"
        Me.CbohneNV.Size = New System.Drawing.Size(216, 24)
        Me.CbohneNV.TabIndex = 21
        Me.CbohneNV.Text = "ohne nicht verrechenbare Leistungen"
        '
        'CbohneBar
        '
        Me.CbohneBar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbohneBar.Location = New System.Drawing.Point(679, 76)
        Me.CbohneBar.Name = "CbohneBar"
        Me.CbohneBar.Size = New System.Drawing.Size(216, 24)
        Me.CbohneBar.TabIndex = 22
        Me.CbohneBar.Text = "ohne Barauslagen"
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.InsertCommand = Me.SqlInsertCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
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
        Me.SqlConnection1.ConnectionString = "Data Source=dbserver3.example;Initial Catalog=SIEMI_Muster80;Persist Security Info=Fa" &
    "lse;User ID=siemi;Packet Size=4096;Workstation ID=WORKSTATION9"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = resources.GetString("SqlInsertCommand1.CommandText")
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.DeleteCommand = Me.SqlDeleteCommand2
        Me.SqlDataAdapter2.InsertCommand = Me.SqlInsertCommand2
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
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
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(231, 283)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 159
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 308)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(104, 20)
        Me.LblRapZusatz.TabIndex = 161
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 283)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 20)
        Me.Label14.TabIndex = 158
        Me.Label14.Text = "Zeitbereich"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 679)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 17
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 653)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 163
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 31
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance1
        Me.DtpBisDat.Location = New System.Drawing.Point(274, 284)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 5
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance2
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 284)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 4
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapZusatz
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.Appearance = Appearance11
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapZusatz.Location = New System.Drawing.Point(112, 309)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(36, 19)
        Me.TxtRapZusatz.TabIndex = 6
        '
        'CmbBisLst
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.Appearance = Appearance3
        Me.CmbBisLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisLst.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbBisLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.HasMRUList = True
        Me.CmbBisLst.LimitToList = True
        Me.CmbBisLst.Location = New System.Drawing.Point(112, 409)
        Me.CmbBisLst.MaxLength = 50
        Me.CmbBisLst.Name = "CmbBisLst"
        Me.CmbBisLst.Nullable = False
        Me.CmbBisLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisLst.TabIndex = 10
        Me.CmbBisLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonLst
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.Appearance = Appearance12
        Me.CmbVonLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonLst.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbVonLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.HasMRUList = True
        Me.CmbVonLst.LimitToList = True
        Me.CmbVonLst.Location = New System.Drawing.Point(112, 384)
        Me.CmbVonLst.MaxLength = 50
        Me.CmbVonLst.Name = "CmbVonLst"
        Me.CmbVonLst.Nullable = False
        Me.CmbVonLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonLst.TabIndex = 9
        Me.CmbVonLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance13
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(112, 334)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(92, 19)
        Me.CmbVonMit.TabIndex = 7
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance4
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(112, 359)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(92, 19)
        Me.CmbBisMit.TabIndex = 8
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance5
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 480)
        Me.CmbAbteilung.MaxLength = 10
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Size = New System.Drawing.Size(92, 19)
        Me.CmbAbteilung.TabIndex = 12
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance6
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 654)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(400, 19)
        Me.ComboInstalledPrinters.TabIndex = 16
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DsAbteilung1
        '
        Me.DsAbteilung1.DataSetName = "dsAbteilung"
        Me.DsAbteilung1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsAbteilung1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbVonPro
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance7
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(112, 236)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 0
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbBisProNr
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance8
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(605, 260)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisProNr.TabIndex = 3
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteId"
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbVonProNr
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance9
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(605, 236)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.NullText = " "
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonProNr.TabIndex = 2
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteId"
        '
        'CmbBisPro
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance10
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(112, 260)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisPro.TabIndex = 1
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisPro.ValueMember = "ProjekteId"
        '
        'CmbMitarbeiter
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbMitarbeiter.Appearance = Appearance14
        Me.CmbMitarbeiter.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbMitarbeiter.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbMitarbeiter.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbMitarbeiter.LimitToList = True
        Me.CmbMitarbeiter.Location = New System.Drawing.Point(112, 505)
        Me.CmbMitarbeiter.MaxLength = 30
        Me.CmbMitarbeiter.Name = "CmbMitarbeiter"
        Me.CmbMitarbeiter.Size = New System.Drawing.Size(92, 19)
        Me.CmbMitarbeiter.TabIndex = 13
        Me.CmbMitarbeiter.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 504)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 20)
        Me.Label10.TabIndex = 165
        Me.Label10.Text = "Zuständig"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnDel
        '
        Me.BtnDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDel.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDel.Image = CType(resources.GetObject("BtnDel.Image"), System.Drawing.Image)
        Me.BtnDel.Location = New System.Drawing.Point(376, 281)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(25, 25)
        Me.BtnDel.TabIndex = 166
        Me.ToolTip1.SetToolTip(Me.BtnDel, "Auswahl löschen, keine Einschränkung des Zeitbereiches")
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(112, 530)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbProjektGruppen.TabIndex = 14
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(376, 530)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe(n) wählen")
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 527)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 192
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDetailQuer
        '
        Me.CbDetailQuer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDetailQuer.Location = New System.Drawing.Point(679, 136)
        Me.CbDetailQuer.Name = "CbDetailQuer"
        Me.CbDetailQuer.Size = New System.Drawing.Size(189, 24)
        Me.CbDetailQuer.TabIndex = 25
        Me.CbDetailQuer.Text = "Detailliste (Querformat)"
        '
        'CmbLeistungenGruppen
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungenGruppen.Appearance = Appearance15
        Me.CmbLeistungenGruppen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungenGruppen.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbLeistungenGruppen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungenGruppen.LimitToList = True
        Me.CmbLeistungenGruppen.Location = New System.Drawing.Point(112, 434)
        Me.CmbLeistungenGruppen.MaxLength = 10
        Me.CmbLeistungenGruppen.Name = "CmbLeistungenGruppen"
        Me.CmbLeistungenGruppen.Size = New System.Drawing.Size(370, 19)
        Me.CmbLeistungenGruppen.TabIndex = 11
        Me.CmbLeistungenGruppen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 433)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 20)
        Me.Label3.TabIndex = 194
        Me.Label3.Text = "Leistungsgruppen"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBohneAkonto
        '
        Me.CBohneAkonto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBohneAkonto.Location = New System.Drawing.Point(679, 97)
        Me.CBohneAkonto.Name = "CBohneAkonto"
        Me.CBohneAkonto.Size = New System.Drawing.Size(189, 24)
        Me.CBohneAkonto.TabIndex = 23
        Me.CBohneAkonto.Text = "ohne Akontoleistungen"
        '
        'CmbExport
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance16
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 629)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 277
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 628)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 278
        Me.Label4.Text = "Export Format"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitBemIntern
        '
        Me.CbMitBemIntern.AutoSize = True
        Me.CbMitBemIntern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitBemIntern.Location = New System.Drawing.Point(679, 120)
        Me.CbMitBemIntern.Name = "CbMitBemIntern"
        Me.CbMitBemIntern.Size = New System.Drawing.Size(128, 17)
        Me.CbMitBemIntern.TabIndex = 24
        Me.CbMitBemIntern.Text = "mit Bemerkung (intern)"
        '
        'FrmAusRapPro1
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(1044, 716)
        Me.Controls.Add(Me.CbMitBemIntern)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CBohneAkonto)
        Me.Controls.Add(Me.CmbLeistungenGruppen)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CbDetailQuer)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.CmbMitarbeiter)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.CmbBisLst)
        Me.Controls.Add(Me.CmbVonLst)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.TxtRapZusatz)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.CbohneBar)
        Me.Controls.Add(Me.CbohneNV)
        Me.Controls.Add(Me.GroupBox3)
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
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LblRapZusatz)
        Me.Controls.Add(Me.Label14)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusRapPro1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Rapporte - Projekte"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsAbteilung1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbMitarbeiter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungenGruppen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
