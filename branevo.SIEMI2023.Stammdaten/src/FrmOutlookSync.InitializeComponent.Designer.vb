Partial Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOutlookSync))
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance184 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance185 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance186 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance187 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance188 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance189 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance192 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance191 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Lblba = New System.Windows.Forms.Label()
        Me.LblvA = New System.Windows.Forms.Label()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.LblAdrGru = New System.Windows.Forms.Label()
        Me.BtnAdresse = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbImport = New System.Windows.Forms.RadioButton()
        Me.RbExport = New System.Windows.Forms.RadioButton()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.DsVonAdressen1 = New branevo.SIEMI2023.Stammdaten.DsVonAdressen()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.DsBisAdressen1 = New branevo.SIEMI2023.Stammdaten.DsBisAdressen()
        Me.LblOrdner = New System.Windows.Forms.Label()
        Me.LblUO = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbTermine = New System.Windows.Forms.RadioButton()
        Me.RbAufgaben = New System.Windows.Forms.RadioButton()
        Me.RbVerteilerliste = New System.Windows.Forms.RadioButton()
        Me.RbKontakte = New System.Windows.Forms.RadioButton()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.Lblabt = New System.Windows.Forms.Label()
        Me.LblBispronr = New System.Windows.Forms.Label()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Stammdaten.dsBisProjekt()
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Stammdaten.dsVonProjekt()
        Me.LblBisProjekt = New System.Windows.Forms.Label()
        Me.LblVonProjekt = New System.Windows.Forms.Label()
        Me.LblKurzz2 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.LblBis = New System.Windows.Forms.Label()
        Me.Lblrappjahr = New System.Windows.Forms.Label()
        Me.Lblzeit = New System.Windows.Forms.Label()
        Me.CbErinnerung = New System.Windows.Forms.CheckBox()
        Me.SqlDataAdapter3 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand3 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand4 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter4 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlCommand5 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand6 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand7 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand8 = New System.Data.SqlClient.SqlCommand()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblErrMinuten = New System.Windows.Forms.Label()
        Me.CbmitGeburi = New System.Windows.Forms.CheckBox()
        Me.CbmitFax = New System.Windows.Forms.CheckBox()
        Me.TxtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbSubfolder = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtJahr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbErinnerungsZeit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UneErrMinuten = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CbMitGesp = New System.Windows.Forms.CheckBox()
        Me.CbMitAdrGru = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DsVonAdressen1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisAdressen1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbSubfolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbErinnerungsZeit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneErrMinuten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lblba
        '
        Me.Lblba.Location = New System.Drawing.Point(8, 232)
        Me.Lblba.Name = "Lblba"
        Me.Lblba.Size = New System.Drawing.Size(104, 20)
        Me.Lblba.TabIndex = 154
        Me.Lblba.Text = "bis Adresse"
        Me.Lblba.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblvA
        '
        Me.LblvA.Location = New System.Drawing.Point(8, 208)
        Me.LblvA.Name = "LblvA"
        Me.LblvA.Size = New System.Drawing.Size(104, 20)
        Me.LblvA.TabIndex = 153
        Me.LblvA.Text = "von Adresse"
        Me.LblvA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(136, 267)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(320, 119)
        Me.LbAdressgruppen.TabIndex = 159
        '
        'LblAdrGru
        '
        Me.LblAdrGru.Location = New System.Drawing.Point(8, 267)
        Me.LblAdrGru.Name = "LblAdrGru"
        Me.LblAdrGru.Size = New System.Drawing.Size(96, 20)
        Me.LblAdrGru.TabIndex = 158
        Me.LblAdrGru.Text = "Adressgruppen"
        Me.LblAdrGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAdresse
        '
        Me.BtnAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdresse.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdresse.Image = CType(resources.GetObject("BtnAdresse.Image"), System.Drawing.Image)
        Me.BtnAdresse.Location = New System.Drawing.Point(460, 265)
        Me.BtnAdresse.Name = "BtnAdresse"
        Me.BtnAdresse.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdresse.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.BtnAdresse, "Adressgruppe hinzufügen")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbImport)
        Me.GroupBox1.Controls.Add(Me.RbExport)
        Me.GroupBox1.Location = New System.Drawing.Point(136, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 48)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export / Import"
        '
        'RbImport
        '
        Me.RbImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbImport.Location = New System.Drawing.Point(160, 16)
        Me.RbImport.Name = "RbImport"
        Me.RbImport.Size = New System.Drawing.Size(120, 24)
        Me.RbImport.TabIndex = 2
        Me.RbImport.Text = "Import von Outlook"
        '
        'RbExport
        '
        Me.RbExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbExport.Location = New System.Drawing.Point(8, 16)
        Me.RbExport.Name = "RbExport"
        Me.RbExport.Size = New System.Drawing.Size(136, 24)
        Me.RbExport.TabIndex = 1
        Me.RbExport.Text = "Export nach Outlook"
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
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschlues" & _
    "sel = @Original_Suchschluessel)"
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=ws01.example;packet size=4096;user id=siemi;data source=dbserver.e" & _
    "xample;persist security info=False;initial catalog=SIEMI_example"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenI" & _
    "d, Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel")})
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
        'DsVonAdressen1
        '
        Me.DsVonAdressen1.DataSetName = "DsVonAdressen"
        Me.DsVonAdressen1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonAdressen1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        Me.SqlDeleteCommand2.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschlues" & _
    "sel = @Original_Suchschluessel)"
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenI" & _
    "d, Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
        Me.SqlInsertCommand2.Connection = Me.SqlConnection1
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT AdressenId, Suchschluessel FROM mAdressen"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection1
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel"), New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@AdressenId", System.Data.SqlDbType.Int, 4, "AdressenId")})
        '
        'DsBisAdressen1
        '
        Me.DsBisAdressen1.DataSetName = "DsBisAdressen"
        Me.DsBisAdressen1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisAdressen1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'LblOrdner
        '
        Me.LblOrdner.Location = New System.Drawing.Point(480, 10)
        Me.LblOrdner.Name = "LblOrdner"
        Me.LblOrdner.Size = New System.Drawing.Size(72, 20)
        Me.LblOrdner.TabIndex = 163
        Me.LblOrdner.Text = "Ordnername:"
        Me.LblOrdner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUO
        '
        Me.LblUO.Location = New System.Drawing.Point(8, 112)
        Me.LblUO.Name = "LblUO"
        Me.LblUO.Size = New System.Drawing.Size(128, 20)
        Me.LblUO.TabIndex = 165
        Me.LblUO.Text = "Export in Unterordner"
        Me.LblUO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbTermine)
        Me.GroupBox2.Controls.Add(Me.RbAufgaben)
        Me.GroupBox2.Controls.Add(Me.RbVerteilerliste)
        Me.GroupBox2.Controls.Add(Me.RbKontakte)
        Me.GroupBox2.Location = New System.Drawing.Point(136, 144)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 48)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Kontakte / Verteilerliste / Aufgaben / Termine"
        '
        'RbTermine
        '
        Me.RbTermine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbTermine.Location = New System.Drawing.Point(240, 16)
        Me.RbTermine.Name = "RbTermine"
        Me.RbTermine.Size = New System.Drawing.Size(72, 24)
        Me.RbTermine.TabIndex = 6
        Me.RbTermine.Text = "Termine"
        '
        'RbAufgaben
        '
        Me.RbAufgaben.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAufgaben.Location = New System.Drawing.Point(168, 16)
        Me.RbAufgaben.Name = "RbAufgaben"
        Me.RbAufgaben.Size = New System.Drawing.Size(72, 24)
        Me.RbAufgaben.TabIndex = 5
        Me.RbAufgaben.Text = "Aufgaben"
        '
        'RbVerteilerliste
        '
        Me.RbVerteilerliste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbVerteilerliste.Location = New System.Drawing.Point(80, 16)
        Me.RbVerteilerliste.Name = "RbVerteilerliste"
        Me.RbVerteilerliste.Size = New System.Drawing.Size(88, 24)
        Me.RbVerteilerliste.TabIndex = 4
        Me.RbVerteilerliste.Text = "Verteilerliste"
        '
        'RbKontakte
        '
        Me.RbKontakte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbKontakte.Location = New System.Drawing.Point(8, 16)
        Me.RbKontakte.Name = "RbKontakte"
        Me.RbKontakte.Size = New System.Drawing.Size(72, 24)
        Me.RbKontakte.TabIndex = 3
        Me.RbKontakte.Text = "Kontakte"
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(136, 392)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(320, 132)
        Me.LbProjektGruppen.TabIndex = 15
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(460, 392)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe hinzufügen")
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 392)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 195
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lblabt
        '
        Me.Lblabt.Location = New System.Drawing.Point(8, 368)
        Me.Lblabt.Name = "Lblabt"
        Me.Lblabt.Size = New System.Drawing.Size(104, 20)
        Me.Lblabt.TabIndex = 218
        Me.Lblabt.Text = "Abteilung"
        Me.Lblabt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBispronr
        '
        Me.LblBispronr.Location = New System.Drawing.Point(480, 231)
        Me.LblBispronr.Name = "LblBispronr"
        Me.LblBispronr.Size = New System.Drawing.Size(98, 20)
        Me.LblBispronr.TabIndex = 215
        Me.LblBispronr.Text = "bis Projekt Nr."
        Me.LblBispronr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(480, 208)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(98, 20)
        Me.LblVonProNr.TabIndex = 214
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'LblBisProjekt
        '
        Me.LblBisProjekt.Location = New System.Drawing.Point(8, 232)
        Me.LblBisProjekt.Name = "LblBisProjekt"
        Me.LblBisProjekt.Size = New System.Drawing.Size(96, 20)
        Me.LblBisProjekt.TabIndex = 213
        Me.LblBisProjekt.Text = "bis Projekt"
        Me.LblBisProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProjekt
        '
        Me.LblVonProjekt.Location = New System.Drawing.Point(8, 208)
        Me.LblVonProjekt.Name = "LblVonProjekt"
        Me.LblVonProjekt.Size = New System.Drawing.Size(96, 20)
        Me.LblVonProjekt.TabIndex = 212
        Me.LblVonProjekt.Text = "von Projekt"
        Me.LblVonProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz2
        '
        Me.LblKurzz2.Location = New System.Drawing.Point(8, 344)
        Me.LblKurzz2.Name = "LblKurzz2"
        Me.LblKurzz2.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz2.TabIndex = 211
        Me.LblKurzz2.Text = "bis Mitarbeiter"
        Me.LblKurzz2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 320)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 210
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBis
        '
        Me.LblBis.Location = New System.Drawing.Point(232, 272)
        Me.LblBis.Name = "LblBis"
        Me.LblBis.Size = New System.Drawing.Size(24, 20)
        Me.LblBis.TabIndex = 220
        Me.LblBis.Text = "bis"
        Me.LblBis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lblrappjahr
        '
        Me.Lblrappjahr.Location = New System.Drawing.Point(8, 296)
        Me.Lblrappjahr.Name = "Lblrappjahr"
        Me.Lblrappjahr.Size = New System.Drawing.Size(104, 20)
        Me.Lblrappjahr.TabIndex = 221
        Me.Lblrappjahr.Text = "Rapport Jahr"
        Me.Lblrappjahr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lblzeit
        '
        Me.Lblzeit.Location = New System.Drawing.Point(8, 270)
        Me.Lblzeit.Name = "Lblzeit"
        Me.Lblzeit.Size = New System.Drawing.Size(104, 20)
        Me.Lblzeit.TabIndex = 219
        Me.Lblzeit.Text = "Zeitbereich"
        Me.Lblzeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbErinnerung
        '
        Me.CbErinnerung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbErinnerung.Location = New System.Drawing.Point(352, 272)
        Me.CbErinnerung.Name = "CbErinnerung"
        Me.CbErinnerung.Size = New System.Drawing.Size(120, 20)
        Me.CbErinnerung.TabIndex = 10
        Me.CbErinnerung.Text = "mit Erinnerung um "
        '
        'SqlDataAdapter3
        '
        Me.SqlDataAdapter3.DeleteCommand = Me.SqlCommand1
        Me.SqlDataAdapter3.InsertCommand = Me.SqlCommand2
        Me.SqlDataAdapter3.SelectCommand = Me.SqlCommand3
        Me.SqlDataAdapter3.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
        Me.SqlDataAdapter3.UpdateCommand = Me.SqlCommand4
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = resources.GetString("SqlCommand1.CommandText")
        Me.SqlCommand1.Connection = Me.SqlConnection1
        Me.SqlCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlCommand2
        '
        Me.SqlCommand2.CommandText = resources.GetString("SqlCommand2.CommandText")
        Me.SqlCommand2.Connection = Me.SqlConnection1
        Me.SqlCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlCommand3
        '
        Me.SqlCommand3.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlCommand3.Connection = Me.SqlConnection1
        '
        'SqlCommand4
        '
        Me.SqlCommand4.CommandText = resources.GetString("SqlCommand4.CommandText")
        Me.SqlCommand4.Connection = Me.SqlConnection1
        Me.SqlCommand4.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'SqlDataAdapter4
        '
        Me.SqlDataAdapter4.DeleteCommand = Me.SqlCommand5
        Me.SqlDataAdapter4.InsertCommand = Me.SqlCommand6
        Me.SqlDataAdapter4.SelectCommand = Me.SqlCommand7
        Me.SqlDataAdapter4.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
        Me.SqlDataAdapter4.UpdateCommand = Me.SqlCommand8
        '
        'SqlCommand5
        '
        Me.SqlCommand5.CommandText = resources.GetString("SqlCommand5.CommandText")
        Me.SqlCommand5.Connection = Me.SqlConnection1
        Me.SqlCommand5.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlCommand6
        '
        Me.SqlCommand6.CommandText = resources.GetString("SqlCommand6.CommandText")
        Me.SqlCommand6.Connection = Me.SqlConnection1
        Me.SqlCommand6.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlCommand7
        '
        Me.SqlCommand7.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        Me.SqlCommand7.Connection = Me.SqlConnection1
        '
        'SqlCommand8
        '
        Me.SqlCommand8.CommandText = resources.GetString("SqlCommand8.CommandText")
        Me.SqlCommand8.Connection = Me.SqlConnection1
        Me.SqlCommand8.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'LblErrMinuten
        '
        Me.LblErrMinuten.Location = New System.Drawing.Point(576, 272)
        Me.LblErrMinuten.Name = "LblErrMinuten"
        Me.LblErrMinuten.Size = New System.Drawing.Size(128, 20)
        Me.LblErrMinuten.TabIndex = 12
        Me.LblErrMinuten.Text = "Minuten davor"
        Me.LblErrMinuten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbmitGeburi
        '
        Me.CbmitGeburi.AutoSize = True
        Me.CbmitGeburi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbmitGeburi.Location = New System.Drawing.Point(472, 296)
        Me.CbmitGeburi.Name = "CbmitGeburi"
        Me.CbmitGeburi.Size = New System.Drawing.Size(91, 17)
        Me.CbmitGeburi.TabIndex = 11
        Me.CbmitGeburi.Text = "mit Geburtstag"
        '
        'CbmitFax
        '
        Me.CbmitFax.AutoSize = True
        Me.CbmitFax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbmitFax.Location = New System.Drawing.Point(472, 318)
        Me.CbmitFax.Name = "CbmitFax"
        Me.CbmitFax.Size = New System.Drawing.Size(56, 17)
        Me.CbmitFax.TabIndex = 12
        Me.CbmitFax.Text = "mit Fax"
        '
        'TxtOrdner
        '
        Appearance104.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtOrdner.Appearance = Appearance104
        Me.TxtOrdner.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtOrdner.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtOrdner.Location = New System.Drawing.Point(584, 9)
        Me.TxtOrdner.MaxLength = 30
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(160, 19)
        Me.TxtOrdner.TabIndex = 0
        '
        'CmbSubfolder
        '
        Appearance106.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSubfolder.Appearance = Appearance106
        Me.CmbSubfolder.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbSubfolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbSubfolder.HasMRUList = True
        Me.CmbSubfolder.LimitToList = True
        Me.CmbSubfolder.Location = New System.Drawing.Point(136, 111)
        Me.CmbSubfolder.MaxLength = 50
        Me.CmbSubfolder.Name = "CmbSubfolder"
        Me.CmbSubfolder.Nullable = False
        Me.CmbSubfolder.Size = New System.Drawing.Size(400, 19)
        Me.CmbSubfolder.TabIndex = 2
        Me.CmbSubfolder.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnNeu.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnNeu.Location = New System.Drawing.Point(296, 7)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(176, 23)
        Me.BtnNeu.TabIndex = 22
        Me.BtnNeu.Text = "&Neuer Outlook-Ordner erstellen"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(217, 7)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 21
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(136, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbBisProNr
        '
        Appearance107.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance107
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(584, 233)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.TabIndex = 7
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteNummer"
        '
        'CmbVonProNr
        '
        Appearance108.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance108
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(584, 209)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.TabIndex = 6
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteNummer"
        '
        'CmbBisPro
        '
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(136, 233)
        Me.CmbBisPro.MaxLength = 50
        Me.CmbBisPro.Name = "CmbBisPro"
        Me.CmbBisPro.Size = New System.Drawing.Size(254, 19)
        Me.CmbBisPro.TabIndex = 5
        Me.CmbBisPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonPro
        '
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(136, 209)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Size = New System.Drawing.Size(254, 19)
        Me.CmbVonPro.TabIndex = 4
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = ""
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance109.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance109
        Me.DtpBisDat.Location = New System.Drawing.Point(254, 273)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 9
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance184.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance184
        Me.DtpVonDat.Location = New System.Drawing.Point(136, 273)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 8
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        Appearance185.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance185
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(136, 369)
        Me.CmbAbteilung.MaxLength = 10
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Size = New System.Drawing.Size(92, 19)
        Me.CmbAbteilung.TabIndex = 15
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance186.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance186
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(136, 321)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(92, 19)
        Me.CmbVonMit.TabIndex = 13
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance187.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance187
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(136, 346)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(92, 19)
        Me.CmbBisMit.TabIndex = 14
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtJahr
        '
        Appearance188.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtJahr.Appearance = Appearance188
        Me.TxtJahr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtJahr.Location = New System.Drawing.Point(136, 296)
        Me.TxtJahr.MaxLength = 2
        Me.TxtJahr.Name = "TxtJahr"
        Me.TxtJahr.Size = New System.Drawing.Size(36, 19)
        Me.TxtJahr.TabIndex = 12
        '
        'CmbBisAdr
        '
        Appearance189.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisAdr.Appearance = Appearance189
        Me.CmbBisAdr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisAdr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisAdr.DataMember = "mAdressen"
        Me.CmbBisAdr.DisplayMember = "Suchschluessel"
        Me.CmbBisAdr.HasMRUList = True
        Me.CmbBisAdr.LimitToList = True
        Me.CmbBisAdr.Location = New System.Drawing.Point(136, 234)
        Me.CmbBisAdr.MaxLength = 50
        Me.CmbBisAdr.Name = "CmbBisAdr"
        Me.CmbBisAdr.Nullable = False
        Me.CmbBisAdr.Size = New System.Drawing.Size(256, 19)
        Me.CmbBisAdr.TabIndex = 5
        Me.CmbBisAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonAdr
        '
        Appearance192.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonAdr.Appearance = Appearance192
        Me.CmbVonAdr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonAdr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonAdr.DataMember = "mAdressen"
        Me.CmbVonAdr.DisplayMember = "Suchschluessel"
        Me.CmbVonAdr.HasMRUList = True
        Me.CmbVonAdr.LimitToList = True
        Me.CmbVonAdr.Location = New System.Drawing.Point(136, 209)
        Me.CmbVonAdr.MaxLength = 50
        Me.CmbVonAdr.Name = "CmbVonAdr"
        Me.CmbVonAdr.Nullable = False
        Me.CmbVonAdr.Size = New System.Drawing.Size(256, 19)
        Me.CmbVonAdr.TabIndex = 4
        Me.CmbVonAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonAdr.ValueMember = ""
        '
        'CmbErinnerungsZeit
        '
        Me.CmbErinnerungsZeit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbErinnerungsZeit.LimitToList = True
        Me.CmbErinnerungsZeit.Location = New System.Drawing.Point(483, 271)
        Me.CmbErinnerungsZeit.MaxLength = 5
        Me.CmbErinnerungsZeit.Name = "CmbErinnerungsZeit"
        Me.CmbErinnerungsZeit.Size = New System.Drawing.Size(92, 19)
        Me.CmbErinnerungsZeit.TabIndex = 11
        Me.CmbErinnerungsZeit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneErrMinuten
        '
        Appearance191.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneErrMinuten.Appearance = Appearance191
        Me.UneErrMinuten.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneErrMinuten.Location = New System.Drawing.Point(483, 271)
        Me.UneErrMinuten.MaskInput = "{LOC}-nn,nnn"
        Me.UneErrMinuten.Name = "UneErrMinuten"
        Me.UneErrMinuten.NullText = "0"
        Me.UneErrMinuten.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneErrMinuten.Size = New System.Drawing.Size(75, 19)
        Me.UneErrMinuten.TabIndex = 11
        Me.UneErrMinuten.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CbMitGesp
        '
        Me.CbMitGesp.AutoSize = True
        Me.CbMitGesp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitGesp.Location = New System.Drawing.Point(472, 364)
        Me.CbMitGesp.Name = "CbMitGesp"
        Me.CbMitGesp.Size = New System.Drawing.Size(136, 17)
        Me.CbMitGesp.TabIndex = 14
        Me.CbMitGesp.Text = "inkl. gesperrte Adressen"
        '
        'CbMitAdrGru
        '
        Me.CbMitAdrGru.AutoSize = True
        Me.CbMitAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitAdrGru.Location = New System.Drawing.Point(472, 341)
        Me.CbMitAdrGru.Name = "CbMitAdrGru"
        Me.CbMitAdrGru.Size = New System.Drawing.Size(157, 17)
        Me.CbMitAdrGru.TabIndex = 13
        Me.CbMitAdrGru.Text = "mit Adressgruppen (Kriterien)"
        '
        'FrmOutlookSync
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(764, 537)
        Me.Controls.Add(Me.CbMitAdrGru)
        Me.Controls.Add(Me.CbMitGesp)
        Me.Controls.Add(Me.UneErrMinuten)
        Me.Controls.Add(Me.CmbErinnerungsZeit)
        Me.Controls.Add(Me.CmbBisAdr)
        Me.Controls.Add(Me.CmbVonAdr)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.TxtJahr)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.TxtOrdner)
        Me.Controls.Add(Me.CmbSubfolder)
        Me.Controls.Add(Me.BtnNeu)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CbmitFax)
        Me.Controls.Add(Me.CbmitGeburi)
        Me.Controls.Add(Me.LblErrMinuten)
        Me.Controls.Add(Me.CbErinnerung)
        Me.Controls.Add(Me.Lblabt)
        Me.Controls.Add(Me.LblBispronr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblBisProjekt)
        Me.Controls.Add(Me.LblVonProjekt)
        Me.Controls.Add(Me.LblKurzz2)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.LblBis)
        Me.Controls.Add(Me.Lblrappjahr)
        Me.Controls.Add(Me.Lblzeit)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LblUO)
        Me.Controls.Add(Me.LblOrdner)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.LblAdrGru)
        Me.Controls.Add(Me.BtnAdresse)
        Me.Controls.Add(Me.LblvA)
        Me.Controls.Add(Me.Lblba)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(780, 575)
        Me.Name = "FrmOutlookSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outlook Synchronisation"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DsVonAdressen1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisAdressen1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtOrdner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbSubfolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbErinnerungsZeit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneErrMinuten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
