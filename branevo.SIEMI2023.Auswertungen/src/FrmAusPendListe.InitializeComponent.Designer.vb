Imports Infragistics.Win

Partial Public Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusPendListe))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbNurDel = New System.Windows.Forms.RadioButton
        Me.RbAlleDel = New System.Windows.Forms.RadioButton
        Me.RbAlle = New System.Windows.Forms.RadioButton
        Me.RbErledigte = New System.Windows.Forms.RadioButton
        Me.RbOffene = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbDetail = New System.Windows.Forms.RadioButton
        Me.RbUebersicht = New System.Windows.Forms.RadioButton
        Me.LblBisProNr = New System.Windows.Forms.Label
        Me.LblVonProNr = New System.Windows.Forms.Label
        Me.LblbPro = New System.Windows.Forms.Label
        Me.LblVonPro = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblKurzz = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand
        Me.DsBisProjekt1 = New branevo.SIEMI2023.Auswertungen.dsBisProjekt
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.DsVonProjekt1 = New branevo.SIEMI2023.Auswertungen.dsVonProjekt
        Me.CbDirekt = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbBisProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbVonProNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbBisPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.CmbVonPro = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RbProjekte = New System.Windows.Forms.RadioButton
        Me.RbMitarbeiter = New System.Windows.Forms.RadioButton
        Me.RbKeine = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.UneFallNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.LbFallNr = New System.Windows.Forms.Label
        Me.UneJahr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RBSortEingang = New System.Windows.Forms.RadioButton
        Me.RbSortPrioritaet = New System.Windows.Forms.RadioButton
        Me.RbSortFrist = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.RbFrist = New System.Windows.Forms.RadioButton
        Me.RbMutiert = New System.Windows.Forms.RadioButton
        Me.RbErfassung = New System.Windows.Forms.RadioButton
        Me.CmbArt = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.RbAlleEArten = New System.Windows.Forms.RadioButton
        Me.RbWiedPend = New System.Windows.Forms.RadioButton
        Me.RbNeuPend = New System.Windows.Forms.RadioButton
        Me.CbUmbruch = New System.Windows.Forms.CheckBox
        Me.CmbVerantwortlicher = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.CbMitBemerkungen = New System.Windows.Forms.CheckBox
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.LblAbteilung = New System.Windows.Forms.Label
        Me.CbMitBeschreibung = New System.Windows.Forms.CheckBox
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label8 = New System.Windows.Forms.Label
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox
        Me.BtnProGru = New System.Windows.Forms.Button
        Me.LblProGru = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.UneFallNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.CmbArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.CmbVerantwortlicher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbNurDel)
        Me.GroupBox2.Controls.Add(Me.RbAlleDel)
        Me.GroupBox2.Controls.Add(Me.RbAlle)
        Me.GroupBox2.Controls.Add(Me.RbErledigte)
        Me.GroupBox2.Controls.Add(Me.RbOffene)
        Me.GroupBox2.Location = New System.Drawing.Point(289, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(194, 152)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Art"
        '
        'RbNurDel
        '
        Me.RbNurDel.AutoSize = True
        Me.RbNurDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbNurDel.Location = New System.Drawing.Point(16, 105)
        Me.RbNurDel.Name = "RbNurDel"
        Me.RbNurDel.Size = New System.Drawing.Size(145, 17)
        Me.RbNurDel.TabIndex = 173
        Me.RbNurDel.Text = "nur gelöschte Pendenzen"
        '
        'RbAlleDel
        '
        Me.RbAlleDel.AutoSize = True
        Me.RbAlleDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlleDel.Location = New System.Drawing.Point(16, 82)
        Me.RbAlleDel.Name = "RbAlleDel"
        Me.RbAlleDel.Size = New System.Drawing.Size(168, 17)
        Me.RbAlleDel.TabIndex = 172
        Me.RbAlleDel.Text = "alle inkl. gelöschte Pendenzen"
        '
        'RbAlle
        '
        Me.RbAlle.AutoSize = True
        Me.RbAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlle.Location = New System.Drawing.Point(16, 60)
        Me.RbAlle.Name = "RbAlle"
        Me.RbAlle.Size = New System.Drawing.Size(97, 17)
        Me.RbAlle.TabIndex = 171
        Me.RbAlle.Text = "alle Pendenzen"
        '
        'RbErledigte
        '
        Me.RbErledigte.AutoSize = True
        Me.RbErledigte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbErledigte.Location = New System.Drawing.Point(16, 38)
        Me.RbErledigte.Name = "RbErledigte"
        Me.RbErledigte.Size = New System.Drawing.Size(121, 17)
        Me.RbErledigte.TabIndex = 161
        Me.RbErledigte.Text = "erledigte Pendenzen"
        '
        'RbOffene
        '
        Me.RbOffene.AutoSize = True
        Me.RbOffene.Checked = True
        Me.RbOffene.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbOffene.Location = New System.Drawing.Point(16, 16)
        Me.RbOffene.Name = "RbOffene"
        Me.RbOffene.Size = New System.Drawing.Size(111, 17)
        Me.RbOffene.TabIndex = 151
        Me.RbOffene.TabStop = True
        Me.RbOffene.Text = "offene Pendenzen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbDetail)
        Me.GroupBox1.Controls.Add(Me.RbUebersicht)
        Me.GroupBox1.Location = New System.Drawing.Point(115, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 65)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liste"
        '
        'RbDetail
        '
        Me.RbDetail.AutoSize = True
        Me.RbDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetail.Location = New System.Drawing.Point(16, 38)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(51, 17)
        Me.RbDetail.TabIndex = 141
        Me.RbDetail.Text = "Detail"
        '
        'RbUebersicht
        '
        Me.RbUebersicht.AutoSize = True
        Me.RbUebersicht.Checked = True
        Me.RbUebersicht.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbUebersicht.Location = New System.Drawing.Point(16, 16)
        Me.RbUebersicht.Name = "RbUebersicht"
        Me.RbUebersicht.Size = New System.Drawing.Size(69, 17)
        Me.RbUebersicht.TabIndex = 131
        Me.RbUebersicht.TabStop = True
        Me.RbUebersicht.Text = "Übersicht"
        '
        'LblBisProNr
        '
        Me.LblBisProNr.Location = New System.Drawing.Point(502, 274)
        Me.LblBisProNr.Name = "LblBisProNr"
        Me.LblBisProNr.Size = New System.Drawing.Size(96, 20)
        Me.LblBisProNr.TabIndex = 186
        Me.LblBisProNr.Text = "bis Projekt Nr."
        Me.LblBisProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonProNr
        '
        Me.LblVonProNr.Location = New System.Drawing.Point(502, 250)
        Me.LblVonProNr.Name = "LblVonProNr"
        Me.LblVonProNr.Size = New System.Drawing.Size(96, 20)
        Me.LblVonProNr.TabIndex = 185
        Me.LblVonProNr.Text = "von Projekt Nr."
        Me.LblVonProNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblbPro
        '
        Me.LblbPro.Location = New System.Drawing.Point(8, 274)
        Me.LblbPro.Name = "LblbPro"
        Me.LblbPro.Size = New System.Drawing.Size(96, 20)
        Me.LblbPro.TabIndex = 184
        Me.LblbPro.Text = "bis Projekt"
        Me.LblbPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVonPro
        '
        Me.LblVonPro.Location = New System.Drawing.Point(8, 250)
        Me.LblVonPro.Name = "LblVonPro"
        Me.LblVonPro.Size = New System.Drawing.Size(96, 20)
        Me.LblVonPro.TabIndex = 183
        Me.LblVonPro.Text = "von Projekt"
        Me.LblVonPro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 225)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 182
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 201)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 181
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(222, 319)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 191
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = resources.GetString("SqlInsertCommand2.CommandText")
        Me.SqlInsertCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        '
        'SqlUpdateCommand2
        '
        Me.SqlUpdateCommand2.CommandText = resources.GetString("SqlUpdateCommand2.CommandText")
        Me.SqlUpdateCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'DsBisProjekt1
        '
        Me.DsBisProjekt1.DataSetName = "dsBisProjekt"
        Me.DsBisProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsBisProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = resources.GetString("SqlInsertCommand1.CommandText")
        Me.SqlInsertCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer")})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT ProjekteId, FirmaId, ProjekteCode, ProjekteNummer FROM mProjekte"
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 50, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 10, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'DsVonProjekt1
        '
        Me.DsVonProjekt1.DataSetName = "dsVonProjekt"
        Me.DsVonProjekt1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsVonProjekt1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(115, 646)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 18
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 620)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 195
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(196, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 31
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(115, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance1
        Me.DtpBisDat.Location = New System.Drawing.Point(252, 321)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 7
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance2
        Me.DtpVonDat.Location = New System.Drawing.Point(115, 320)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 6
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonMit
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.Appearance = Appearance3
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(115, 202)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 0
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.Appearance = Appearance4
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisMit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(115, 226)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 1
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance5
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(115, 621)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(370, 19)
        Me.ComboInstalledPrinters.TabIndex = 17
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisProNr
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.Appearance = Appearance6
        Me.CmbBisProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisProNr.DataMember = "mProjekte"
        Me.CmbBisProNr.DataSource = Me.DsBisProjekt1
        Me.CmbBisProNr.DisplayMember = "ProjekteNummer"
        Me.CmbBisProNr.HasMRUList = True
        Me.CmbBisProNr.LimitToList = True
        Me.CmbBisProNr.Location = New System.Drawing.Point(630, 274)
        Me.CmbBisProNr.MaxLength = 50
        Me.CmbBisProNr.Name = "CmbBisProNr"
        Me.CmbBisProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbBisProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbBisProNr.TabIndex = 105
        Me.CmbBisProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisProNr.ValueMember = "ProjekteId"
        '
        'CmbVonProNr
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.Appearance = Appearance7
        Me.CmbVonProNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonProNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonProNr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonProNr.DataMember = "mProjekte"
        Me.CmbVonProNr.DataSource = Me.DsVonProjekt1
        Me.CmbVonProNr.DisplayMember = "ProjekteNummer"
        Me.CmbVonProNr.HasMRUList = True
        Me.CmbVonProNr.LimitToList = True
        Me.CmbVonProNr.Location = New System.Drawing.Point(630, 250)
        Me.CmbVonProNr.MaxLength = 50
        Me.CmbVonProNr.Name = "CmbVonProNr"
        Me.CmbVonProNr.Size = New System.Drawing.Size(120, 19)
        Me.CmbVonProNr.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonProNr.TabIndex = 103
        Me.CmbVonProNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonProNr.ValueMember = "ProjekteId"
        '
        'CmbBisPro
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.Appearance = Appearance8
        Me.CmbBisPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbBisPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisPro.DataMember = "mProjekte"
        Me.CmbBisPro.DataSource = Me.DsBisProjekt1
        Me.CmbBisPro.DisplayMember = "ProjekteCode"
        Me.CmbBisPro.HasMRUList = True
        Me.CmbBisPro.LimitToList = True
        Me.CmbBisPro.Location = New System.Drawing.Point(115, 275)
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
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.Appearance = Appearance9
        Me.CmbVonPro.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonPro.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVonPro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonPro.DataMember = "mProjekte"
        Me.CmbVonPro.DataSource = Me.DsVonProjekt1
        Me.CmbVonPro.DisplayMember = "ProjekteCode"
        Me.CmbVonPro.HasMRUList = True
        Me.CmbVonPro.LimitToList = True
        Me.CmbVonPro.Location = New System.Drawing.Point(115, 251)
        Me.CmbVonPro.MaxLength = 50
        Me.CmbVonPro.Name = "CmbVonPro"
        Me.CmbVonPro.Nullable = False
        Me.CmbVonPro.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonPro.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbVonPro.TabIndex = 2
        Me.CmbVonPro.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonPro.ValueMember = "ProjekteId"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbProjekte)
        Me.GroupBox3.Controls.Add(Me.RbMitarbeiter)
        Me.GroupBox3.Controls.Add(Me.RbKeine)
        Me.GroupBox3.Location = New System.Drawing.Point(489, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(176, 85)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gruppierung"
        '
        'RbProjekte
        '
        Me.RbProjekte.AutoSize = True
        Me.RbProjekte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbProjekte.Location = New System.Drawing.Point(16, 60)
        Me.RbProjekte.Name = "RbProjekte"
        Me.RbProjekte.Size = New System.Drawing.Size(90, 17)
        Me.RbProjekte.TabIndex = 171
        Me.RbProjekte.Text = "nach Projekte"
        '
        'RbMitarbeiter
        '
        Me.RbMitarbeiter.AutoSize = True
        Me.RbMitarbeiter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMitarbeiter.Location = New System.Drawing.Point(16, 38)
        Me.RbMitarbeiter.Name = "RbMitarbeiter"
        Me.RbMitarbeiter.Size = New System.Drawing.Size(100, 17)
        Me.RbMitarbeiter.TabIndex = 161
        Me.RbMitarbeiter.Text = "nach Mitarbeiter"
        '
        'RbKeine
        '
        Me.RbKeine.AutoSize = True
        Me.RbKeine.Checked = True
        Me.RbKeine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbKeine.Location = New System.Drawing.Point(16, 16)
        Me.RbKeine.Name = "RbKeine"
        Me.RbKeine.Size = New System.Drawing.Size(50, 17)
        Me.RbKeine.TabIndex = 151
        Me.RbKeine.TabStop = True
        Me.RbKeine.Text = "keine"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 396)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 196
        Me.Label3.Text = "Jahr"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneFallNr
        '
        Me.UneFallNr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFallNr.Appearance = Appearance10
        Me.UneFallNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.UneFallNr.Location = New System.Drawing.Point(115, 422)
        Me.UneFallNr.MaskInput = "{LOC}-nnnn"
        Me.UneFallNr.Name = "UneFallNr"
        Me.UneFallNr.NullText = "0"
        Me.UneFallNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFallNr.Size = New System.Drawing.Size(68, 19)
        Me.UneFallNr.TabIndex = 11
        Me.UneFallNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'LbFallNr
        '
        Me.LbFallNr.Location = New System.Drawing.Point(8, 421)
        Me.LbFallNr.Name = "LbFallNr"
        Me.LbFallNr.Size = New System.Drawing.Size(88, 20)
        Me.LbFallNr.TabIndex = 258
        Me.LbFallNr.Text = "Fall-Nr."
        Me.LbFallNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneJahr
        '
        Me.UneJahr.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneJahr.Appearance = Appearance11
        Me.UneJahr.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.UneJahr.Location = New System.Drawing.Point(115, 397)
        Me.UneJahr.MaskInput = "{LOC}-nnnn"
        Me.UneJahr.Name = "UneJahr"
        Me.UneJahr.NullText = "0"
        Me.UneJahr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneJahr.Size = New System.Drawing.Size(68, 19)
        Me.UneJahr.TabIndex = 10
        Me.UneJahr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RBSortEingang)
        Me.GroupBox4.Controls.Add(Me.RbSortPrioritaet)
        Me.GroupBox4.Controls.Add(Me.RbSortFrist)
        Me.GroupBox4.Location = New System.Drawing.Point(489, 131)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(176, 90)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sortierung"
        '
        'RBSortEingang
        '
        Me.RBSortEingang.AutoSize = True
        Me.RBSortEingang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBSortEingang.Location = New System.Drawing.Point(16, 61)
        Me.RBSortEingang.Name = "RBSortEingang"
        Me.RBSortEingang.Size = New System.Drawing.Size(63, 17)
        Me.RBSortEingang.TabIndex = 142
        Me.RBSortEingang.Text = "Eingang"
        '
        'RbSortPrioritaet
        '
        Me.RbSortPrioritaet.AutoSize = True
        Me.RbSortPrioritaet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortPrioritaet.Location = New System.Drawing.Point(16, 38)
        Me.RbSortPrioritaet.Name = "RbSortPrioritaet"
        Me.RbSortPrioritaet.Size = New System.Drawing.Size(59, 17)
        Me.RbSortPrioritaet.TabIndex = 141
        Me.RbSortPrioritaet.Text = "Priorität"
        '
        'RbSortFrist
        '
        Me.RbSortFrist.AutoSize = True
        Me.RbSortFrist.Checked = True
        Me.RbSortFrist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbSortFrist.Location = New System.Drawing.Point(16, 16)
        Me.RbSortFrist.Name = "RbSortFrist"
        Me.RbSortFrist.Size = New System.Drawing.Size(43, 17)
        Me.RbSortFrist.TabIndex = 131
        Me.RbSortFrist.TabStop = True
        Me.RbSortFrist.Text = "Frist"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RbFrist)
        Me.GroupBox5.Controls.Add(Me.RbMutiert)
        Me.GroupBox5.Controls.Add(Me.RbErfassung)
        Me.GroupBox5.Location = New System.Drawing.Point(432, 309)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(318, 37)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        '
        'RbFrist
        '
        Me.RbFrist.AutoSize = True
        Me.RbFrist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbFrist.Location = New System.Drawing.Point(193, 13)
        Me.RbFrist.Name = "RbFrist"
        Me.RbFrist.Size = New System.Drawing.Size(43, 17)
        Me.RbFrist.TabIndex = 142
        Me.RbFrist.Text = "Frist"
        '
        'RbMutiert
        '
        Me.RbMutiert.AutoSize = True
        Me.RbMutiert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbMutiert.Location = New System.Drawing.Point(106, 13)
        Me.RbMutiert.Name = "RbMutiert"
        Me.RbMutiert.Size = New System.Drawing.Size(70, 17)
        Me.RbMutiert.TabIndex = 141
        Me.RbMutiert.Text = "Änderung"
        '
        'RbErfassung
        '
        Me.RbErfassung.AutoSize = True
        Me.RbErfassung.Checked = True
        Me.RbErfassung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbErfassung.Location = New System.Drawing.Point(17, 13)
        Me.RbErfassung.Name = "RbErfassung"
        Me.RbErfassung.Size = New System.Drawing.Size(71, 17)
        Me.RbErfassung.TabIndex = 131
        Me.RbErfassung.TabStop = True
        Me.RbErfassung.Text = "Erfassung"
        '
        'CmbArt
        '
        Me.CmbArt.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbArt.Appearance = Appearance12
        Me.CmbArt.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbArt.HasMRUList = True
        Me.CmbArt.LimitToList = True
        Me.CmbArt.Location = New System.Drawing.Point(115, 372)
        Me.CmbArt.MaxLength = 30
        Me.CmbArt.Name = "CmbArt"
        Me.CmbArt.Size = New System.Drawing.Size(259, 19)
        Me.CmbArt.TabIndex = 9
        Me.CmbArt.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 371)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 20)
        Me.Label4.TabIndex = 260
        Me.Label4.Text = "Pendenz-Art"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RbAlleEArten)
        Me.GroupBox6.Controls.Add(Me.RbWiedPend)
        Me.GroupBox6.Controls.Add(Me.RbNeuPend)
        Me.GroupBox6.Location = New System.Drawing.Point(115, 109)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(168, 83)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Erfassungsart Pendenzen"
        '
        'RbAlleEArten
        '
        Me.RbAlleEArten.AutoSize = True
        Me.RbAlleEArten.Checked = True
        Me.RbAlleEArten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAlleEArten.Location = New System.Drawing.Point(16, 16)
        Me.RbAlleEArten.Name = "RbAlleEArten"
        Me.RbAlleEArten.Size = New System.Drawing.Size(43, 17)
        Me.RbAlleEArten.TabIndex = 0
        Me.RbAlleEArten.TabStop = True
        Me.RbAlleEArten.Text = "alle "
        '
        'RbWiedPend
        '
        Me.RbWiedPend.AutoSize = True
        Me.RbWiedPend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbWiedPend.Location = New System.Drawing.Point(16, 60)
        Me.RbWiedPend.Name = "RbWiedPend"
        Me.RbWiedPend.Size = New System.Drawing.Size(81, 17)
        Me.RbWiedPend.TabIndex = 2
        Me.RbWiedPend.Text = "wiederholte "
        '
        'RbNeuPend
        '
        Me.RbNeuPend.AutoSize = True
        Me.RbNeuPend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbNeuPend.Location = New System.Drawing.Point(16, 38)
        Me.RbNeuPend.Name = "RbNeuPend"
        Me.RbNeuPend.Size = New System.Drawing.Size(48, 17)
        Me.RbNeuPend.TabIndex = 1
        Me.RbNeuPend.Text = "neue"
        '
        'CbUmbruch
        '
        Me.CbUmbruch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbUmbruch.Location = New System.Drawing.Point(671, 52)
        Me.CbUmbruch.Name = "CbUmbruch"
        Me.CbUmbruch.Size = New System.Drawing.Size(168, 24)
        Me.CbUmbruch.TabIndex = 24
        Me.CbUmbruch.Text = "Seitenumbruch pro Gruppe"
        '
        'CmbVerantwortlicher
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVerantwortlicher.Appearance = Appearance13
        Me.CmbVerantwortlicher.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVerantwortlicher.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVerantwortlicher.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVerantwortlicher.HasMRUList = True
        Me.CmbVerantwortlicher.LimitToList = True
        Me.CmbVerantwortlicher.Location = New System.Drawing.Point(115, 447)
        Me.CmbVerantwortlicher.MaxLength = 6
        Me.CmbVerantwortlicher.Name = "CmbVerantwortlicher"
        Me.CmbVerantwortlicher.Nullable = False
        Me.CmbVerantwortlicher.Size = New System.Drawing.Size(96, 19)
        Me.CmbVerantwortlicher.TabIndex = 12
        Me.CmbVerantwortlicher.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 446)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 262
        Me.Label5.Text = "Verantwortlicher"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 319)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 20)
        Me.Label6.TabIndex = 263
        Me.Label6.Text = "Zeitbereich"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(364, 319)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 20)
        Me.Label7.TabIndex = 264
        Me.Label7.Text = "für Datum"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitBemerkungen
        '
        Me.CbMitBemerkungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitBemerkungen.Location = New System.Drawing.Point(671, 93)
        Me.CbMitBemerkungen.Name = "CbMitBemerkungen"
        Me.CbMitBemerkungen.Size = New System.Drawing.Size(168, 24)
        Me.CbMitBemerkungen.TabIndex = 26
        Me.CbMitBemerkungen.Text = "mit Bemerkungen"
        '
        'CmbAbteilung
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.Appearance = Appearance14
        Me.CmbAbteilung.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbAbteilung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbAbteilung.HasMRUList = True
        Me.CmbAbteilung.LimitToList = True
        Me.CmbAbteilung.Location = New System.Drawing.Point(115, 472)
        Me.CmbAbteilung.MaxLength = 50
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbAbteilung.Nullable = False
        Me.CmbAbteilung.Size = New System.Drawing.Size(96, 19)
        Me.CmbAbteilung.TabIndex = 13
        Me.CmbAbteilung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'LblAbteilung
        '
        Me.LblAbteilung.Location = New System.Drawing.Point(8, 471)
        Me.LblAbteilung.Name = "LblAbteilung"
        Me.LblAbteilung.Size = New System.Drawing.Size(104, 20)
        Me.LblAbteilung.TabIndex = 266
        Me.LblAbteilung.Text = "Abteilung"
        Me.LblAbteilung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMitBeschreibung
        '
        Me.CbMitBeschreibung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMitBeschreibung.Location = New System.Drawing.Point(671, 71)
        Me.CbMitBeschreibung.Name = "CbMitBeschreibung"
        Me.CbMitBeschreibung.Size = New System.Drawing.Size(168, 24)
        Me.CbMitBeschreibung.TabIndex = 25
        Me.CbMitBeschreibung.Text = "mit Beschreibung"
        '
        'CmbExport
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.Appearance = Appearance15
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(115, 596)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 16
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 595)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 20)
        Me.Label8.TabIndex = 268
        Me.Label8.Text = "Export Format"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbProjektGruppen
        '
        Me.LbProjektGruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbProjektGruppen.Enabled = False
        Me.LbProjektGruppen.Location = New System.Drawing.Point(115, 497)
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
        Me.BtnProGru.Location = New System.Drawing.Point(377, 497)
        Me.BtnProGru.Name = "BtnProGru"
        Me.BtnProGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnProGru.TabIndex = 15
        '
        'LblProGru
        '
        Me.LblProGru.Location = New System.Drawing.Point(8, 497)
        Me.LblProGru.Name = "LblProGru"
        Me.LblProGru.Size = New System.Drawing.Size(104, 20)
        Me.LblProGru.TabIndex = 271
        Me.LblProGru.Text = "Projektgruppen"
        Me.LblProGru.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAusPendListe
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(864, 691)
        Me.Controls.Add(Me.LbProjektGruppen)
        Me.Controls.Add(Me.BtnProGru)
        Me.Controls.Add(Me.LblProGru)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CbMitBeschreibung)
        Me.Controls.Add(Me.CmbAbteilung)
        Me.Controls.Add(Me.LblAbteilung)
        Me.Controls.Add(Me.CbMitBemerkungen)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CmbVerantwortlicher)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CbUmbruch)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.CmbArt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.UneFallNr)
        Me.Controls.Add(Me.LbFallNr)
        Me.Controls.Add(Me.UneJahr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.CmbBisProNr)
        Me.Controls.Add(Me.CmbVonProNr)
        Me.Controls.Add(Me.CmbBisPro)
        Me.Controls.Add(Me.CmbVonPro)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblBisProNr)
        Me.Controls.Add(Me.LblVonProNr)
        Me.Controls.Add(Me.LblbPro)
        Me.Controls.Add(Me.LblVonPro)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.Label12)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(880, 730)
        Me.Name = "FrmAusPendListe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Pendenzenliste"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DsBisProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsVonProjekt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonProNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.UneFallNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneJahr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.CmbArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.CmbVerantwortlicher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAbteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
