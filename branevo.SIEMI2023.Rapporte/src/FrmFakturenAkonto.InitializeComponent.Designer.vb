Partial Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenAkonto))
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
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblProNummer = New System.Windows.Forms.Label()
        Me.LblProCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.LblKommentar = New System.Windows.Forms.Label()
        Me.LblAnzahl = New System.Windows.Forms.Label()
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblWaehrung = New System.Windows.Forms.Label()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.CbAkontoInRapport = New System.Windows.Forms.CheckBox()
        Me.BtnFakBea = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LblAnzFW = New System.Windows.Forms.Label()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.UneFakNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneRapNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtKommRech = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbMitarbeiter = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CmbLeistungsCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UneAnzahlFW = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CmbWaehrung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.LblFW = New System.Windows.Forms.Label()
        Me.DtpFakDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.CbWordBearbeiten = New System.Windows.Forms.CheckBox()
        Me.TxtKommentar = New System.Windows.Forms.RichTextBox()
        Me.BtnWahl = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSaveFunk = New Infragistics.Win.Misc.UltraButton()
        Me.UneFakNrKreisBis = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneFakNrKreisVon = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DsProjekte1 = New branevo.SIEMI2023.Rapporte.dsProjekte()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblBemerkungen = New System.Windows.Forms.Label()
        CType(Me.UneFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtKommRech, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbMitarbeiter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpFakDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFakNrKreisBis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneFakNrKreisVon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 20)
        Me.Label7.TabIndex = 240
        Me.Label7.Text = "Faktura-Datum"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 20)
        Me.Label6.TabIndex = 239
        Me.Label6.Text = "Faktura-Nr."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProNummer
        '
        Me.LblProNummer.Location = New System.Drawing.Point(504, 114)
        Me.LblProNummer.Name = "LblProNummer"
        Me.LblProNummer.Size = New System.Drawing.Size(72, 20)
        Me.LblProNummer.TabIndex = 244
        Me.LblProNummer.Text = "Projekt-Nr."
        Me.LblProNummer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProCode
        '
        Me.LblProCode.Location = New System.Drawing.Point(8, 113)
        Me.LblProCode.Name = "LblProCode"
        Me.LblProCode.Size = New System.Drawing.Size(72, 20)
        Me.LblProCode.TabIndex = 243
        Me.LblProCode.Text = "Projekt"
        Me.LblProCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 256
        Me.Label3.Text = "Rapport-Nr."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 196)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(72, 20)
        Me.LblKurzz.TabIndex = 255
        Me.LblKurzz.Text = "Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKommentar
        '
        Me.LblKommentar.Location = New System.Drawing.Point(8, 324)
        Me.LblKommentar.Name = "LblKommentar"
        Me.LblKommentar.Size = New System.Drawing.Size(112, 20)
        Me.LblKommentar.TabIndex = 254
        Me.LblKommentar.Text = "Kommentar Leistung"
        Me.LblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnzahl
        '
        Me.LblAnzahl.AutoSize = True
        Me.LblAnzahl.Location = New System.Drawing.Point(8, 300)
        Me.LblAnzahl.Name = "LblAnzahl"
        Me.LblAnzahl.Size = New System.Drawing.Size(39, 13)
        Me.LblAnzahl.TabIndex = 253
        Me.LblAnzahl.Text = "Anzahl"
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRapZusatz
        '
        Me.LblRapZusatz.Location = New System.Drawing.Point(8, 271)
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.LblRapZusatz.Size = New System.Drawing.Size(88, 20)
        Me.LblRapZusatz.TabIndex = 252
        Me.LblRapZusatz.Text = "Rapportjahr"
        Me.LblRapZusatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.TabIndex = 251
        Me.Label5.Text = "Leistungscode"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWaehrung
        '
        Me.LblWaehrung.AutoSize = True
        Me.LblWaehrung.Location = New System.Drawing.Point(207, 300)
        Me.LblWaehrung.Name = "LblWaehrung"
        Me.LblWaehrung.Size = New System.Drawing.Size(19, 13)
        Me.LblWaehrung.TabIndex = 257
        Me.LblWaehrung.Text = "Fr."
        Me.LblWaehrung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SqlConnection1.ConnectionString = "workstation id=WORKSTATION01;packet size=4096;user id=siemi;data source=dbserver." & _
            "example;persist security info=False;initial catalog=SIEMI_Beispiel"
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
        'CbAkontoInRapport
        '
        Me.CbAkontoInRapport.AutoSize = True
        Me.CbAkontoInRapport.Checked = True
        Me.CbAkontoInRapport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbAkontoInRapport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAkontoInRapport.Location = New System.Drawing.Point(241, 173)
        Me.CbAkontoInRapport.Name = "CbAkontoInRapport"
        Me.CbAkontoInRapport.Size = New System.Drawing.Size(195, 17)
        Me.CbAkontoInRapport.TabIndex = 6
        Me.CbAkontoInRapport.Text = "Akontozahlung in Rapport schreiben"
        '
        'BtnFakBea
        '
        Me.BtnFakBea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFakBea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFakBea.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFakBea.Image = CType(resources.GetObject("BtnFakBea.Image"), System.Drawing.Image)
        Me.BtnFakBea.Location = New System.Drawing.Point(292, 8)
        Me.BtnFakBea.Name = "BtnFakBea"
        Me.BtnFakBea.Size = New System.Drawing.Size(25, 25)
        Me.BtnFakBea.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.BtnFakBea, "Fakturen bearbeiten")
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 262
        Me.Label8.Text = "Kommentar Rechnung"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAnzFW
        '
        Me.LblAnzFW.AutoSize = True
        Me.LblAnzFW.Location = New System.Drawing.Point(238, 300)
        Me.LblAnzFW.Name = "LblAnzFW"
        Me.LblAnzFW.Size = New System.Drawing.Size(59, 13)
        Me.LblAnzFW.TabIndex = 264
        Me.LblAnzFW.Text = "Anzahl FW"
        Me.LblAnzFW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ButtonBaseEmbedded
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(209, 9)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ButtonBaseEmbedded
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(128, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 20
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UneFakNr
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFakNr.Appearance = Appearance1
        Me.UneFakNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNr.Location = New System.Drawing.Point(128, 41)
        Me.UneFakNr.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNr.MaxValue = 99999999
        Me.UneFakNr.MinValue = 1
        Me.UneFakNr.Name = "UneFakNr"
        Me.UneFakNr.NullText = "0"
        Me.UneFakNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFakNr.Size = New System.Drawing.Size(92, 19)
        Me.UneFakNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UneFakNr.TabIndex = 0
        Me.UneFakNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneRapNr
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneRapNr.Appearance = Appearance2
        Me.UneRapNr.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneRapNr.Location = New System.Drawing.Point(128, 172)
        Me.UneRapNr.MaskInput = "{LOC}nnnnnn"
        Me.UneRapNr.MaxValue = 999999
        Me.UneRapNr.MinValue = 1
        Me.UneRapNr.Name = "UneRapNr"
        Me.UneRapNr.NullText = "0"
        Me.UneRapNr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneRapNr.Size = New System.Drawing.Size(92, 19)
        Me.UneRapNr.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UneRapNr.TabIndex = 5
        Me.UneRapNr.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        Me.UneRapNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtKommRech
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKommRech.Appearance = Appearance3
        Me.TxtKommRech.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKommRech.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtKommRech.Location = New System.Drawing.Point(128, 89)
        Me.TxtKommRech.MaxLength = 200
        Me.TxtKommRech.Name = "TxtKommRech"
        Me.TxtKommRech.Size = New System.Drawing.Size(568, 19)
        Me.TxtKommRech.TabIndex = 2
        '
        'CmbProjekteNummer
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.Appearance = Appearance4
        Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteNummer.DataMember = "mProjekte"
        Me.CmbProjekteNummer.DisplayMember = "ProjekteNummer"
        Me.CmbProjekteNummer.HasMRUList = True
        Me.CmbProjekteNummer.LimitToList = True
        Me.CmbProjekteNummer.Location = New System.Drawing.Point(576, 114)
        Me.CmbProjekteNummer.MaxLength = 50
        Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
        Me.CmbProjekteNummer.Size = New System.Drawing.Size(120, 19)
        Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteNummer.TabIndex = 4
        Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbProjekteNummer.ValueMember = "ProjekteId"
        '
        'CmbProjekteCode
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.Appearance = Appearance5
        Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbProjekteCode.DataMember = "mProjekte"
        Me.CmbProjekteCode.DisplayMember = "ProjekteCode"
        Me.CmbProjekteCode.HasMRUList = True
        Me.CmbProjekteCode.LimitToList = True
        Me.CmbProjekteCode.Location = New System.Drawing.Point(128, 114)
        Me.CmbProjekteCode.MaxLength = 50
        Me.CmbProjekteCode.Name = "CmbProjekteCode"
        Me.CmbProjekteCode.Nullable = False
        Me.CmbProjekteCode.Size = New System.Drawing.Size(370, 19)
        Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteCode.TabIndex = 3
        Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbProjekteCode.ValueMember = "ProjekteId"
        '
        'CmbMitarbeiter
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbMitarbeiter.Appearance = Appearance6
        Me.CmbMitarbeiter.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbMitarbeiter.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbMitarbeiter.HasMRUList = True
        Me.CmbMitarbeiter.LimitToList = True
        Me.CmbMitarbeiter.Location = New System.Drawing.Point(128, 197)
        Me.CmbMitarbeiter.MaxLength = 6
        Me.CmbMitarbeiter.Name = "CmbMitarbeiter"
        Me.CmbMitarbeiter.Nullable = False
        Me.CmbMitarbeiter.Size = New System.Drawing.Size(92, 19)
        Me.CmbMitarbeiter.TabIndex = 7
        Me.CmbMitarbeiter.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'TxtRapZusatz
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.Appearance = Appearance7
        Me.TxtRapZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtRapZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtRapZusatz.Location = New System.Drawing.Point(128, 272)
        Me.TxtRapZusatz.MaxLength = 4
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.TxtRapZusatz.Size = New System.Drawing.Size(45, 19)
        Me.TxtRapZusatz.TabIndex = 11
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpBisDat.Appearance = Appearance8
        Me.DtpBisDat.Location = New System.Drawing.Point(290, 222)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 9
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpVonDat.Appearance = Appearance9
        Me.DtpVonDat.Location = New System.Drawing.Point(128, 222)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpVonDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpVonDat.TabIndex = 8
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(238, 221)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 278
        Me.Label11.Text = "bis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 221)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 20)
        Me.Label10.TabIndex = 277
        Me.Label10.Text = "Zeitbereich"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbLeistungsCode
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsCode.Appearance = Appearance10
        Me.CmbLeistungsCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbLeistungsCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbLeistungsCode.HasMRUList = True
        Me.CmbLeistungsCode.LimitToList = True
        Me.CmbLeistungsCode.Location = New System.Drawing.Point(128, 247)
        Me.CmbLeistungsCode.MaxLength = 50
        Me.CmbLeistungsCode.Name = "CmbLeistungsCode"
        Me.CmbLeistungsCode.Nullable = False
        Me.CmbLeistungsCode.Size = New System.Drawing.Size(254, 19)
        Me.CmbLeistungsCode.TabIndex = 10
        Me.CmbLeistungsCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneAnzahlFW
        '
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahlFW.Appearance = Appearance11
        Me.UneAnzahlFW.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahlFW.Location = New System.Drawing.Point(310, 297)
        Me.UneAnzahlFW.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahlFW.Name = "UneAnzahlFW"
        Me.UneAnzahlFW.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahlFW.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahlFW.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahlFW.TabIndex = 13
        Me.UneAnzahlFW.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneAnzahl
        '
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahl.Appearance = Appearance12
        Me.UneAnzahl.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneAnzahl.Location = New System.Drawing.Point(128, 297)
        Me.UneAnzahl.MaskInput = "{LOC}-nn,nnn,nnn.nn"
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.NullText = "0"
        Me.UneAnzahl.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.UneAnzahl.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneAnzahl.Size = New System.Drawing.Size(72, 19)
        Me.UneAnzahl.TabIndex = 12
        Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CmbWaehrung
        '
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWaehrung.Appearance = Appearance13
        Me.CmbWaehrung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbWaehrung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbWaehrung.LimitToList = True
        Me.CmbWaehrung.Location = New System.Drawing.Point(504, 297)
        Me.CmbWaehrung.MaxLength = 10
        Me.CmbWaehrung.Name = "CmbWaehrung"
        Me.CmbWaehrung.Size = New System.Drawing.Size(73, 19)
        Me.CmbWaehrung.TabIndex = 14
        '
        'LblFW
        '
        Me.LblFW.AutoSize = True
        Me.LblFW.Location = New System.Drawing.Point(404, 300)
        Me.LblFW.Name = "LblFW"
        Me.LblFW.Size = New System.Drawing.Size(51, 13)
        Me.LblFW.TabIndex = 283
        Me.LblFW.Text = "Währung"
        Me.LblFW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DtpFakDat
        '
        Me.DtpFakDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.DtpFakDat.Appearance = Appearance14
        Me.DtpFakDat.Location = New System.Drawing.Point(128, 65)
        Me.DtpFakDat.Name = "DtpFakDat"
        Me.DtpFakDat.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DtpFakDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpFakDat.TabIndex = 1
        Me.DtpFakDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbWordBearbeiten
        '
        Me.CbWordBearbeiten.AutoSize = True
        Me.CbWordBearbeiten.Checked = True
        Me.CbWordBearbeiten.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbWordBearbeiten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbWordBearbeiten.Location = New System.Drawing.Point(326, 12)
        Me.CbWordBearbeiten.Name = "CbWordBearbeiten"
        Me.CbWordBearbeiten.Size = New System.Drawing.Size(281, 17)
        Me.CbWordBearbeiten.TabIndex = 23
        Me.CbWordBearbeiten.Text = "nach der Fakturierung die Fakturabearbeitung aufrufen"
        '
        'TxtKommentar
        '
        Me.TxtKommentar.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtKommentar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKommentar.Location = New System.Drawing.Point(128, 324)
        Me.TxtKommentar.MaxLength = 3000
        Me.TxtKommentar.Name = "TxtKommentar"
        Me.TxtKommentar.Size = New System.Drawing.Size(568, 96)
        Me.TxtKommentar.TabIndex = 15
        Me.TxtKommentar.Text = ""
        '
        'BtnWahl
        '
        Me.BtnWahl.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ButtonBaseEmbedded
        Me.BtnWahl.Location = New System.Drawing.Point(621, 38)
        Me.BtnWahl.Name = "BtnWahl"
        Me.BtnWahl.Size = New System.Drawing.Size(75, 23)
        Me.BtnWahl.TabIndex = 32
        Me.BtnWahl.Text = "&Wählen"
        Me.BtnWahl.UseAppStyling = False
        Me.BtnWahl.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSaveFunk
        '
        Me.BtnSaveFunk.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ButtonBaseEmbedded
        Me.BtnSaveFunk.Location = New System.Drawing.Point(702, 38)
        Me.BtnSaveFunk.Name = "BtnSaveFunk"
        Me.BtnSaveFunk.Size = New System.Drawing.Size(75, 23)
        Me.BtnSaveFunk.TabIndex = 33
        Me.BtnSaveFunk.Text = "&Speichern"
        Me.BtnSaveFunk.UseAppStyling = False
        Me.BtnSaveFunk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UneFakNrKreisBis
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFakNrKreisBis.Appearance = Appearance15
        Me.UneFakNrKreisBis.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNrKreisBis.Location = New System.Drawing.Point(526, 40)
        Me.UneFakNrKreisBis.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNrKreisBis.MaxValue = 99999999
        Me.UneFakNrKreisBis.Name = "UneFakNrKreisBis"
        Me.UneFakNrKreisBis.NullText = "0"
        Me.UneFakNrKreisBis.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFakNrKreisBis.Size = New System.Drawing.Size(81, 19)
        Me.UneFakNrKreisBis.TabIndex = 31
        Me.UneFakNrKreisBis.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneFakNrKreisVon
        '
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneFakNrKreisVon.Appearance = Appearance16
        Me.UneFakNrKreisVon.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UneFakNrKreisVon.Location = New System.Drawing.Point(409, 41)
        Me.UneFakNrKreisVon.MaskInput = "{LOC}nnnnnnnn"
        Me.UneFakNrKreisVon.MaxValue = 99999999
        Me.UneFakNrKreisVon.Name = "UneFakNrKreisVon"
        Me.UneFakNrKreisVon.NullText = "0"
        Me.UneFakNrKreisVon.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UneFakNrKreisVon.Size = New System.Drawing.Size(81, 19)
        Me.UneFakNrKreisVon.TabIndex = 30
        Me.UneFakNrKreisVon.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(496, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 20)
        Me.Label1.TabIndex = 290
        Me.Label1.Text = "bis"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(323, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 289
        Me.Label2.Text = "Nummernkreis"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DsProjekte1
        '
        Me.DsProjekte1.DataSetName = "dsProjekte"
        Me.DsProjekte1.Locale = New System.Globalization.CultureInfo("de-CH")
        Me.DsProjekte1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 143)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 20)
        Me.Label13.TabIndex = 291
        Me.Label13.Text = "Bemerkungen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBemerkungen
        '
        Me.LblBemerkungen.ForeColor = System.Drawing.Color.Red
        Me.LblBemerkungen.Location = New System.Drawing.Point(125, 135)
        Me.LblBemerkungen.Name = "LblBemerkungen"
        Me.LblBemerkungen.Size = New System.Drawing.Size(571, 36)
        Me.LblBemerkungen.TabIndex = 292
        Me.LblBemerkungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmFakturenAkonto
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(784, 444)
        Me.Controls.Add(Me.LblBemerkungen)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BtnWahl)
        Me.Controls.Add(Me.BtnSaveFunk)
        Me.Controls.Add(Me.UneFakNrKreisBis)
        Me.Controls.Add(Me.UneFakNrKreisVon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtKommentar)
        Me.Controls.Add(Me.CbWordBearbeiten)
        Me.Controls.Add(Me.DtpFakDat)
        Me.Controls.Add(Me.LblFW)
        Me.Controls.Add(Me.UneAnzahlFW)
        Me.Controls.Add(Me.UneAnzahl)
        Me.Controls.Add(Me.CmbWaehrung)
        Me.Controls.Add(Me.CmbLeistungsCode)
        Me.Controls.Add(Me.CmbMitarbeiter)
        Me.Controls.Add(Me.TxtRapZusatz)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CmbProjekteNummer)
        Me.Controls.Add(Me.CmbProjekteCode)
        Me.Controls.Add(Me.TxtKommRech)
        Me.Controls.Add(Me.UneRapNr)
        Me.Controls.Add(Me.UneFakNr)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CbAkontoInRapport)
        Me.Controls.Add(Me.LblAnzFW)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnFakBea)
        Me.Controls.Add(Me.LblWaehrung)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.LblKommentar)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.LblRapZusatz)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblProNummer)
        Me.Controls.Add(Me.LblProCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 450)
        Me.Name = "FrmFakturenAkonto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fakturen - Akontofakturen"
        CType(Me.UneFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneRapNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtKommRech, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbMitarbeiter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRapZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbLeistungsCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahlFW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbWaehrung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpFakDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFakNrKreisBis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneFakNrKreisVon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
