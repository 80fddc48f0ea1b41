Partial Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusFakUe))
        Dim _Appearance0 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblBisProNr = New System.Windows.Forms.Label()
        Me.LblVonProNr = New System.Windows.Forms.Label()
        Me.LblBisPro = New System.Windows.Forms.Label()
        Me.LblVonPro = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbFaellig = New System.Windows.Forms.RadioButton()
        Me.RbZahlungen = New System.Windows.Forms.RadioButton()
        Me.RbVereinnahmt = New System.Windows.Forms.RadioButton()
        Me.RbAlle = New System.Windows.Forms.RadioButton()
        Me.RbBezahlt = New System.Windows.Forms.RadioButton()
        Me.RbOffen = New System.Windows.Forms.RadioButton()
        Me.RbVereinbart = New System.Windows.Forms.RadioButton()
        Me.CbohneSpZa = New System.Windows.Forms.CheckBox()
        Me.CbKomm = New System.Windows.Forms.CheckBox()
        Me.CbNurProNr = New System.Windows.Forms.CheckBox()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.DsVonProjekt1 = New dsVonProjekt()
        Me.DsBisProjekt1 = New dsBisProjekt()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.LblAbteilung = New System.Windows.Forms.Label()
        Me.GbSort = New System.Windows.Forms.GroupBox()
        Me.RbSortSaldo = New System.Windows.Forms.RadioButton()
        Me.RbSortFakDat = New System.Windows.Forms.RadioButton()
        Me.RbSortPro = New System.Windows.Forms.RadioButton()
        Me.RbSortFakNr = New System.Windows.Forms.RadioButton()
        Me.LbBetragVon = New System.Windows.Forms.Label()
        Me.LbBetragBis = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.LblStichDatum = New System.Windows.Forms.Label()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.CbGruProjekte = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpStichDatum = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UneVonBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneBisBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.CbMWSTLst = New System.Windows.Forms.CheckBox()
        Me.LbBanken = New System.Windows.Forms.Label()
        Me.CmbBanken = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnWahl = New Infragistics.Win.Misc.UltraButton()
        Me.UneFakNrKreisBis = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneFakNrKreisVon = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbZust = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblExportFormat = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbSort.SuspendLayout()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpStichDatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneVonBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneBisBetrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFakNrKreisBis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFakNrKreisVon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbZust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(372, 470)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe hinzufügen")
        '
        'BtnProGru
        '
        Me.BtnProGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnProGru.Image = CType(resources.GetObject("BtnProGru.Image"), System.Drawing.Image)
        Me.BtnProGru.Location = New System.Drawing.Point(372, 371)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.BtnProGru, "Projektgruppe hinzufügen")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 470)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 201
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 374)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 200
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(226, 271)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 217
        Me.Label11.Text = "bis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 273)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 20)
        Me.Label10.TabIndex = 216
        Me.Label10.Text = "Zeitbereich"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(490, 248)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(128, 20)
        Me.LblBisProNr.TabIndex = 215
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(490, 224)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(128, 20)
        Me.LblVonProNr.TabIndex = 214
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBisPro
        '
        Me.LblBisPro.Location = New System.Drawing.Point(8, 248)
        Me.LblBisPro.Name = "LblBisPro"
        Me.LblBisPro.Size = New System.Drawing.Size(104, 20)
        Me.LblBisPro.TabIndex = 213
        Me.LblBisPro.Text = "bis Projekt"
        Me.LblBisPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 224)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(104, 20)
        Me.LblVonPro.TabIndex = 212
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbFaellig)
        Me.GroupBox2.Controls.Add(Me.RbZahlungen)
        Me.GroupBox2.Controls.Add(Me.RbVereinnahmt)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbBezahlt)
        Me.GroupBox2.Controls.Add(Me.RbOffen)
        Me.GroupBox2.Controls.Add(Me.RbVereinbart)
        Me.GroupBox2.Location = New System.Drawing.Point(112, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 168)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Liste"
        '
        'RbFaellig
        '
        Me.RbFaellig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbFaellig.Location = New System.Drawing.Point(16, 36)
        Me.RbFaellig.Name = "RbFaellig"
        Me.RbFaellig.Size = New System.Drawing.Size(232, 24)
        Me.RbFaellig.TabIndex = 102
        Me.RbFaellig.Text = "unausgeglichene Fakturen (Fälligkeiten)"
        '
        'RbZahlungen
        '
        Me.RbZahlungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbZahlungen.Location = New System.Drawing.Point(16, 96)
        Me.RbZahlungen.Name = "RbZahlungen"
        Me.RbZahlungen.Size = New System.Drawing.Size(184, 24)
        Me.RbZahlungen.TabIndex = 105
        Me.RbZahlungen.Text = "alle Zahlungen"
        '
        'RbVereinnahmt
        '
        Me.RbVereinnahmt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbVereinnahmt.Location = New System.Drawing.Point(16, 116)
        Me.RbVereinnahmt.Name = "RbVereinnahmt"
        Me.RbVereinnahmt.Size = New System.Drawing.Size(200, 24)
        Me.RbVereinnahmt.TabIndex = 106
        Me.RbVereinnahmt.Text = "MWST-Abrechnung vereinnahmt"
        '
        'RbAlle
        '
        Me.RbAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlle.Location = New System.Drawing.Point(16, 76)
        Me.RbAlle.Name = "RbAlle"
        Me.RbAlle.Size = New System.Drawing.Size(184, 24)
        Me.RbAlle.TabIndex = 104
        Me.RbAlle.Text = "alle Fakturen"
        '
        'RbBezahlt
        '
        Me.RbBezahlt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbBezahlt.Location = New System.Drawing.Point(16, 56)
        Me.RbBezahlt.Name = "RbBezahlt"
        Me.RbBezahlt.Size = New System.Drawing.Size(168, 24)
        Me.RbBezahlt.TabIndex = 103
        Me.RbBezahlt.Text = "ausgeglichene Fakturen"
        '
        'RbOffen
        '
        Me.RbOffen.Checked = True
        Me.RbOffen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOffen.Location = New System.Drawing.Point(16, 16)
        Me.RbOffen.Name = "RbOffen"
        Me.RbOffen.Size = New System.Drawing.Size(168, 24)
        Me.RbOffen.TabIndex = 101
        Me.RbOffen.TabStop = True
        Me.RbOffen.Text = "unausgeglichene Fakturen"
        '
        'RbVereinbart
        '
        Me.RbVereinbart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbVereinbart.Location = New System.Drawing.Point(16, 136)
        Me.RbVereinbart.Name = "RbVereinbart"
        Me.RbVereinbart.Size = New System.Drawing.Size(184, 24)
        Me.RbVereinbart.TabIndex = 107
        Me.RbVereinbart.Text = "MWST-Abrechnung vereinbart"
        '
        'CbohneSpZa
        '
        Me.CbohneSpZa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbohneSpZa.Location = New System.Drawing.Point(536, 68)
        Me.CbohneSpZa.Name = "CbohneSpZa"
        Me.CbohneSpZa.Size = New System.Drawing.Size(176, 24)
        Me.CbohneSpZa.TabIndex = 26
        Me.CbohneSpZa.Text = "ohne spätere Zahlungen"
        '
        'CbKomm
        '
        Me.CbKomm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbKomm.Location = New System.Drawing.Point(536, 48)
        Me.CbKomm.Name = "CbKomm"
        Me.CbKomm.Size = New System.Drawing.Size(176, 24)
        Me.CbKomm.TabIndex = 25
        Me.CbKomm.Text = "mit Kommentar"
        '
        'CbNurProNr
        '
        Me.CbNurProNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbNurProNr.Location = New System.Drawing.Point(536, 88)
        Me.CbNurProNr.Name = "CbNurProNr"
        Me.CbNurProNr.Size = New System.Drawing.Size(176, 24)
        Me.CbNurProNr.TabIndex = 27
        Me.CbNurProNr.Text = "nur mit Projekt-Nr."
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
        Me.SqlConnection1.ConnectionString = "workstation id=ws01.example;packet size=4096;user id=siemi;data source=dbserver.example;persist security info=False;initial catalog=SIEMI_Demo"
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
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'LblAbteilung
        '
        Me.LblAbteilung.Location = New System.Drawing.Point(8, 323)
        Me.LblAbteilung.Name = "LblAbteilung"
        Me.LblAbteilung.Size = New System.Drawing.Size(104, 20)
        Me.LblAbteilung.TabIndex = 219
        Me.LblAbteilung.Text = "Abteilung"
        Me.LblAbteilung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GbSort
        '
        Me.GbSort.Controls.Add(Me.RbSortSaldo)
        Me.GbSort.Controls.Add(Me.RbSortFakDat)
        Me.GbSort.Controls.Add(Me.RbSortPro)
        Me.GbSort.Controls.Add(Me.RbSortFakNr)
        Me.GbSort.Location = New System.Drawing.Point(376, 40)
        Me.GbSort.Name = "GbSort"
        Me.GbSort.Size = New System.Drawing.Size(152, 112)
        Me.GbSort.TabIndex = 24
        Me.GbSort.TabStop = False
        Me.GbSort.Text = "Sortierung"
        '
        'RbSortSaldo
        '
        Me.RbSortSaldo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortSaldo.Location = New System.Drawing.Point(16, 36)
        Me.RbSortSaldo.Name = "RbSortSaldo"
        Me.RbSortSaldo.Size = New System.Drawing.Size(128, 24)
        Me.RbSortSaldo.TabIndex = 132
        Me.RbSortSaldo.Text = "Saldo"
        '
        'RbSortFakDat
        '
        Me.RbSortFakDat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortFakDat.Location = New System.Drawing.Point(16, 76)
        Me.RbSortFakDat.Name = "RbSortFakDat"
        Me.RbSortFakDat.Size = New System.Drawing.Size(128, 24)
        Me.RbSortFakDat.TabIndex = 135
        Me.RbSortFakDat.Text = "Datum"
        '
        'RbSortPro
        '
        Me.RbSortPro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortPro.Location = New System.Drawing.Point(16, 56)
        Me.RbSortPro.Name = "RbSortPro"
        Me.RbSortPro.Size = New System.Drawing.Size(128, 24)
        Me.RbSortPro.TabIndex = 133
        Me.RbSortPro.Text = "Projekt"
        '
        'RbSortFakNr
        '
        Me.RbSortFakNr.Checked = True
        Me.RbSortFakNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortFakNr.Location = New System.Drawing.Point(16, 16)
        Me.RbSortFakNr.Name = "RbSortFakNr"
        Me.RbSortFakNr.Size = New System.Drawing.Size(128, 24)
        Me.RbSortFakNr.TabIndex = 131
        Me.RbSortFakNr.TabStop = True
        Me.RbSortFakNr.Text = "Fakturanummer"
        '
        'LbBetragVon
        '
        Me.LbBetragVon.Location = New System.Drawing.Point(402, 373)
        Me.LbBetragVon.Name = "LbBetragVon"
        Me.LbBetragVon.Size = New System.Drawing.Size(82, 20)
        Me.LbBetragVon.TabIndex = 222
        Me.LbBetragVon.Text = "Betrag von"
        Me.LbBetragVon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbBetragBis
        '
        Me.LbBetragBis.Location = New System.Drawing.Point(594, 376)
        Me.LbBetragBis.Name = "LbBetragBis"
        Me.LbBetragBis.Size = New System.Drawing.Size(27, 20)
        Me.LbBetragBis.TabIndex = 224
        Me.LbBetragBis.Text = "bis"
        Me.LbBetragBis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnAlle
        '
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(736, 295)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 273
        Me.ToolTip1.SetToolTip(Me.BtnAlle, "Nummernkries löschen")
        '
        'LblStichDatum
        '
        Me.LblStichDatum.Location = New System.Drawing.Point(490, 273)
        Me.LblStichDatum.Name = "LblStichDatum"
        Me.LblStichDatum.Size = New System.Drawing.Size(145, 20)
        Me.LblStichDatum.TabIndex = 226
        Me.LblStichDatum.Text = "Stichdatum (Fälligkeiten)"
        Me.LblStichDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 624)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 22
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'CbGruProjekte
        '
        Me.CbGruProjekte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbGruProjekte.Location = New System.Drawing.Point(536, 108)
        Me.CbGruProjekte.Name = "CbGruProjekte"
        Me.CbGruProjekte.Size = New System.Drawing.Size(184, 24)
        Me.CbGruProjekte.TabIndex = 28
        Me.CbGruProjekte.Text = "pro Projekt"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 596)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 229
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbBisProNr
        '
        _Appearance0.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = _Appearance0
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(641, 249)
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
        _Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = _Appearance1
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(641, 225)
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
        _Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = _Appearance2
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(112, 249)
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
        _Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = _Appearance3
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(112, 225)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 0
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        _Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = _Appearance4
        Me.DtpBisDat.Location = New System.Drawing.Point(266, 272)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(100, 19)
        Me.DtpBisDat.TabIndex = 5
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        _Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = _Appearance5
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 274)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(100, 19)
        Me.DtpVonDat.TabIndex = 4
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpStichDatum
        '
        Me.DtpStichDatum.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        _Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpStichDatum.Appearance = _Appearance6
        Me.DtpStichDatum.Location = New System.Drawing.Point(641, 274)
        Me.DtpStichDatum.Name = "DtpStichDatum"
        Me.DtpStichDatum.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpStichDatum.Size = New System.Drawing.Size(92, 19)
        Me.DtpStichDatum.TabIndex = 6
        Me.DtpStichDatum.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbAbteilung
        '
        _Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = _Appearance7
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(112, 324)
        Me.CmbAbteilung.MaxLength = 10
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Size = New System.Drawing.Size(100, 19)
        Me.CmbAbteilung.TabIndex = 12
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        _Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = _Appearance8
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 597)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(370, 19)
        Me.ComboInstalledPrinters.TabIndex = 21
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneVonBetrag
        '
        _Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneVonBetrag.Appearance = _Appearance9
        Me.UneVonBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneVonBetrag.Location = New System.Drawing.Point(493, 374)
        Me.UneVonBetrag.MaskInput = "{LOC}-nn,nnn.nn"
        Me.UneVonBetrag.Name = "UneVonBetrag"
        Me.UneVonBetrag.NullText = "0"
        Me.UneVonBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Decimal]
        Me.UneVonBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneVonBetrag.Size = New System.Drawing.Size(81, 19)
        Me.UneVonBetrag.TabIndex = 16
        Me.UneVonBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneBisBetrag
        '
        _Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneBisBetrag.Appearance = _Appearance10
        Me.UneBisBetrag.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneBisBetrag.Location = New System.Drawing.Point(641, 375)
        Me.UneBisBetrag.MaskInput = "{LOC}-nn,nnn.nn"
        Me.UneBisBetrag.Name = "UneBisBetrag"
        Me.UneBisBetrag.NullText = "0"
        Me.UneBisBetrag.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Decimal]
        Me.UneBisBetrag.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneBisBetrag.Size = New System.Drawing.Size(81, 19)
        Me.UneBisBetrag.TabIndex = 17
        Me.UneBisBetrag.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(112, 473)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(254, 93)
        Me.LbAdressgruppen.TabIndex = 18
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(112, 374)
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.LbProjektGruppen.Size = New System.Drawing.Size(254, 93)
        Me.LbProjektGruppen.TabIndex = 14
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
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
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CbMWSTLst
        '
        Me.CbMWSTLst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMWSTLst.Location = New System.Drawing.Point(536, 128)
        Me.CbMWSTLst.Name = "CbMWSTLst"
        Me.CbMWSTLst.Size = New System.Drawing.Size(184, 24)
        Me.CbMWSTLst.TabIndex = 29
        Me.CbMWSTLst.Text = "MWST pro Leistung"
        '
        'LbBanken
        '
        Me.LbBanken.Location = New System.Drawing.Point(8, 348)
        Me.LbBanken.Name = "LbBanken"
        Me.LbBanken.Size = New System.Drawing.Size(98, 20)
        Me.LbBanken.TabIndex = 232
        Me.LbBanken.Text = "Geldkonto"
        Me.LbBanken.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbBanken
        '
        _Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBanken.Appearance = _Appearance11
        Me.CmbBanken.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBanken.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBanken.LimitToList = True
        Me.CmbBanken.Location = New System.Drawing.Point(112, 349)
        Me.CmbBanken.MaxLength = 10
        Me.CmbBanken.Name = "CmbBanken"
        Me.CmbBanken.Size = New System.Drawing.Size(254, 19)
        Me.CmbBanken.TabIndex = 14
        Me.CmbBanken.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisFakNr
        '
        _Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.Appearance = _Appearance12
        Me.CmbBisFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisFakNr.HasMRUList = True
        Me.CmbBisFakNr.LimitToList = True
        Me.CmbBisFakNr.Location = New System.Drawing.Point(266, 299)
        Me.CmbBisFakNr.MaxLength = 8
        Me.CmbBisFakNr.Name = "CmbBisFakNr"
        Me.CmbBisFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbBisFakNr.TabIndex = 8
        Me.CmbBisFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonFakNr
        '
        _Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.Appearance = _Appearance13
        Me.CmbVonFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonFakNr.HasMRUList = True
        Me.CmbVonFakNr.LimitToList = True
        Me.CmbVonFakNr.Location = New System.Drawing.Point(112, 299)
        Me.CmbVonFakNr.MaxLength = 8
        Me.CmbVonFakNr.Name = "CmbVonFakNr"
        Me.CmbVonFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbVonFakNr.TabIndex = 7
        Me.CmbVonFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(226, 298)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 20)
        Me.Label1.TabIndex = 236
        Me.Label1.Text = "bis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 20)
        Me.Label3.TabIndex = 235
        Me.Label3.Text = "Fakturanummer"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnWahl
        '
        Me.BtnWahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnWahl.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnWahl.Location = New System.Drawing.Point(767, 296)
        Me.BtnWahl.Name = "BtnWahl"
        Me.BtnWahl.Size = New System.Drawing.Size(75, 23)
        Me.BtnWahl.TabIndex = 11
        Me.BtnWahl.Text = "&Wählen"
        Me.BtnWahl.UseAppStyling = False
        Me.BtnWahl.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UneFakNrKreisBis
        '
        _Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFakNrKreisBis.Appearance = _Appearance14
        Me.UneFakNrKreisBis.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNrKreisBis.Location = New System.Drawing.Point(641, 298)
        Me.UneFakNrKreisBis.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNrKreisBis.MaxValue = 99999999
        Me.UneFakNrKreisBis.Name = "UneFakNrKreisBis"
        Me.UneFakNrKreisBis.NullText = "0"
        Me.UneFakNrKreisBis.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFakNrKreisBis.Size = New System.Drawing.Size(81, 19)
        Me.UneFakNrKreisBis.TabIndex = 10
        Me.UneFakNrKreisBis.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneFakNrKreisVon
        '
        _Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFakNrKreisVon.Appearance = _Appearance15
        Me.UneFakNrKreisVon.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNrKreisVon.Location = New System.Drawing.Point(493, 299)
        Me.UneFakNrKreisVon.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNrKreisVon.MaxValue = 99999999
        Me.UneFakNrKreisVon.Name = "UneFakNrKreisVon"
        Me.UneFakNrKreisVon.NullText = "0"
        Me.UneFakNrKreisVon.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFakNrKreisVon.Size = New System.Drawing.Size(81, 19)
        Me.UneFakNrKreisVon.TabIndex = 9
        Me.UneFakNrKreisVon.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(594, 299)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 272
        Me.Label4.Text = "bis"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(402, 297)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 271
        Me.Label5.Text = "Nummernkreis"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(402, 323)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 20)
        Me.Label6.TabIndex = 274
        Me.Label6.Text = "Zuständig"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbZust
        '
        _Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbZust.Appearance = _Appearance16
        Me.CmbZust.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbZust.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbZust.HasMRUList = True
        Me.CmbZust.LimitToList = True
        Me.CmbZust.Location = New System.Drawing.Point(493, 324)
        Me.CmbZust.MaxLength = 50
        Me.CmbZust.Name = "CmbZust"
        Me.CmbZust.Nullable = False
        Me.CmbZust.Size = New System.Drawing.Size(81, 19)
        Me.CmbZust.TabIndex = 13
        Me.CmbZust.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbExport
        '
        _Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = _Appearance17
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 572)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 20
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblExportFormat
        '
        Me.LblExportFormat.Location = New System.Drawing.Point(8, 571)
        Me.LblExportFormat.Name = "LblExportFormat"
        Me.LblExportFormat.Size = New System.Drawing.Size(104, 20)
        Me.LblExportFormat.TabIndex = 276
        Me.LblExportFormat.Text = "Export Format"
        Me.LblExportFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusFakUe
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(871, 661)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.LblExportFormat)
        Me.Controls.Add(Me.CmbZust)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BtnAlle)
        Me.Controls.Add(Me.BtnWahl)
        Me.Controls.Add(Me.UneFakNrKreisBis)
        Me.Controls.Add(Me.UneFakNrKreisVon)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmbBisFakNr)
        Me.Controls.Add(Me.CmbVonFakNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbBanken)
        Me.Controls.Add(Me.LbBanken)
        Me.Controls.Add(Me.CbMWSTLst)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.UneBisBetrag)
        Me.Controls.Add(Me.UneVonBetrag)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.DtpStichDatum)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbGruProjekte)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.LblStichDatum)
        Me.Controls.Add(Me.LbBetragBis)
        Me.Controls.Add(Me.LbBetragVon)
        Me.Controls.Add(Me.GbSort)
        Me.Controls.Add(Me.LblAbteilung)
        Me.Controls.Add(Me.CbNurProNr)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CbohneSpZa)
        Me.Controls.Add(Me.CbKomm)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblBisPro)
        Me.Controls.Add(Me.LblVonPro)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LblProGru)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 530)
        Me.Name = "FrmAusFakUe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswertungen - Fakturen - Übersicht Fakturen"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbSort.ResumeLayout(False)
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpStichDatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneVonBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneBisBetrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBanken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFakNrKreisBis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFakNrKreisVon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbZust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
