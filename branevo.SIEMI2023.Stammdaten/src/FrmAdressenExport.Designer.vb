<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressenExport
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnAdrGru3 As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen3 As System.Windows.Forms.ListBox
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents GbListe As System.Windows.Forms.GroupBox

    Friend WithEvents GbFormat As System.Windows.Forms.GroupBox
    Friend WithEvents BtnDatei As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RbAdresse As System.Windows.Forms.RadioButton
    Friend WithEvents RbAscii As System.Windows.Forms.RadioButton
    Friend WithEvents RbExcel As System.Windows.Forms.RadioButton
    Friend WithEvents CbZusatz As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BtnSQL As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rbundnicht1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rboder1 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnAdrGru2 As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen2 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Rbundnicht2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rboder2 As System.Windows.Forms.RadioButton
    Friend WithEvents TxtFileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtDateiName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTrennZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CbMitGesp As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnSaveFunk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnWahl As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtBez As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CbAdressgruppen3oder As System.Windows.Forms.CheckBox
    Friend WithEvents CbAdressgruppen2oder As System.Windows.Forms.CheckBox
    Friend WithEvents CbAdressgruppen1oder As System.Windows.Forms.CheckBox
    Friend WithEvents LbSQL As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressenExport))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BtnAdrGru3 = New System.Windows.Forms.Button()
        Me.LbAdressgruppen3 = New System.Windows.Forms.ListBox()
        Me.BtnAdrGru = New System.Windows.Forms.Button()
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.GbListe = New System.Windows.Forms.GroupBox()
        Me.RbDetail = New System.Windows.Forms.RadioButton()
        Me.RbAdresse = New System.Windows.Forms.RadioButton()
        Me.GbFormat = New System.Windows.Forms.GroupBox()
        Me.RbAscii = New System.Windows.Forms.RadioButton()
        Me.RbExcel = New System.Windows.Forms.RadioButton()
        Me.BtnDatei = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbZusatz = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnSQL = New System.Windows.Forms.Button()
        Me.LbSQL = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rbundnicht1 = New System.Windows.Forms.RadioButton()
        Me.Rboder1 = New System.Windows.Forms.RadioButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnAdrGru2 = New System.Windows.Forms.Button()
        Me.LbAdressgruppen2 = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Rbundnicht2 = New System.Windows.Forms.RadioButton()
        Me.Rboder2 = New System.Windows.Forms.RadioButton()
        Me.TxtFileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtDateiName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTrennZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.CmbBisAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonAdr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CbMitGesp = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.BtnSaveFunk = New Infragistics.Win.Misc.UltraButton()
        Me.BtnWahl = New Infragistics.Win.Misc.UltraButton()
        Me.TxtBez = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CbAdressgruppen3oder = New System.Windows.Forms.CheckBox()
        Me.CbAdressgruppen2oder = New System.Windows.Forms.CheckBox()
        Me.CbAdressgruppen1oder = New System.Windows.Forms.CheckBox()
        Me.GbListe.SuspendLayout()
        Me.GbFormat.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDateiName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTrennZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbMitGesp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtBez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnAdrGru3
        '
        Me.BtnAdrGru3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru3.Image = CType(resources.GetObject("BtnAdrGru3.Image"), System.Drawing.Image)
        Me.BtnAdrGru3.Location = New System.Drawing.Point(444, 445)
        Me.BtnAdrGru3.Name = "BtnAdrGru3"
        Me.BtnAdrGru3.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru3.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru3, "dritte Adressgruppe wählen")
        '
        'LbAdressgruppen3
        '
        Me.LbAdressgruppen3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LbAdressgruppen3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen3.Enabled = False
        Me.LbAdressgruppen3.Location = New System.Drawing.Point(185, 445)
        Me.LbAdressgruppen3.Name = "LbAdressgruppen3"
        Me.LbAdressgruppen3.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen3.TabIndex = 21
        '
        'BtnAdrGru
        '
        Me.BtnAdrGru.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru.Image = CType(resources.GetObject("BtnAdrGru.Image"), System.Drawing.Image)
        Me.BtnAdrGru.Location = New System.Drawing.Point(444, 243)
        Me.BtnAdrGru.Name = "BtnAdrGru"
        Me.BtnAdrGru.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru, "Adressgruppe wählen")
        '
        'LbAdressgruppen
        '
        Me.LbAdressgruppen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen.Enabled = False
        Me.LbAdressgruppen.Location = New System.Drawing.Point(185, 243)
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.LbAdressgruppen.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 242)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 249
        Me.Label13.Text = "Adressgruppen"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 248
        Me.Label3.Text = "bis Adresse"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 247
        Me.Label2.Text = "von Adresse"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=WS01.example;packet size=4096;user id=siemi;data source=DBSERVER.example;persist security info=False;initial catalog=SIEMI_Muster80"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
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
        Me.SqlDeleteCommand2.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschluessel = @Original_Suchschluessel)"
        Me.SqlDeleteCommand2.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand2
        '
        Me.SqlInsertCommand2.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenId, Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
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
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM mAdressen WHERE (AdressenId = @Original_AdressenId) AND (Suchschluessel = @Original_Suchschluessel)"
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_AdressenId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AdressenId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_Suchschluessel", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Suchschluessel", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO mAdressen(Suchschluessel) VALUES (@Suchschluessel); SELECT AdressenId, Suchschluessel FROM mAdressen WHERE (AdressenId = @@IDENTITY)"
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
        'GbListe
        '
        Me.GbListe.Controls.Add(Me.RbDetail)
        Me.GbListe.Controls.Add(Me.RbAdresse)
        Me.GbListe.Location = New System.Drawing.Point(185, 41)
        Me.GbListe.Name = "GbListe"
        Me.GbListe.Size = New System.Drawing.Size(104, 72)
        Me.GbListe.TabIndex = 2
        Me.GbListe.TabStop = False
        Me.GbListe.Text = "Liste"
        '
        'RbDetail
        '
        Me.RbDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbDetail.Location = New System.Drawing.Point(16, 36)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(80, 24)
        Me.RbDetail.TabIndex = 2
        Me.RbDetail.Text = "&Detailliste"
        '
        'RbAdresse
        '
        Me.RbAdresse.Checked = True
        Me.RbAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAdresse.Location = New System.Drawing.Point(16, 16)
        Me.RbAdresse.Name = "RbAdresse"
        Me.RbAdresse.Size = New System.Drawing.Size(80, 24)
        Me.RbAdresse.TabIndex = 1
        Me.RbAdresse.TabStop = True
        Me.RbAdresse.Text = "Ad&ressliste"
        '
        'GbFormat
        '
        Me.GbFormat.Controls.Add(Me.RbAscii)
        Me.GbFormat.Controls.Add(Me.RbExcel)
        Me.GbFormat.Location = New System.Drawing.Point(297, 41)
        Me.GbFormat.Name = "GbFormat"
        Me.GbFormat.Size = New System.Drawing.Size(104, 72)
        Me.GbFormat.TabIndex = 3
        Me.GbFormat.TabStop = False
        Me.GbFormat.Text = "Format"
        '
        'RbAscii
        '
        Me.RbAscii.Checked = True
        Me.RbAscii.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbAscii.Location = New System.Drawing.Point(16, 16)
        Me.RbAscii.Name = "RbAscii"
        Me.RbAscii.Size = New System.Drawing.Size(72, 24)
        Me.RbAscii.TabIndex = 1
        Me.RbAscii.TabStop = True
        Me.RbAscii.Text = "&Textdatei"
        '
        'RbExcel
        '
        Me.RbExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbExcel.Location = New System.Drawing.Point(16, 40)
        Me.RbExcel.Name = "RbExcel"
        Me.RbExcel.Size = New System.Drawing.Size(56, 24)
        Me.RbExcel.TabIndex = 2
        Me.RbExcel.Text = "&Excel"
        Me.RbExcel.Visible = False
        '
        'BtnDatei
        '
        Me.BtnDatei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDatei.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDatei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDatei.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDatei.Image = CType(resources.GetObject("BtnDatei.Image"), System.Drawing.Image)
        Me.BtnDatei.Location = New System.Drawing.Point(853, 115)
        Me.BtnDatei.Name = "BtnDatei"
        Me.BtnDatei.Size = New System.Drawing.Size(25, 25)
        Me.BtnDatei.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.BtnDatei, "Verzeichnis wählen")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 259
        Me.Label5.Text = "Speicherort"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 20)
        Me.Label6.TabIndex = 262
        Me.Label6.Text = "Dateiname"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbZusatz
        '
        Me.CbZusatz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbZusatz.Location = New System.Drawing.Point(419, 57)
        Me.CbZusatz.Name = "CbZusatz"
        Me.CbZusatz.Size = New System.Drawing.Size(128, 24)
        Me.CbZusatz.TabIndex = 4
        Me.CbZusatz.Text = "inkl. &Zusatzfelder"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(416, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 264
        Me.Label7.Text = "Trennzeichen"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(626, 217)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 20)
        Me.Label8.TabIndex = 265
        Me.Label8.Text = "weitere Bedingungen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnSQL
        '
        Me.BtnSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSQL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSQL.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnSQL.Image = CType(resources.GetObject("BtnSQL.Image"), System.Drawing.Image)
        Me.BtnSQL.Location = New System.Drawing.Point(853, 242)
        Me.BtnSQL.Name = "BtnSQL"
        Me.BtnSQL.Size = New System.Drawing.Size(25, 25)
        Me.BtnSQL.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.BtnSQL, "weitere Bedingungen hinzufügen")
        '
        'LbSQL
        '
        Me.LbSQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbSQL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbSQL.Enabled = False
        Me.LbSQL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LbSQL.Location = New System.Drawing.Point(629, 245)
        Me.LbSQL.Name = "LbSQL"
        Me.LbSQL.Size = New System.Drawing.Size(221, 288)
        Me.LbSQL.TabIndex = 24
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rbundnicht1)
        Me.GroupBox1.Controls.Add(Me.Rboder1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 344)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(173, 95)
        Me.GroupBox1.TabIndex = 16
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
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(266, 12)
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
        Me.BtnOK.Location = New System.Drawing.Point(185, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 30
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnAdrGru2
        '
        Me.BtnAdrGru2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAdrGru2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdrGru2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAdrGru2.Image = CType(resources.GetObject("BtnAdrGru2.Image"), System.Drawing.Image)
        Me.BtnAdrGru2.Location = New System.Drawing.Point(444, 344)
        Me.BtnAdrGru2.Name = "BtnAdrGru2"
        Me.BtnAdrGru2.Size = New System.Drawing.Size(25, 25)
        Me.BtnAdrGru2.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.BtnAdrGru2, "zweite Adressgruppe wählen")
        '
        'LbAdressgruppen2
        '
        Me.LbAdressgruppen2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbAdressgruppen2.Enabled = False
        Me.LbAdressgruppen2.Location = New System.Drawing.Point(185, 344)
        Me.LbAdressgruppen2.Name = "LbAdressgruppen2"
        Me.LbAdressgruppen2.Size = New System.Drawing.Size(256, 93)
        Me.LbAdressgruppen2.TabIndex = 17
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Rbundnicht2)
        Me.GroupBox2.Controls.Add(Me.Rboder2)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 445)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(173, 95)
        Me.GroupBox2.TabIndex = 20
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
        'TxtFileName
        '
        Me.TxtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtFileName.Appearance = Appearance1
        Me.TxtFileName.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtFileName.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtFileName.Enabled = False
        Me.TxtFileName.Location = New System.Drawing.Point(185, 119)
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Size = New System.Drawing.Size(665, 19)
        Me.TxtFileName.TabIndex = 6
        '
        'TxtDateiName
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtDateiName.Appearance = Appearance2
        Me.TxtDateiName.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtDateiName.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtDateiName.Location = New System.Drawing.Point(185, 144)
        Me.TxtDateiName.MaxLength = 200
        Me.TxtDateiName.Name = "TxtDateiName"
        Me.TxtDateiName.Size = New System.Drawing.Size(370, 19)
        Me.TxtDateiName.TabIndex = 8
        '
        'TxtTrennZ
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtTrennZ.Appearance = Appearance3
        Me.TxtTrennZ.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtTrennZ.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtTrennZ.Location = New System.Drawing.Point(491, 82)
        Me.TxtTrennZ.MaxLength = 1
        Me.TxtTrennZ.Name = "TxtTrennZ"
        Me.TxtTrennZ.Size = New System.Drawing.Size(23, 19)
        Me.TxtTrennZ.TabIndex = 5
        '
        'CmbBisAdr
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisAdr.Appearance = Appearance4
        Me.CmbBisAdr.AutoCompleteMode = CType(3, Infragistics.Win.AutoCompleteMode)
        Me.CmbBisAdr.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisAdr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbBisAdr.DataMember = "mAdressen"
        Me.CmbBisAdr.DisplayMember = "Suchschluessel"
        Me.CmbBisAdr.HasMRUList = True
        Me.CmbBisAdr.LimitToList = True
        Me.CmbBisAdr.Location = New System.Drawing.Point(185, 193)
        Me.CmbBisAdr.MaxLength = 50
        Me.CmbBisAdr.Name = "CmbBisAdr"
        Me.CmbBisAdr.Nullable = False
        Me.CmbBisAdr.Size = New System.Drawing.Size(370, 19)
        Me.CmbBisAdr.TabIndex = 10
        Me.CmbBisAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbBisAdr.ValueMember = "AdressenId"
        '
        'CmbVonAdr
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonAdr.Appearance = Appearance5
        Me.CmbVonAdr.AutoCompleteMode = CType(3, Infragistics.Win.AutoCompleteMode)
        Me.CmbVonAdr.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonAdr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbVonAdr.DataMember = "mAdressen"
        Me.CmbVonAdr.DisplayMember = "Suchschluessel"
        Me.CmbVonAdr.HasMRUList = True
        Me.CmbVonAdr.LimitToList = True
        Me.CmbVonAdr.Location = New System.Drawing.Point(185, 169)
        Me.CmbVonAdr.MaxLength = 50
        Me.CmbVonAdr.Name = "CmbVonAdr"
        Me.CmbVonAdr.Nullable = False
        Me.CmbVonAdr.Size = New System.Drawing.Size(370, 19)
        Me.CmbVonAdr.TabIndex = 9
        Me.CmbVonAdr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbVonAdr.ValueMember = "AdressenId"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 217)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 272
        Me.Label1.Text = "mit Ansprechpersonen"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbCode
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbCode.Appearance = Appearance6
        Me.CmbCode.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbCode.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.CmbCode.LimitToList = True
        Me.CmbCode.Location = New System.Drawing.Point(185, 218)
        Me.CmbCode.MaxLength = 30
        Me.CmbCode.Name = "CmbCode"
        Me.CmbCode.Size = New System.Drawing.Size(256, 19)
        Me.CmbCode.TabIndex = 11
        Me.CmbCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbMitGesp
        '
        Me.CbMitGesp.Location = New System.Drawing.Point(447, 218)
        Me.CbMitGesp.Name = "CbMitGesp"
        Me.CbMitGesp.Size = New System.Drawing.Size(173, 20)
        Me.CbMitGesp.TabIndex = 12
        Me.CbMitGesp.Text = "inkl. gesperrte Adressen"
        Me.CbMitGesp.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnSaveFunk
        '
        Me.BtnSaveFunk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveFunk.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnSaveFunk.Location = New System.Drawing.Point(775, 12)
        Me.BtnSaveFunk.Name = "BtnSaveFunk"
        Me.BtnSaveFunk.Size = New System.Drawing.Size(75, 23)
        Me.BtnSaveFunk.TabIndex = 40
        Me.BtnSaveFunk.Text = "&Speichern"
        Me.BtnSaveFunk.UseAppStyling = False
        Me.BtnSaveFunk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnWahl
        '
        Me.BtnWahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnWahl.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnWahl.Location = New System.Drawing.Point(775, 41)
        Me.BtnWahl.Name = "BtnWahl"
        Me.BtnWahl.Size = New System.Drawing.Size(75, 23)
        Me.BtnWahl.TabIndex = 41
        Me.BtnWahl.Text = "&Wählen"
        Me.BtnWahl.UseAppStyling = False
        Me.BtnWahl.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtBez
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtBez.Appearance = Appearance7
        Me.TxtBez.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtBez.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtBez.Location = New System.Drawing.Point(616, 82)
        Me.TxtBez.MaxLength = 200
        Me.TxtBez.Name = "TxtBez"
        Me.TxtBez.Size = New System.Drawing.Size(256, 19)
        Me.TxtBez.TabIndex = 42
        Me.TxtBez.Visible = False
        '
        'CbAdressgruppen3oder
        '
        Me.CbAdressgruppen3oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen3oder.Location = New System.Drawing.Point(447, 478)
        Me.CbAdressgruppen3oder.Name = "CbAdressgruppen3oder"
        Me.CbAdressgruppen3oder.Size = New System.Drawing.Size(176, 24)
        Me.CbAdressgruppen3oder.TabIndex = 23
        Me.CbAdressgruppen3oder.Text = "Gruppen mit oder verknüpft"
        '
        'CbAdressgruppen2oder
        '
        Me.CbAdressgruppen2oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen2oder.Location = New System.Drawing.Point(447, 376)
        Me.CbAdressgruppen2oder.Name = "CbAdressgruppen2oder"
        Me.CbAdressgruppen2oder.Size = New System.Drawing.Size(176, 24)
        Me.CbAdressgruppen2oder.TabIndex = 19
        Me.CbAdressgruppen2oder.Text = "Gruppen mit oder verknüpft"
        '
        'CbAdressgruppen1oder
        '
        Me.CbAdressgruppen1oder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbAdressgruppen1oder.Location = New System.Drawing.Point(447, 274)
        Me.CbAdressgruppen1oder.Name = "CbAdressgruppen1oder"
        Me.CbAdressgruppen1oder.Size = New System.Drawing.Size(176, 24)
        Me.CbAdressgruppen1oder.TabIndex = 15
        Me.CbAdressgruppen1oder.Text = "Gruppen mit oder verknüpft"
        '
        'FrmAdressenExport
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(240, 251, 255)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.CbAdressgruppen3oder)
        Me.Controls.Add(Me.CbAdressgruppen2oder)
        Me.Controls.Add(Me.CbAdressgruppen1oder)
        Me.Controls.Add(Me.TxtBez)
        Me.Controls.Add(Me.BtnWahl)
        Me.Controls.Add(Me.BtnSaveFunk)
        Me.Controls.Add(Me.CbMitGesp)
        Me.Controls.Add(Me.CmbCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbBisAdr)
        Me.Controls.Add(Me.CmbVonAdr)
        Me.Controls.Add(Me.TxtTrennZ)
        Me.Controls.Add(Me.TxtDateiName)
        Me.Controls.Add(Me.TxtFileName)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LbAdressgruppen2)
        Me.Controls.Add(Me.BtnAdrGru2)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LbSQL)
        Me.Controls.Add(Me.BtnSQL)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CbZusatz)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BtnDatei)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GbListe)
        Me.Controls.Add(Me.GbFormat)
        Me.Controls.Add(Me.BtnAdrGru3)
        Me.Controls.Add(Me.LbAdressgruppen3)
        Me.Controls.Add(Me.BtnAdrGru)
        Me.Controls.Add(Me.LbAdressgruppen)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FrmAdressenExport"
        Me.Text = "Extras - Adressen exportieren"
        Me.GbListe.ResumeLayout(False)
        Me.GbFormat.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TxtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDateiName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTrennZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbMitGesp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtBez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
