Partial Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich. 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusArbPro1))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblbPro = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.CbmitGruppen = New System.Windows.Forms.CheckBox()
        Me.CbFakDat = New System.Windows.Forms.CheckBox()
        Me.LblAbteilung = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbAufgaben = New System.Windows.Forms.RadioButton()
        Me.RbFakturierte = New System.Windows.Forms.RadioButton()
        Me.RbOffene = New System.Windows.Forms.RadioButton()
        Me.RbAlle = New System.Windows.Forms.RadioButton()
        Me.RbBudget = New System.Windows.Forms.RadioButton()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Cbkomprimiert = New System.Windows.Forms.CheckBox()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblExportFormat = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 248)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(104, 20)
        Me.LblRapZusatz.TabIndex = 175
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 20)
        Me.Label10.TabIndex = 173
        Me.Label10.Text = "Zeitbereich"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(502, 200)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(112, 20)
        Me.LblBisProNr.TabIndex = 172
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(502, 176)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(112, 20)
        Me.LblVonProNr.TabIndex = 171
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblbPro
        '
        Me.LblbPro.Location = New System.Drawing.Point(8, 200)
        Me.LblbPro.Name = "LblbPro"
        Me.LblbPro.Size = New System.Drawing.Size(96, 20)
        Me.LblbPro.TabIndex = 170
        Me.LblbPro.Text = "bis Projekt"
        Me.LblbPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 176)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(96, 20)
        Me.LblVonPro.TabIndex = 169
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbmitGruppen
        '
        Me.CbmitGruppen.AutoSize = True
        Me.CbmitGruppen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbmitGruppen.Location = New System.Drawing.Point(336, 72)
        Me.CbmitGruppen.Name = "CbmitGruppen"
        Me.CbmitGruppen.Size = New System.Drawing.Size(106, 17)
        Me.CbmitGruppen.TabIndex = 21
        Me.CbmitGruppen.Text = "mit Gruppentotale"
        '
        'CbFakDat
        '
        Me.CbFakDat.AutoSize = True
        Me.CbFakDat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbFakDat.Location = New System.Drawing.Point(336, 48)
        Me.CbFakDat.Name = "CbFakDat"
        Me.CbFakDat.Size = New System.Drawing.Size(115, 17)
        Me.CbFakDat.TabIndex = 20
        Me.CbFakDat.Text = "nach Fakturadatum"
        '
        'LblAbteilung
        '
        Me.LblAbteilung.Location = New System.Drawing.Point(8, 372)
        Me.LblAbteilung.Name = "LblAbteilung"
        Me.LblAbteilung.Size = New System.Drawing.Size(115, 20)
        Me.LblAbteilung.TabIndex = 187
        Me.LblAbteilung.Text = "Abteilung"
        Me.LblAbteilung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 347)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 186
        Me.Label7.Text = "bis Leistungscode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 322)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 185
        Me.Label6.Text = "von Leistungscode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 184
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 272)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 183
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbAufgaben)
        Me.GroupBox2.Controls.Add(Me.RbFakturierte)
        Me.GroupBox2.Controls.Add(Me.RbOffene)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbBudget)
        Me.GroupBox2.Location = New System.Drawing.Point(120, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 128)
        Me.GroupBox2.TabIndex = 19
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
        Me.RbAlle.Location = New System.Drawing.Point(16, 16)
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
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 398)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 189
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 499)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 190
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(120, 398)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbProjektGruppen.TabIndex = 12
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(382, 398)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe hinzufügen")
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(120, 499)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen.TabIndex = 14
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(382, 499)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe hinzufügen")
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
        Me.SqlConnection1.ConnectionString = "workstation id=client.example;packet size=4096;user id=siemi;data source=dbserver.example" & _
    ";persist security info=False;initial catalog=SIEMI_Mandant"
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
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(120, 648)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 18
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 622)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 197
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(201, 11)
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
        Me.BtnOK.Location = New System.Drawing.Point(120, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbBisProNr
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance1
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(617, 201)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisProNr.TabIndex = 3
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteId"
        '
        'CmbVonProNr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance2
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(617, 177)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonProNr.TabIndex = 2
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteId"
        '
        'CmbBisPro
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance3
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.HasMRUList = True
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(120, 201)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Nullable = False
        Me.CmbBisPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisPro.TabIndex = 1
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisPro.ValueMember = "ProjekteId"
        '
        'CmbVonPro
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance4
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.HasMRUList = True
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(120, 177)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Nullable = False
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 0
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance5
        Me.DtpBisDat.Location = New System.Drawing.Point(282, 225)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 5
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance6
        Me.DtpVonDat.Location = New System.Drawing.Point(120, 225)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 4
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(239, 224)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 206
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboInstalledPrinters
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance7
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(120, 623)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(400, 19)
        Me.ComboInstalledPrinters.TabIndex = 17
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance8
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(120, 273)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 7
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance9
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(120, 298)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 8
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapZusatz
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.Appearance = Appearance10
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapZusatz.Location = New System.Drawing.Point(120, 249)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(45, 19)
        Me.TxtRapZusatz.TabIndex = 6
        '
        'CmbAbteilung
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance11
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(120, 373)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 11
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisLst
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.Appearance = Appearance12
        Me.CmbBisLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbBisLst.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbBisLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisLst.HasMRUList = True
        Me.CmbBisLst.LimitToList = True
        Me.CmbBisLst.Location = New System.Drawing.Point(120, 348)
        Me.CmbBisLst.MaxLength = 50
        Me.CmbBisLst.Name = "CmbBisLst"
        Me.CmbBisLst.Nullable = False
        Me.CmbBisLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisLst.TabIndex = 10
        Me.CmbBisLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonLst
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.Appearance = Appearance13
        Me.CmbVonLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbVonLst.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbVonLst.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonLst.HasMRUList = True
        Me.CmbVonLst.LimitToList = True
        Me.CmbVonLst.Location = New System.Drawing.Point(120, 323)
        Me.CmbVonLst.MaxLength = 50
        Me.CmbVonLst.Name = "CmbVonLst"
        Me.CmbVonLst.Nullable = False
        Me.CmbVonLst.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonLst.TabIndex = 9
        Me.CmbVonLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Cbkomprimiert
        '
        Me.Cbkomprimiert.AutoSize = True
        Me.Cbkomprimiert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cbkomprimiert.Location = New System.Drawing.Point(336, 96)
        Me.Cbkomprimiert.Name = "Cbkomprimiert"
        Me.Cbkomprimiert.Size = New System.Drawing.Size(76, 17)
        Me.Cbkomprimiert.TabIndex = 22
        Me.Cbkomprimiert.Text = "komprimiert"
        Me.Cbkomprimiert.Visible = False
        '
        'CmbExport
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance14
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(120, 598)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 16
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblExportFormat
        '
        Me.LblExportFormat.Location = New System.Drawing.Point(8, 597)
        Me.LblExportFormat.Name = "LblExportFormat"
        Me.LblExportFormat.Size = New System.Drawing.Size(104, 20)
        Me.LblExportFormat.TabIndex = 236
        Me.LblExportFormat.Text = "Export Format"
        Me.LblExportFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusArbPro1
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(756, 695)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.LblExportFormat)
        Me.Controls.Add(Me.Cbkomprimiert)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.CmbBisLst)
        Me.Controls.Add(Me.CmbVonLst)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.TxtRapZusatz)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CbmitGruppen)
        Me.Controls.Add(Me.CbFakDat)
        Me.Controls.Add(Me.LblAbteilung)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.LblRapZusatz)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblbPro)
        Me.Controls.Add(Me.LblVonPro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusArbPro1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswertungen - Arbeitsstatistik - Projekte"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
