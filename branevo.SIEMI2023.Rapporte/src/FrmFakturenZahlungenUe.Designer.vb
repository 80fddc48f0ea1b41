<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenZahlungenUe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents DsProjekte1 As dsProjekte
    Friend WithEvents LblFaktura As System.Windows.Forms.Label
    Friend WithEvents LblKommentar As System.Windows.Forms.Label
    Friend WithEvents LbProjektNr As System.Windows.Forms.Label
    Friend WithEvents LbProjekt As System.Windows.Forms.Label
    Friend WithEvents BtnUeFak As Button
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnChange As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TxtKommRech As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnChangeKom As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenZahlungenUe))
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Me.LblProjekt = New System.Windows.Forms.Label
		Me.LblFaktura = New System.Windows.Forms.Label
		Me.LbProjektNr = New System.Windows.Forms.Label
		Me.DsProjekte1 = New branevo.SIEMI2023.Rapporte.dsProjekte
		Me.LbProjekt = New System.Windows.Forms.Label
		Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter
		Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
		Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
		Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
		Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
		Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
		Me.LblKommentar = New System.Windows.Forms.Label
		Me.BtnUeFak = New System.Windows.Forms.Button
		Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor
		Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor
		Me.CmbFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor
		Me.BtnClose = New Infragistics.Win.Misc.UltraButton
		Me.BtnNeu = New Infragistics.Win.Misc.UltraButton
		Me.BtnChange = New Infragistics.Win.Misc.UltraButton
		Me.BtnDel = New Infragistics.Win.Misc.UltraButton
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
		Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
		Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.TxtKommRech = New Infragistics.Win.UltraWinEditors.UltraTextEditor
		Me.BtnChangeKom = New Infragistics.Win.Misc.UltraButton
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CmbFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.StatusStrip1.SuspendLayout()
		CType(Me.TxtKommRech, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'LblProjekt
		'
		Me.LblProjekt.Location = New System.Drawing.Point(215, 43)
		Me.LblProjekt.Name = "LblProjekt"
		Me.LblProjekt.Size = New System.Drawing.Size(456, 20)
		Me.LblProjekt.TabIndex = 161
		Me.LblProjekt.Text = "Projekt"
		Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LblFaktura
		'
		Me.LblFaktura.Location = New System.Drawing.Point(8, 43)
		Me.LblFaktura.Name = "LblFaktura"
		Me.LblFaktura.Size = New System.Drawing.Size(72, 20)
		Me.LblFaktura.TabIndex = 159
		Me.LblFaktura.Text = "Faktura"
		Me.LblFaktura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LbProjektNr
		'
		Me.LbProjektNr.Location = New System.Drawing.Point(485, 68)
		Me.LbProjektNr.Name = "LbProjektNr"
		Me.LbProjektNr.Size = New System.Drawing.Size(96, 20)
		Me.LbProjektNr.TabIndex = 158
		Me.LbProjektNr.Text = "Projekt-Nr."
		Me.LbProjektNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'DsProjekte1
		'
		Me.DsProjekte1.DataSetName = "dsProjekte"
		Me.DsProjekte1.Locale = New System.Globalization.CultureInfo("de-CH")
		Me.DsProjekte1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		'
		'LbProjekt
		'
		Me.LbProjekt.Location = New System.Drawing.Point(8, 68)
		Me.LbProjekt.Name = "LbProjekt"
		Me.LbProjekt.Size = New System.Drawing.Size(88, 20)
		Me.LbProjekt.TabIndex = 157
		Me.LbProjekt.Text = "Projekt"
		Me.LbProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
		Me.SqlConnection1.ConnectionString = "workstation id=ws01.example;packet size=4096;user id=siemi;data source=dbserver.example" & _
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
		'LblKommentar
		'
		Me.LblKommentar.Location = New System.Drawing.Point(8, 93)
		Me.LblKommentar.Name = "LblKommentar"
		Me.LblKommentar.Size = New System.Drawing.Size(72, 20)
		Me.LblKommentar.TabIndex = 166
		Me.LblKommentar.Text = "Kommentar"
		Me.LblKommentar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'BtnUeFak
		'
		Me.BtnUeFak.Cursor = System.Windows.Forms.Cursors.Hand
		Me.BtnUeFak.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnUeFak.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnUeFak.Image = CType(resources.GetObject("BtnUeFak.Image"), System.Drawing.Image)
		Me.BtnUeFak.Location = New System.Drawing.Point(433, 11)
		Me.BtnUeFak.Name = "BtnUeFak"
		Me.BtnUeFak.Size = New System.Drawing.Size(25, 25)
		Me.BtnUeFak.TabIndex = 8
		Me.ToolTip1.SetToolTip(Me.BtnUeFak, "Fakturen-Übersicht Fakturen")
		'
		'CmbProjekteNummer
		'
		Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbProjekteNummer.Appearance = Appearance1
		Me.CmbProjekteNummer.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
		Me.CmbProjekteNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.CmbProjekteNummer.DataMember = "mProjekte"
		Me.CmbProjekteNummer.DataSource = Me.DsProjekte1
		Me.CmbProjekteNummer.DisplayMember = "ProjekteNummer"
		Me.CmbProjekteNummer.HasMRUList = True
		Me.CmbProjekteNummer.Location = New System.Drawing.Point(592, 69)
		Me.CmbProjekteNummer.MaxLength = 50
		Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
		Me.CmbProjekteNummer.Size = New System.Drawing.Size(120, 19)
		Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
		Me.CmbProjekteNummer.TabIndex = 2
		Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
		Me.CmbProjekteNummer.ValueMember = "ProjekteId"
		'
		'CmbProjekteCode
		'
		Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbProjekteCode.Appearance = Appearance2
		Me.CmbProjekteCode.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
		Me.CmbProjekteCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.CmbProjekteCode.DataMember = "mProjekte"
		Me.CmbProjekteCode.DataSource = Me.DsProjekte1
		Me.CmbProjekteCode.DisplayMember = "ProjekteCode"
		Me.CmbProjekteCode.HasMRUList = True
		Me.CmbProjekteCode.Location = New System.Drawing.Point(109, 69)
		Me.CmbProjekteCode.MaxLength = 50
		Me.CmbProjekteCode.Name = "CmbProjekteCode"
		Me.CmbProjekteCode.Size = New System.Drawing.Size(370, 19)
		Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
		Me.CmbProjekteCode.TabIndex = 1
		Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
		Me.CmbProjekteCode.ValueMember = "ProjekteId"
		'
		'CmbFakNr
		'
		Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbFakNr.Appearance = Appearance3
		Me.CmbFakNr.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
		Me.CmbFakNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.CmbFakNr.HasMRUList = True
		Me.CmbFakNr.LimitToList = True
		Me.CmbFakNr.Location = New System.Drawing.Point(109, 44)
		Me.CmbFakNr.MaxLength = 8
		Me.CmbFakNr.Name = "CmbFakNr"
		Me.CmbFakNr.Nullable = False
		Me.CmbFakNr.Size = New System.Drawing.Size(100, 19)
		Me.CmbFakNr.TabIndex = 0
		Me.CmbFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
		'
		'BtnClose
		'
		Me.BtnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
		Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnClose.Location = New System.Drawing.Point(352, 12)
		Me.BtnClose.Name = "BtnClose"
		Me.BtnClose.Size = New System.Drawing.Size(75, 23)
		Me.BtnClose.TabIndex = 7
		Me.BtnClose.Text = "&Schliessen"
		Me.BtnClose.UseAppStyling = False
		Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnNeu
		'
		Me.BtnNeu.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
		Me.BtnNeu.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnNeu.Location = New System.Drawing.Point(109, 12)
		Me.BtnNeu.Name = "BtnNeu"
		Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
		Me.BtnNeu.TabIndex = 4
		Me.BtnNeu.Text = "&Neu"
		Me.BtnNeu.UseAppStyling = False
		Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnChange
		'
		Me.BtnChange.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
		Me.BtnChange.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnChange.Location = New System.Drawing.Point(190, 12)
		Me.BtnChange.Name = "BtnChange"
		Me.BtnChange.Size = New System.Drawing.Size(75, 23)
		Me.BtnChange.TabIndex = 5
		Me.BtnChange.Text = "&Ändern"
		Me.BtnChange.UseAppStyling = False
		Me.BtnChange.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'BtnDel
		'
		Me.BtnDel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
		Me.BtnDel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnDel.Location = New System.Drawing.Point(271, 12)
		Me.BtnDel.Name = "BtnDel"
		Me.BtnDel.Size = New System.Drawing.Size(75, 23)
		Me.BtnDel.TabIndex = 6
		Me.BtnDel.Text = "&Löschen"
		Me.BtnDel.UseAppStyling = False
		Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 442)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
		Me.StatusStrip1.TabIndex = 282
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
		'Panel1
		'
		Me.Panel1.Location = New System.Drawing.Point(12, 119)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(961, 320)
		Me.Panel1.TabIndex = 100
		'
		'TxtKommRech
		'
		Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.TxtKommRech.Appearance = Appearance4
		Me.TxtKommRech.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.TxtKommRech.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.TxtKommRech.Enabled = False
		Me.TxtKommRech.Location = New System.Drawing.Point(109, 94)
		Me.TxtKommRech.MaxLength = 200
		Me.TxtKommRech.Name = "TxtKommRech"
		Me.TxtKommRech.Size = New System.Drawing.Size(603, 19)
		Me.TxtKommRech.TabIndex = 283
		'
		'BtnChangeKom
		'
		Me.BtnChangeKom.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
		Me.BtnChangeKom.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnChangeKom.Location = New System.Drawing.Point(718, 92)
		Me.BtnChangeKom.Name = "BtnChangeKom"
		Me.BtnChangeKom.Size = New System.Drawing.Size(75, 23)
		Me.BtnChangeKom.TabIndex = 284
		Me.BtnChangeKom.Text = "Änd&ern"
		Me.BtnChangeKom.UseAppStyling = False
		Me.BtnChangeKom.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'FrmFakturenZahlungenUe
		'
		Me.AcceptButton = Me.BtnNeu
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.BtnClose
		Me.ClientSize = New System.Drawing.Size(984, 464)
		Me.Controls.Add(Me.BtnChangeKom)
		Me.Controls.Add(Me.TxtKommRech)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.BtnDel)
		Me.Controls.Add(Me.BtnChange)
		Me.Controls.Add(Me.BtnClose)
		Me.Controls.Add(Me.BtnNeu)
		Me.Controls.Add(Me.CmbProjekteNummer)
		Me.Controls.Add(Me.CmbProjekteCode)
		Me.Controls.Add(Me.CmbFakNr)
		Me.Controls.Add(Me.BtnUeFak)
		Me.Controls.Add(Me.LblKommentar)
		Me.Controls.Add(Me.LblProjekt)
		Me.Controls.Add(Me.LblFaktura)
		Me.Controls.Add(Me.LbProjektNr)
		Me.Controls.Add(Me.LbProjekt)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimumSize = New System.Drawing.Size(1000, 500)
		Me.Name = "FrmFakturenZahlungenUe"
		Me.Text = "Fakturen - Zahlungen Übersicht"
		CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CmbFakNr, System.ComponentModel.ISupportInitialize).EndInit()
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		CType(Me.TxtKommRech, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
