Partial Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusFakUeOffeneLeistungen))
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.LblBisPro = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CbMitLimiten = New System.Windows.Forms.CheckBox()
        Me.CbInklSp = New System.Windows.Forms.CheckBox()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblProGru = New System.Windows.Forms.Label()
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
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbSortDatAeLst = New System.Windows.Forms.RadioButton()
        Me.RbSortSaldo = New System.Windows.Forms.RadioButton()
        Me.RbSortTotal = New System.Windows.Forms.RadioButton()
        Me.RbSortPro = New System.Windows.Forms.RadioButton()
        Me.CmbZust = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbMitDatum = New System.Windows.Forms.CheckBox()
        Me.CbNotNull = New System.Windows.Forms.CheckBox()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbMitDatumVerr = New System.Windows.Forms.CheckBox()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.CmbZust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(493, 199)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(103, 20)
        Me.LblBisProNr.TabIndex = 172
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisPro
        '
        Me.LblBisPro.Location = New System.Drawing.Point(8, 199)
        Me.LblBisPro.Name = "LblBisPro"
        Me.LblBisPro.Size = New System.Drawing.Size(96, 20)
        Me.LblBisPro.TabIndex = 170
        Me.LblBisPro.Text = "bis Projekt"
        Me.LblBisPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(226, 224)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 174
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 224)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 20)
        Me.Label14.TabIndex = 173
        Me.Label14.Text = "Zeitbereich"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitLimiten
        '
        Me.CbMitLimiten.AutoSize = True
        Me.CbMitLimiten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitLimiten.Location = New System.Drawing.Point(379, 55)
        Me.CbMitLimiten.Name = "CbMitLimiten"
        Me.CbMitLimiten.Size = New System.Drawing.Size(72, 17)
        Me.CbMitLimiten.TabIndex = 21
        Me.CbMitLimiten.Text = "mit Limiten"
        '
        'CbInklSp
        '
        Me.CbInklSp.AutoSize = True
        Me.CbInklSp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbInklSp.Location = New System.Drawing.Point(379, 115)
        Me.CbInklSp.Name = "CbInklSp"
        Me.CbInklSp.Size = New System.Drawing.Size(201, 17)
        Me.CbInklSp.TabIndex = 24
        Me.CbInklSp.Text = "inklusive später fakturierte Leistungen"
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(374, 399)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe hinzufügen")
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(112, 399)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen.TabIndex = 10
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(112, 300)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbProjektGruppen.TabIndex = 8
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(374, 300)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe hinzufügen")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 399)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 198
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProGru
        '
        Me.LblProGru.AutoSize = True
        Me.LblProGru.Location = New System.Drawing.Point(8, 300)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(79, 13)
        Me.LblProGru.TabIndex = 197
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=workstation1.example;packet size=4096;user id=siemi;data source=sqlserver1.example" &
    ";persist security info=False;initial catalog=SIEMI_Mandant"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlInsertCommand1
        '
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
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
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
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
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
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 274)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 20)
        Me.Label8.TabIndex = 204
        Me.Label8.Text = "Abteilung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.AutoSize = True
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 548)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(108, 17)
        Me.CbDirekt.TabIndex = 14
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 522)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 207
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
        Me.BtnQuit.TabIndex = 31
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
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance3
        Me.DtpBisDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Location = New System.Drawing.Point(274, 225)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 5
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance4
        Me.DtpVonDat.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 225)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 4
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisProNr
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance5
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(595, 200)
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
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance6
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(595, 176)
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
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance7
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.HasMRUList = True
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(112, 200)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisPro.TabIndex = 1
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisPro.ValueMember = "ProjekteId"
        '
        'CmbVonPro
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance8
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.HasMRUList = True
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(112, 176)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 0
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(493, 175)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(103, 20)
        Me.LblVonProNr.TabIndex = 229
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 175)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(104, 20)
        Me.LblVonPro.TabIndex = 228
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbAbteilung
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance9
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 275)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 7
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance10
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 523)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(370, 19)
        Me.ComboInstalledPrinters.TabIndex = 13
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapZusatz
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.Appearance = Appearance11
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtRapZusatz.Location = New System.Drawing.Point(112, 250)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(45, 19)
        Me.TxtRapZusatz.TabIndex = 6
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 249)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(104, 20)
        Me.LblRapZusatz.TabIndex = 233
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbSortDatAeLst)
        Me.GroupBox1.Controls.Add(Me.RbSortSaldo)
        Me.GroupBox1.Controls.Add(Me.RbSortTotal)
        Me.GroupBox1.Controls.Add(Me.RbSortPro)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(254, 102)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sortierung"
        '
        'RbSortDatAeLst
        '
        Me.RbSortDatAeLst.AutoSize = True
        Me.RbSortDatAeLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortDatAeLst.Location = New System.Drawing.Point(16, 76)
        Me.RbSortDatAeLst.Name = "RbSortDatAeLst"
        Me.RbSortDatAeLst.Size = New System.Drawing.Size(132, 17)
        Me.RbSortDatAeLst.TabIndex = 4
        Me.RbSortDatAeLst.Text = "Datum älteste Leistung"
        '
        'RbSortSaldo
        '
        Me.RbSortSaldo.AutoSize = True
        Me.RbSortSaldo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortSaldo.Location = New System.Drawing.Point(16, 56)
        Me.RbSortSaldo.Name = "RbSortSaldo"
        Me.RbSortSaldo.Size = New System.Drawing.Size(51, 17)
        Me.RbSortSaldo.TabIndex = 3
        Me.RbSortSaldo.Text = "Saldo"
        '
        'RbSortTotal
        '
        Me.RbSortTotal.AutoSize = True
        Me.RbSortTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortTotal.Location = New System.Drawing.Point(16, 36)
        Me.RbSortTotal.Name = "RbSortTotal"
        Me.RbSortTotal.Size = New System.Drawing.Size(48, 17)
        Me.RbSortTotal.TabIndex = 2
        Me.RbSortTotal.Text = "Total"
        '
        'RbSortPro
        '
        Me.RbSortPro.AutoSize = True
        Me.RbSortPro.Checked = True
        Me.RbSortPro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortPro.Location = New System.Drawing.Point(16, 16)
        Me.RbSortPro.Name = "RbSortPro"
        Me.RbSortPro.Size = New System.Drawing.Size(57, 17)
        Me.RbSortPro.TabIndex = 0
        Me.RbSortPro.TabStop = True
        Me.RbSortPro.Text = "Projekt"
        '
        'CmbZust
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbZust.Appearance = Appearance12
        Me.CmbZust.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbZust.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbZust.HasMRUList = True
        Me.CmbZust.LimitToList = True
        Me.CmbZust.Location = New System.Drawing.Point(595, 275)
        Me.CmbZust.MaxLength = 50
        Me.CmbZust.Name = "CmbZust"
        Me.CmbZust.Nullable = False
        Me.CmbZust.Size = New System.Drawing.Size(120, 19)
        Me.CmbZust.TabIndex = 8
        Me.CmbZust.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(493, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 246
        Me.Label4.Text = "Zuständig"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitDatum
        '
        Me.CbMitDatum.AutoSize = True
        Me.CbMitDatum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitDatum.Location = New System.Drawing.Point(379, 75)
        Me.CbMitDatum.Name = "CbMitDatum"
        Me.CbMitDatum.Size = New System.Drawing.Size(210, 17)
        Me.CbMitDatum.TabIndex = 22
        Me.CbMitDatum.Text = "mit Datum der ältesten offenen Leistung"
        '
        'CbNotNull
        '
        Me.CbNotNull.AutoSize = True
        Me.CbNotNull.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNotNull.Location = New System.Drawing.Point(379, 135)
        Me.CbNotNull.Name = "CbNotNull"
        Me.CbNotNull.Size = New System.Drawing.Size(114, 17)
        Me.CbNotNull.TabIndex = 25
        Me.CbNotNull.Text = "Saldo ungleich Null"
        '
        'CmbExport
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance13
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 498)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 12
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 497)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.TabIndex = 248
        Me.Label1.Text = "Export Format"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitDatumVerr
        '
        Me.CbMitDatumVerr.AutoSize = True
        Me.CbMitDatumVerr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitDatumVerr.Location = New System.Drawing.Point(379, 95)
        Me.CbMitDatumVerr.Name = "CbMitDatumVerr"
        Me.CbMitDatumVerr.Size = New System.Drawing.Size(288, 17)
        Me.CbMitDatumVerr.TabIndex = 23
        Me.CbMitDatumVerr.Text = "mit Datum der ältesten offenen verrechenbaren Leistung"
        '
        'FrmAusFakUeOffeneLeistungen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(773, 592)
        Me.Controls.Add(Me.CbMitDatumVerr)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CbNotNull)
        Me.Controls.Add(Me.CbMitDatum)
        Me.Controls.Add(Me.CmbZust)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TxtRapZusatz)
        Me.Controls.Add(Me.LblRapZusatz)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblVonPro)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.CbInklSp)
        Me.Controls.Add(Me.CbMitLimiten)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblBisPro)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label14)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAusFakUeOffeneLeistungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Fakturen - Übersicht offene Leistungen"
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.CmbZust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
