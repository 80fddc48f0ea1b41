<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFakturenZurueckstellen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblProNummer As System.Windows.Forms.Label
    Friend WithEvents LblProCode As System.Windows.Forms.Label
    Friend WithEvents CbZuAbDel As System.Windows.Forms.CheckBox
    Friend WithEvents CbSpeDel As System.Windows.Forms.CheckBox
    Friend WithEvents CbRabSkoDel As System.Windows.Forms.CheckBox
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents CbDelRechnung As System.Windows.Forms.CheckBox
    Friend WithEvents LblDatum As System.Windows.Forms.Label
    Private WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Private WithEvents CmbFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents DsProjekte1 As branevo.SIEMI2023.Rapporte.dsProjekte
    Private WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFakturenZurueckstellen))
        Me.CbZuAbDel = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblProNummer = New System.Windows.Forms.Label()
        Me.LblProCode = New System.Windows.Forms.Label()
        Me.CbSpeDel = New System.Windows.Forms.CheckBox()
        Me.CbRabSkoDel = New System.Windows.Forms.CheckBox()
        Me.LblProjekt = New System.Windows.Forms.Label()
        Me.CbDelRechnung = New System.Windows.Forms.CheckBox()
        Me.LblDatum = New System.Windows.Forms.Label()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbFakNr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DsProjekte1 = New branevo.SIEMI2023.Rapporte.dsProjekte()
        Me.CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        CType(Me.CmbFakNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CbZuAbDel
        '
        Me.CbZuAbDel.AutoSize = True
        Me.CbZuAbDel.Checked = True
        Me.CbZuAbDel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbZuAbDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbZuAbDel.Location = New System.Drawing.Point(96, 96)
        Me.CbZuAbDel.Name = "CbZuAbDel"
        Me.CbZuAbDel.Size = New System.Drawing.Size(153, 17)
        Me.CbZuAbDel.TabIndex = 3
        Me.CbZuAbDel.Text = "Zu- und Abschläge löschen"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 149
        Me.Label3.Text = "Faktura"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProNummer
        '
        Me.LblProNummer.Location = New System.Drawing.Point(472, 65)
        Me.LblProNummer.Name = "LblProNummer"
        Me.LblProNummer.Size = New System.Drawing.Size(80, 20)
        Me.LblProNummer.TabIndex = 148
        Me.LblProNummer.Text = "Projekt-Nr."
        Me.LblProNummer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProCode
        '
        Me.LblProCode.Location = New System.Drawing.Point(8, 65)
        Me.LblProCode.Name = "LblProCode"
        Me.LblProCode.Size = New System.Drawing.Size(88, 20)
        Me.LblProCode.TabIndex = 147
        Me.LblProCode.Text = "Projekt"
        Me.LblProCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbSpeDel
        '
        Me.CbSpeDel.AutoSize = True
        Me.CbSpeDel.Checked = True
        Me.CbSpeDel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbSpeDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbSpeDel.Location = New System.Drawing.Point(96, 120)
        Me.CbSpeDel.Name = "CbSpeDel"
        Me.CbSpeDel.Size = New System.Drawing.Size(148, 17)
        Me.CbSpeDel.TabIndex = 4
        Me.CbSpeDel.Text = "Spesenpauschale löschen"
        '
        'CbRabSkoDel
        '
        Me.CbRabSkoDel.AutoSize = True
        Me.CbRabSkoDel.Checked = True
        Me.CbRabSkoDel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbRabSkoDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbRabSkoDel.Location = New System.Drawing.Point(96, 144)
        Me.CbRabSkoDel.Name = "CbRabSkoDel"
        Me.CbRabSkoDel.Size = New System.Drawing.Size(153, 17)
        Me.CbRabSkoDel.TabIndex = 5
        Me.CbRabSkoDel.Text = "Rabatt und Skonto löschen"
        '
        'LblProjekt
        '
        Me.LblProjekt.Location = New System.Drawing.Point(280, 40)
        Me.LblProjekt.Name = "LblProjekt"
        Me.LblProjekt.Size = New System.Drawing.Size(400, 20)
        Me.LblProjekt.TabIndex = 151
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbDelRechnung
        '
        Me.CbDelRechnung.AutoSize = True
        Me.CbDelRechnung.Checked = True
        Me.CbDelRechnung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDelRechnung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDelRechnung.Location = New System.Drawing.Point(96, 168)
        Me.CbDelRechnung.Name = "CbDelRechnung"
        Me.CbDelRechnung.Size = New System.Drawing.Size(256, 17)
        Me.CbDelRechnung.TabIndex = 6
        Me.CbDelRechnung.Text = "Rechnungsdokumente (Worddatei, PDF) löschen"
        '
        'LblDatum
        '
        Me.LblDatum.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblDatum.Location = New System.Drawing.Point(216, 40)
        Me.LblDatum.Name = "LblDatum"
        Me.LblDatum.Size = New System.Drawing.Size(64, 20)
        Me.LblDatum.TabIndex = 169
        Me.LblDatum.Text = "Datum"
        Me.LblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(177, 11)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 171
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(96, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 170
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbFakNr
        '
        Me.CmbFakNr.AutoCompleteMode = CType(4, Infragistics.Win.AutoCompleteMode)
        Me.CmbFakNr.LimitToList = True
        Me.CmbFakNr.Location = New System.Drawing.Point(96, 41)
        Me.CmbFakNr.MaxLength = 8
        Me.CmbFakNr.Name = "CmbFakNr"
        Me.CmbFakNr.Size = New System.Drawing.Size(100, 19)
        Me.CmbFakNr.TabIndex = 0
        Me.CmbFakNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbProjekteNummer
        '
        Me.CmbProjekteNummer.AutoCompleteMode = CType(4, Infragistics.Win.AutoCompleteMode)
        Me.CmbProjekteNummer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteNummer.DataMember = "mProjekte"
        Me.CmbProjekteNummer.DataSource = Me.DsProjekte1
        Me.CmbProjekteNummer.DisplayMember = "ProjekteNummer"
        Me.CmbProjekteNummer.HasMRUList = True
        Me.CmbProjekteNummer.Location = New System.Drawing.Point(572, 66)
        Me.CmbProjekteNummer.MaxLength = 50
        Me.CmbProjekteNummer.Name = "CmbProjekteNummer"
        Me.CmbProjekteNummer.Size = New System.Drawing.Size(120, 19)
        Me.CmbProjekteNummer.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteNummer.TabIndex = 2
        Me.CmbProjekteNummer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbProjekteNummer.ValueMember = "ProjekteId"
        '
        'DsProjekte1
        '
        Me.DsProjekte1.DataSetName = "dsProjekte"
        Me.DsProjekte1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'CmbProjekteCode
        '
        Me.CmbProjekteCode.AutoCompleteMode = CType(4, Infragistics.Win.AutoCompleteMode)
        Me.CmbProjekteCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CmbProjekteCode.DataMember = "mProjekte"
        Me.CmbProjekteCode.DataSource = Me.DsProjekte1
        Me.CmbProjekteCode.DisplayMember = "ProjekteCode"
        Me.CmbProjekteCode.HasMRUList = True
        Me.CmbProjekteCode.Location = New System.Drawing.Point(96, 66)
        Me.CmbProjekteCode.MaxLength = 50
        Me.CmbProjekteCode.Name = "CmbProjekteCode"
        Me.CmbProjekteCode.Size = New System.Drawing.Size(370, 19)
        Me.CmbProjekteCode.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.CmbProjekteCode.TabIndex = 1
        Me.CmbProjekteCode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.CmbProjekteCode.ValueMember = "ProjekteId"
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT        ProjekteId, FirmaId, ProjekteCode, ProjekteNummer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "FROM            mProjekte"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "Data Source=sqlserver2;Initial Catalog=SIEMI_Muster80;User ID=SIEMI"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = resources.GetString("SqlUpdateCommand1.CommandText")
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId"), New System.Data.SqlClient.SqlParameter("@ProjekteCode", System.Data.SqlDbType.VarChar, 0, "ProjekteCode"), New System.Data.SqlClient.SqlParameter("@ProjekteNummer", System.Data.SqlDbType.VarChar, 0, "ProjekteNummer"), New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_ProjekteNummer", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ProjekteId", System.Data.SqlDbType.Int, 4, "ProjekteId")})
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = resources.GetString("SqlDeleteCommand1.CommandText")
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ProjekteId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_FirmaId", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FirmaId", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@Original_ProjekteCode", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteCode", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_ProjekteNummer", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_ProjekteNummer", System.Data.SqlDbType.VarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProjekteNummer", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "mProjekte", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProjekteId", "ProjekteId"), New System.Data.Common.DataColumnMapping("FirmaId", "FirmaId"), New System.Data.Common.DataColumnMapping("ProjekteCode", "ProjekteCode"), New System.Data.Common.DataColumnMapping("ProjekteNummer", "ProjekteNummer")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
        '
        'FrmFakturenZurueckstellen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(709, 206)
        Me.Controls.Add(Me.CmbProjekteNummer)
        Me.Controls.Add(Me.CmbProjekteCode)
        Me.Controls.Add(Me.CmbFakNr)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.LblDatum)
        Me.Controls.Add(Me.CbDelRechnung)
        Me.Controls.Add(Me.LblProjekt)
        Me.Controls.Add(Me.CbRabSkoDel)
        Me.Controls.Add(Me.CbSpeDel)
        Me.Controls.Add(Me.CbZuAbDel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblProNummer)
        Me.Controls.Add(Me.LblProCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFakturenZurueckstellen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fakturen - Fakturen zurückstellen"
        CType(Me.CmbFakNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteNummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsProjekte1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbProjekteCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
