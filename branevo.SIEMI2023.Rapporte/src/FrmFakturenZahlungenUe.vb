' Shows every row stored under one invoice number, both the invoice lines and the payment or
' credit lines, in a code-built grid with a running balance, and lets the user add, change or
' delete payment rows and edit the invoice comment. The user narrows the invoice list by project
' through two combos, one for the project code and one for the project number, which are bound to
' the same project data and kept in step. Each change flows through PopulateFakNr, which fills the
' invoice list, then ProjektAnzeigen, which sets the project label, then PopulateDataGridZa, which
' rebuilds the grid. Load restores the window geometry and column widths from the registry and
' Closing writes them back, with the intSpalten array carrying the widths in between. bolStart
' keeps the selection and width handlers from reacting until Load has finished.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class FrmFakturenZahlungenUe
    ''' <summary>
    ''' Widths for grid columns 0 to 15, indexed like the grid columns. Load fills it from the
    ''' registry or from defaults, FormatDataGridZa applies it, DataGridZa_ColumnWidthChanged
    ''' updates it from user drags, and Closing stores it again.
    ''' </summary>
    ReadOnly intSpalten(15) As Integer
    ''' <summary>
    ''' Invoice number whose rows PopulateDataGridZa loads, taken from CmbFakNr.Text. BtnDel also
    ''' sets it so its confirmation message can show the number.
    ''' </summary>
    Dim intFakNr As Integer
    ' Die Variablen werden benötigt um den Kommentar zu lesen und anzufügen
    Dim strKommentarLast As String
	''' <summary>
	''' Set by PopulateDataGridZa to the FakturenText of the last row added to the grid table, or to
	''' an empty string when it is null.
	''' </summary>
	Dim strBezeichnungLast As String
	''' <summary>
	''' Created here rather than in the designer and placed into Panel1 on the first
	''' PopulateDataGridZa call. Closing reads Columns(1) to (14), which exist once
	''' PopulateDataGridZa has bound its 15-column table.
	''' </summary>
	ReadOnly DataGridZa As New DataGridView
	''' <summary>
	''' False until the grid has been sized, added to Panel1, formatted and given its DoubleClick
	''' and ColumnWidthChanged handlers. Load sets it to False right before the first
	''' PopulateDataGridZa call so that setup runs once per form instance.
	''' </summary>
	Dim bolFormatDataGridZa As Boolean
	' True while FormatDataGridZa sets the column widths.
	Dim bolSpaltenSetzen As Boolean
    ''' <summary>
    ''' Load sets it to False as its last step, so combo and width events raised while Load fills
    ''' the controls are ignored.
    ''' </summary>
    Dim bolStart As Boolean = True ' Indikator, dass der Start noch nicht stattgefunden hat (gut bei initialisierungen)
	Private Sub FrmFakturenZahlungenBearbeiten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intheight As Integer
        Dim software As String = gSoftware
        Dim pfadreg As String = gPfadReg
        ' Any runtime error from here on, such as a stored value that cannot convert to Integer,
        ' jumps to L0 inside the Else branch, which applies the default geometry and widths.
        On Error GoTo L0
        ' When FuncRegistry returns False for the SIEMI2023 software name, the alternative name
        ' gSoftwareVV and path gPfadRegVV are used both for the next check and for opening the
        ' key.
        If Not FuncRegistry("CurrentUser", "ZahlungenBearbeiten", "Left", "SIEMI2023") Then
            software = gSoftwareVV
            pfadreg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "ZahlungenBearbeiten", "Left", software) Then
            Dim pRegKey As RegistryKey
            pRegKey = Registry.CurrentUser.OpenSubKey(pfadreg + "ZahlungenBearbeiten", True)
            On Error GoTo L0
            ' GetValue returns Object. The implicit conversion to Integer needs Option Strict Off
            ' and turns a missing value into 0.
            intLeft = pRegKey.GetValue("Left")
            intTop = pRegKey.GetValue("Top")
            intWidth = pRegKey.GetValue("Width")
            intheight = pRegKey.GetValue("Height")
            intSpalten(0) = pRegKey.GetValue("Spalte0w")
            intSpalten(1) = pRegKey.GetValue("Spalte1w")
            intSpalten(2) = pRegKey.GetValue("Spalte2w")
            intSpalten(3) = pRegKey.GetValue("Spalte3w")
            intSpalten(4) = pRegKey.GetValue("Spalte4w")
            intSpalten(5) = pRegKey.GetValue("Spalte5w")
            intSpalten(6) = pRegKey.GetValue("Spalte6w")
            intSpalten(7) = pRegKey.GetValue("Spalte7w")
            intSpalten(8) = pRegKey.GetValue("Spalte8w")
            intSpalten(9) = pRegKey.GetValue("Spalte9w")
            intSpalten(10) = pRegKey.GetValue("Spalte10w")
            intSpalten(11) = pRegKey.GetValue("Spalte11w")
            intSpalten(12) = pRegKey.GetValue("Spalte12w")
            intSpalten(13) = pRegKey.GetValue("Spalte13w")
            intSpalten(14) = pRegKey.GetValue("Spalte14w")
            intSpalten(15) = pRegKey.GetValue("Spalte15w")
            pRegKey.Close()
            pRegKey = Nothing
        Else
' Defaults: a window of 800 by 600 at 0,0. Column 0 holds the hidden FakturenId, so it gets width
' 0; Bezeichnung gets 140; Datum and Fakturen-Nr. get 70; all other columns get 80.
L0:
            intLeft = 0
            intTop = 0
            intWidth = 800
            intheight = 600
            intSpalten(0) = 0
            intSpalten(1) = 70
            intSpalten(2) = 70
            intSpalten(3) = 140
            intSpalten(4) = 80
            intSpalten(5) = 80
            intSpalten(6) = 80
            intSpalten(7) = 80
            intSpalten(8) = 80
            intSpalten(9) = 80
            intSpalten(10) = 80
            intSpalten(11) = 80
            intSpalten(12) = 80
            intSpalten(13) = 80
            intSpalten(14) = 80
            intSpalten(15) = 80
        End If

        ' Geometry is applied before the WindowState reset, and the Resize handler derives the
        ' panel and grid sizes from these values.
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intheight

        Me.WindowState = FormWindowState.Normal
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        ' Only one of the two project labels is coloured, namely the one for the first visible
        ' project field: LbProjektNr when the number combo is shown, LbProjekt otherwise. TabIndex
        ' 102 moves the hidden number combo behind the other controls in tab order.
        If gProjektNrAktiv = True Then
            Me.CmbProjekteNummer.TabIndex = 2
            Me.LbProjektNr.Visible = True
            Me.CmbProjekteNummer.Visible = True
            ' The four array entries are passed to Color.FromArgb in alpha, red, green, blue
            ' order.
            LbProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            Me.CmbProjekteNummer.TabIndex = 102
            Me.LbProjektNr.Visible = False
            Me.CmbProjekteNummer.Visible = False
            LbProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbProjekt.Text = gProjektBezeichnungEZ
        LbProjektNr.Text = gProjektBezeichnungEW + "-Nr."
        ' Projects are loaded before CmbProjekteCode.Text is preset, so the preset can match an
        ' item. A single space is used when gUeProjekt is empty; PopulateFakNr trims it to length
        ' 0 and therefore lists the invoices of all projects of the firm.
        PopulateProjekte()
        If gUeProjekt.TrimEnd().Length > 0 Then
            CmbProjekteCode.Text = gUeProjekt
        Else
            CmbProjekteCode.Text = " "
        End If
        ' Order matters: PopulateFakNr fills and selects the invoice number that
        ' PopulateDataGridZa then reads from CmbFakNr.Text.
        PopulateFakNr()
        bolFormatDataGridZa = False
        PopulateDataGridZa()
        bolStart = False
	End Sub

	''' <summary>
	''' Collects the current widths of grid columns 1 to 14. Column 0 is stored as 0 and slot 15 is
	''' fixed at 80 because the grid table has only columns 0 to 14. The values are always written
	''' under gPfadReg, even when Load read them through gPfadRegVV.
	''' </summary>
	Private Sub FrmFakturenZahlungenBearbeiten_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        intSpalten(0) = 0
        intSpalten(1) = DataGridZa.Columns(1).Width
        intSpalten(2) = DataGridZa.Columns(2).Width
        intSpalten(3) = DataGridZa.Columns(3).Width
        intSpalten(4) = DataGridZa.Columns(4).Width
        intSpalten(5) = DataGridZa.Columns(5).Width
        intSpalten(6) = DataGridZa.Columns(6).Width
        intSpalten(7) = DataGridZa.Columns(7).Width
        intSpalten(8) = DataGridZa.Columns(8).Width
        intSpalten(9) = DataGridZa.Columns(9).Width
        intSpalten(10) = DataGridZa.Columns(10).Width
        intSpalten(11) = DataGridZa.Columns(11).Width
        intSpalten(12) = DataGridZa.Columns(12).Width
        intSpalten(13) = DataGridZa.Columns(13).Width
        intSpalten(14) = DataGridZa.Columns(14).Width
        intSpalten(15) = 80
        Dim pRegKey As RegistryKey
        pRegKey = Registry.CurrentUser.OpenSubKey(gPfadReg + "ZahlungenBearbeiten", True)
        pRegKey.SetValue("Top", Me.Top)
        pRegKey.SetValue("Left", Me.Left)
        pRegKey.SetValue("Width", Me.Width)
        pRegKey.SetValue("Height", Me.Height)
        pRegKey.SetValue("Spalte0w", intSpalten(0))
        pRegKey.SetValue("Spalte1w", intSpalten(1))
        pRegKey.SetValue("Spalte2w", intSpalten(2))
        pRegKey.SetValue("Spalte3w", intSpalten(3))
        pRegKey.SetValue("Spalte4w", intSpalten(4))
        pRegKey.SetValue("Spalte5w", intSpalten(5))
        pRegKey.SetValue("Spalte6w", intSpalten(6))
        pRegKey.SetValue("Spalte7w", intSpalten(7))
        pRegKey.SetValue("Spalte8w", intSpalten(8))
        pRegKey.SetValue("Spalte9w", intSpalten(9))
        pRegKey.SetValue("Spalte10w", intSpalten(10))
        pRegKey.SetValue("Spalte11w", intSpalten(11))
        pRegKey.SetValue("Spalte12w", intSpalten(12))
        pRegKey.SetValue("Spalte13w", intSpalten(13))
        pRegKey.SetValue("Spalte14w", intSpalten(14))
        pRegKey.SetValue("Spalte15w", intSpalten(15))
        pRegKey.Close()
    End Sub

    ''' <summary>
    ''' Loads all projects of firm gFirma into DsProjekte1 and binds both project combos to it, so
    ''' both lists hold the same projects in the same order. Both selections are then cleared,
    ''' leaving the choice to the preset text or the user.
    ''' </summary>
    Private Sub PopulateProjekte()
        Dim selectString As String
        Try
            selectString = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            selectString = selectString & " FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = selectString
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            ' Fill runs after the connection has been closed again. A data adapter opens and
            ' closes a closed connection by itself, so Fill performs its own round trip.
            DsProjekte1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsProjekte1)

            CmbProjekteCode.DataSource = DsProjekte1
            CmbProjekteNummer.DataSource = DsProjekte1

            CmbProjekteCode.SelectedIndex = -1
            CmbProjekteNummer.SelectedIndex = -1


        Catch ex As SqlException
            ' On a database error the connection is closed here as well, because the Close call
            ' above may not have been reached.
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SqlConnection1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds CmbFakNr from two queries on one connection. The first query, filtered by the typed
    ''' project code, takes the ProjekteId (column 2) of the first row with a non-null id into
    ''' intletzteFakNr. The second query lists the distinct invoice numbers of that ProjekteId in
    ''' descending order. "0" is then appended and the first item is selected. Example: code "P1"
    ''' with invoices 105 and 103 gives the items "105", "103", "0", and "105" is selected. With an
    ''' empty code, every invoice number of the firm is listed.
    ''' </summary>
    Private Sub PopulateFakNr()
        CmbFakNr.Items.Clear()
        CmbFakNr.Text = ""

        Dim selectString As String
        Dim intletzteFakNr As Integer

        Dim Connection1 As SqlConnection = New SqlConnection
        Dim Command1 As SqlCommand = New SqlCommand
        Dim Command2 As SqlCommand = New SqlCommand

        selectString = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        selectString = selectString & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        selectString = selectString & " mProjekte.FirmaId=@FirmaId "
        ' The filter is added only for non-blank text, and the parameter on the next Command1 line
        ' is added under the same condition, so the SQL text and the parameters always match.
        If CmbProjekteCode.Text.Trim.Length > 0 Then selectString = selectString & " AND mProjekte.ProjekteCode = @ProjekteCode "
        selectString = selectString & " order by FakturenNummer DESC "
        Connection1.ConnectionString = myConnectionString

        Connection1.Open()
        Try
            Command1.Connection = Connection1
            Command1.CommandText = selectString
            Command1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If CmbProjekteCode.Text.Trim.Length > 0 Then Command1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbProjekteCode.Text
            Dim myReader1 As SqlDataReader = Command1.ExecuteReader()
            While myReader1.Read()
                ' The rows come ordered by FakturenNummer descending, so the id taken is that of
                ' the project holding the highest invoice number that matches.
                If Not myReader1.IsDBNull(2) Then intletzteFakNr = myReader1.GetInt32(2) : Exit While
            End While
            ' The reader is closed before Command2 runs, because a SqlConnection without MARS
            ' allows only one open reader at a time.
            myReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try

        selectString = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        selectString = selectString & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        selectString = selectString & " mProjekte.FirmaId=@FirmaId "
        If CmbProjekteCode.Text.Trim.Length > 0 Then selectString = selectString & " AND mProjekte.ProjekteId = @ProjekteId "
        selectString = selectString & " order by mRechnung.FakturenNummer DESC "
        Try
            Dim myReader1 As SqlDataReader
            Command2.Connection = Connection1
            Command2.CommandText = selectString

            Command2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The project id read by the first query is used here as the @ProjekteId filter.
            If CmbProjekteCode.Text.Trim.Length > 0 Then Command2.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intletzteFakNr
            myReader1 = Command2.ExecuteReader()

            While myReader1.Read()
                If Not myReader1.IsDBNull(0) Then CmbFakNr.Items.Add(CStr(myReader1.GetInt32(0)))
            End While
            myReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        ' "0" is appended after all real invoice numbers, so it is always the last item and is
        ' selected only when the query returned none.
        CmbFakNr.Items.Add("0")
        If CmbFakNr.Items.Count > 0 Then
            CmbFakNr.SelectedIndex = 0
        Else
            CmbFakNr.SelectedIndex = -1
        End If
        ' The label is filled only when the first query found a project. ProjektAnzeigen may later
        ' overwrite it with the code that belongs to the selected invoice.
        If intletzteFakNr > 0 Then LblProjekt.Text = ProjekteCodeLesenVonId(intletzteFakNr)

        Connection1.Close()
    End Sub

	Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' The Focused check limits this handler to changes the user makes. The programmatic selection
	''' done by SetProjekteCodeItem from the number combo does not refire the whole chain, so the
	''' two combos cannot keep triggering each other.
	''' </summary>
	Private Sub CmbProjekteCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
		' SetProjekteNummerItem runs first so that both combos agree before the invoice list is
		' rebuilt from CmbProjekteCode.Text.
		If Not bolStart AndAlso CmbProjekteCode.Focused Then
			SetProjekteNummerItem()
			PopulateFakNr()
			ProjektAnzeigen()
			PopulateDataGridZa()
		End If
	End Sub

	''' <summary>
	''' Mirror of the code combo handler: it syncs the code combo first because PopulateFakNr
	''' filters by CmbProjekteCode.Text, not by the project number.
	''' </summary>
	Private Sub CmbProjekteNummer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged
		If Not bolStart AndAlso CmbProjekteNummer.Focused Then
			SetProjekteCodeItem()
			PopulateFakNr()
			ProjektAnzeigen()
			PopulateDataGridZa()
		End If
	End Sub

	''' <summary>
	''' Unlike the project handlers, this one does not check Focused, so it also reacts to
	''' selections made by code once Load has finished.
	''' </summary>
	Private Sub CmbFakNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFakNr.SelectionChanged
		If Not bolStart Then
            Try
                ProjektAnzeigen()
                PopulateDataGridZa()
            Catch ex As System.NotImplementedException
                MsgBox(ex.Message, vbInformation, "SIEMI")
            End Try
		End If
	End Sub

	''' <summary>
	''' Sets LblProjekt to the ProjekteCode of the first row, within firm gFirma, whose invoice
	''' number equals CmbFakNr.Text. When no row matches, the label stays empty and CmbFakNr.Text is
	''' cleared.
	''' </summary>
	Private Sub ProjektAnzeigen()
		Dim selectString As String
		Dim intFormulNummer As Integer

        Try
            LblProjekt.Text = ""
            If CmbFakNr.Text.Trim.Length = 0 Then
                ' With an empty invoice text the number is 0, so the label stays empty unless a
                ' row with FakturenNummer 0 exists.
                If CmbFakNr.Items.Count > 0 Then CmbFakNr.SelectedIndex = -1 : intFormulNummer = 0
            Else
                ' The trimmed text is converted to Integer implicitly, so "105 " becomes 105.
                intFormulNummer = CmbFakNr.Text.Trim()
            End If
        Catch ex As System.NotImplementedException
            intFormulNummer = 0 : MsgBox(ex.Message, vbInformation, "SIEMI")
        End Try

        Dim Connection1 As SqlConnection = New SqlConnection
        Dim Command1 As SqlCommand = New SqlCommand
        Dim Command2 As SqlCommand = New SqlCommand

        selectString = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
        selectString = selectString & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        selectString = selectString & " mProjekte.FirmaId=@FirmaId "
        selectString = selectString & " AND mRechnung.FakturenNummer = @FakturenNummer "

        Connection1.ConnectionString = myConnectionString

        Connection1.Open()
        Try
            Dim myReader1 As SqlDataReader
            Command1.Connection = Connection1
            Command1.CommandText = selectString
            Command1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Command1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFormulNummer

            myReader1 = Command1.ExecuteReader()
            While myReader1.Read()
                If Not myReader1.IsDBNull(2) Then LblProjekt.Text = myReader1.GetString(2) : Exit While
            End While
            myReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        Connection1.Close()
        ' Clearing the text when no project was found means the grid that PopulateDataGridZa
        ' builds next uses invoice number 0.
        If LblProjekt.Text.Trim.Length = 0 Then CmbFakNr.Text = ""
    End Sub

    ''' <summary>
    ''' Opens FrmFakturenZahlungenBearbeiten to create a new row for the selected invoice number. It
    ''' needs both a current grid row and a non-empty invoice number, and it reloads the grid only
    ''' when the dialog returns OK.
    ''' </summary>
    Private Sub BtnNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNeu.Click
        Cursor.Current = Cursors.AppStarting

        If (DataGridZa.CurrentCellAddress.Y >= 0) And (CmbFakNr.Text.Trim.Length > 0) Then
            Dim FrmNeu As FrmFakturenZahlungenBearbeiten = New FrmFakturenZahlungenBearbeiten

            FrmNeu.UneFakNr.Value = CInt(CmbFakNr.Text)
            FrmNeu.LblProjekt.Text = LblProjekt.Text
            ' An intFakturenId of 0 marks the dialog as creating a row. BtnChange passes the real
            ' id instead and also calls DatenLesen.
            FrmNeu.intFakturenId = 0
            FrmNeu.DatenNeu()
            FrmNeu.TotalLesen()
            FrmNeu.TxtKommentar.Text = ""
            FrmNeu.TxtBezeichnung.Text = "Zahlung"
            FrmNeu.ToolStripStatusLabel1.Text = ""
            FrmNeu.ToolStripStatusLabel2.Text = "Neu"
            FrmNeu.ToolStripStatusLabel3.Text = ""

            If FrmNeu.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PopulateDataGridZa()
            End If
            FrmNeu.Dispose()
        Else
            MsgBox("Bitte zuerst eine Faktura wählen!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Lets the user edit the grid row under the cursor after two database checks on that row. A
    ''' FakturenArt below 3 is refused, and so is ZahlungFibu "1". Example: Art "4" with ZahlungFibu
    ''' "0" opens the dialog, while Art "1" shows the "cannot be changed" message.
    ''' </summary>
    Private Sub BtnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChange.Click
        Cursor.Current = Cursors.AppStarting
        Dim intRow As Integer
        intRow = DataGridZa.CurrentCellAddress.Y
        If (intRow >= 0) And (CmbFakNr.Text.Trim.Length > 0) Then
            ' Column 0 of the bound table is FakturenId, so it is hidden in the grid but still
            ' readable.
            Dim intFakId As Integer = FncInteger(DataGridZa.Item(0, intRow).Value)
            Dim strSqlFak As String
            strSqlFak = "SELECT FakturenNummer, FakturenArt, BuchungFibu, ZahlungFibu FROM mRechnung "
            strSqlFak &= " WHERE FakturenId = @FakturenId "
            Dim ConnectionFak As SqlConnection = New SqlConnection
            Dim CmdFak As SqlCommand = New SqlCommand
            ConnectionFak.ConnectionString = myConnectionString
            ConnectionFak.Open()
            Dim strSiemist As Char
            Dim strBuFi As Char
            Dim strStatusBuFi As Char
            Try
                Dim dtpLeer As Date = gdtpLeer
                CmdFak.Connection = ConnectionFak
                CmdFak.CommandText = strSqlFak
                CmdFak.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").Value = intFakId
                Dim myfakReader As SqlDataReader = CmdFak.ExecuteReader()
                While myfakReader.Read()
                    ' Assigning a String to a Char keeps only its first character, so an Art
                    ' stored as "12" would be tested as "1".
                    If Not myfakReader.IsDBNull(1) Then strSiemist = myfakReader.GetString(1)
                    If Not myfakReader.IsDBNull(2) Then strBuFi = myfakReader.GetString(2)
                    If Not myfakReader.IsDBNull(3) Then
                        strStatusBuFi = myfakReader.GetString(3)
                    End If
                End While
                myfakReader.Close()
                CmdFak.Dispose()
            Catch ex As SqlException
                ' When the lookup fails, Art "0" falls below 3, so the change is refused.
                strSiemist = "0"
            End Try
            If FncInteger(strSiemist) < 3 Then
                MsgBox("Die Rechnung kann nicht geändert werden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                ConnectionFak.Close()
                Exit Sub
            End If
            ' A ZahlungFibu of "1" blocks the edit. The message names a payment for Art 3 and a
            ' credit note for every other Art of 3 or higher.
            If (strStatusBuFi) = "1" Then
                If FncInteger(strSiemist) = 3 Then
                    MsgBox("Zahlung in Fibu verbucht und kann nicht verändert werden!", MsgBoxStyle.Critical, _
                               "SIEMI Hinweis")
                Else
                    MsgBox("Gutschrift in Fibu verbucht und kann nicht verändert werden!", _
                        MsgBoxStyle.Critical, "SIEMI Hinweis")
                End If
                ConnectionFak.Close()

                Exit Sub
            End If
            ' The lookup connection is closed before the modal dialog opens, so it is not held
            ' while the user edits.
            ConnectionFak.Close()
            Dim FrmNeu As FrmFakturenZahlungenBearbeiten = New FrmFakturenZahlungenBearbeiten

            FrmNeu.UneFakNr.Value = CInt(CmbFakNr.Text)
            FrmNeu.LblProjekt.Text = LblProjekt.Text
            FrmNeu.intFakturenId = intFakId
            FrmNeu.DatenNeu()
            FrmNeu.DatenLesen(intFakId)
            FrmNeu.TotalLesen()
            FrmNeu.ToolStripStatusLabel1.Text = ""
            FrmNeu.ToolStripStatusLabel2.Text = "Ändern"
            FrmNeu.ToolStripStatusLabel3.Text = ""
            Cursor.Current = Cursors.Default
            If FrmNeu.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PopulateDataGridZa()
                ' The grid is rebuilt as a new DataView, so the edited row is found again by its
                ' FakturenId and reselected.
                ZeileMarkieren(intFakId)
            End If
            FrmNeu.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Makes the row whose column 0 equals intFakId current and selected, or the first row when no
    ''' row matches or intFakId is 0. With an empty grid nothing is selected. The row count comes
    ''' from the binding context of the grid's DataView.
    ''' </summary>
    Private Sub ZeileMarkieren(ByVal intFakId As Integer)
        Dim i As Integer
        Dim bol As Boolean
        Dim rf As Integer
        rf = DataGridZa.BindingContext(DataGridZa.DataSource, DataGridZa.DataMember).Count
        If intFakId > 0 Then
            bol = False
            ' bol is forced to True at the end of the first pass, so this loop body runs exactly
            ' once.
            Do Until bol = True
                For i = 0 To rf - 1
                    If intFakId = DataGridZa.Item(0, i).Value Then
                        DataGridZa.CurrentCell = DataGridZa.Rows(i).Cells(1)
                        DataGridZa.Rows(i).Selected = True
                        bol = True
                        Exit For
                    End If
                Next
                If bol = False And rf > 0 Then
                    DataGridZa.CurrentCell = DataGridZa.Rows(0).Cells(1)
                    DataGridZa.Rows(0).Selected = True
                End If
                bol = True
            Loop
        Else
            If rf > 0 Then
                DataGridZa.CurrentCell = DataGridZa.Rows(0).Cells(1)
                DataGridZa.Rows(0).Selected = True
            End If
        End If
    End Sub

	''' <summary>
	''' Rebuilds the grid for the current invoice number. The same query runs twice. The first pass
	''' adds up the amounts of the invoice rows (FakturenArt "1" or "2") into curBetrag and shows
	''' their comment in TxtKommRech. The second pass builds the table and, starting from that
	''' total, lowers curBetrag by each payment, so Saldo shows the amount still open after each
	''' row. Example: invoices of 1000 and 200, then Art "3" with 300, then Art "4" with -50, give a
	''' Saldo of 1200, 1200, 900 and 850.
	''' </summary>
	Private Sub PopulateDataGridZa()
        'Datagrid nur einmal pro Start formatieren
		If bolFormatDataGridZa = False Then

			' The panel gets the same size formula as in the Resize handler, and the grid is kept
			' 2 pixels inside it on every side.
			Panel1.Width = Me.Width - 3 * Panel1.Left
			Panel1.Height = Me.Height - Panel1.Top - 3 * Me.StatusStrip1.Height
			Panel1.Select()
			Panel1.Controls.Add(DataGridZa)

			DataGridZa.Width = Panel1.Width - 4
			DataGridZa.Height = Panel1.Height - 4
			DataGridZa.Location = New Point(2, 2)
			DataGridFormatieren(DataGridZa)

			AddHandler DataGridZa.DoubleClick, AddressOf DataGridZa_DoubleClick
			AddHandler DataGridZa.ColumnWidthChanged, AddressOf DataGridZa_ColumnWidthChanged

			DataGridZa.Show()
			bolFormatDataGridZa = True
		End If

        ' A blank invoice text loads the rows of number 0; otherwise the text is converted to
        ' Integer implicitly.
        If CmbFakNr.Text.Trim Is "" Then
            intFakNr = 0
        Else
            intFakNr = CmbFakNr.Text
        End If
        Dim strSqlF As String
        Dim strSiemist As Char
		Dim curBetrag As Double
		Dim curZahlung As Double
		Dim curSaldo As Double
		Dim i As Integer
		Dim Command1 As SqlCommand = New SqlCommand
		Dim myReader1 As SqlDataReader
		Dim Connection1 As SqlConnection = New SqlConnection()
		Connection1.ConnectionString = myConnectionString
		Connection1.Open()
		strSqlF = "SELECT A.FakturenId, A.FakturenDatum, A.FakturenNummer, A.FakturenText, A.FakturenBetrag as Betrag, 0 as Zahlung, 0 as Saldo, B.Code, A.FakturenBetragFW as BetragFW,"
		strSqlF += " A.MWSTB1,A.MWSTB2,A.MWSTB3, A.Kommentar, A.WaehrungId, A.FakturenArt, A.MWSTB6, A.MWSTB7, A.MWSTB9 "
		strSqlF += " From  ( mRechnung A left outer Join mWaehrung B on A.WaehrungId = B.WaehrungId ) "
		' The rows are selected by FakturenNummer alone and ordered by FakturenId, which sets the
		' order in which the balance runs.
		strSqlF += " Where(A.FakturenNummer = @FakturenNummer )"
		strSqlF += " Order by A.FakturenId "
		Try
			curBetrag = 0
			Command1.Connection = Connection1
			Command1.CommandText = strSqlF
			Command1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
			myReader1 = Command1.ExecuteReader()
			While myReader1.Read()
				If myReader1.IsDBNull(14) Then
					strSiemist = "0"
				Else
					strSiemist = myReader1.GetString(14)
				End If
				' Only invoice rows add to the opening total. For all other rows only their
				' comment is remembered in strKommentarLast.
				If strSiemist = "1" Or strSiemist = "2" Then
					curBetrag += myReader1.GetDouble(4)
					If Not myReader1.IsDBNull(12) Then
						TxtKommRech.Value = myReader1.GetString(12)
					Else
						TxtKommRech.Value = ""
					End If
				Else
					If Not myReader1.IsDBNull(12) Then
						strKommentarLast = myReader1.GetString(12)
					Else
						strKommentarLast = ""
					End If
				End If
			End While
			Command1.Dispose()
			myReader1.Close()
			' The table lists its columns in the order FormatDataGridZa addresses by index 0 to
			' 14. Reader column 13, WaehrungId, is skipped, and reader columns 15 to 17 become
			' table columns 12 to 14.
			Dim objTable = New DataTable
			objTable.Columns.Add(New DataColumn("FakturenId", GetType(Integer)))
			objTable.Columns.Add(New DataColumn("FakturenDatum", GetType(Date)))
			objTable.Columns.Add(New DataColumn("FakturenNummer", GetType(Integer)))
			objTable.Columns.Add(New DataColumn("FakturenText", GetType(String)))
			objTable.Columns.Add(New DataColumn("Betrag", GetType(Double)))
			objTable.Columns.Add(New DataColumn("Zahlung", GetType(Double)))
			objTable.Columns.Add(New DataColumn("Saldo", GetType(Double)))
			objTable.Columns.Add(New DataColumn("Code", GetType(String)))
			objTable.Columns.Add(New DataColumn("BetragFW", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB1", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB2", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB3", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB6", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB7", GetType(Double)))
			objTable.Columns.Add(New DataColumn("MWSTB9", GetType(Double)))
			Dim row As DataRow
			' The second read reuses the command with its @FakturenNummer parameter, so both
			' passes see the same rows. curBetrag is not reset, so the running balance starts from
			' the invoice total.
			Command1.Connection = Connection1
			Command1.CommandText = strSqlF
			myReader1 = Command1.ExecuteReader()
			i = 0
			Dim curFWbetrag As Double
			Dim curFBetrag As Double
			While myReader1.Read()
				If myReader1.IsDBNull(14) Then
					strSiemist = "0"
				Else
					strSiemist = myReader1.GetString(14)
				End If
				row = objTable.NewRow()
				row(0) = myReader1.GetInt32(0)
				row(1) = CDate(myReader1.GetDateTime(1))
				row(2) = myReader1.GetInt32(2)
				If myReader1.IsDBNull(3) Then
					row(3) = ""
					strBezeichnungLast = ""
				Else
					row(3) = myReader1.GetString(3)
					strBezeichnungLast = myReader1.GetString(3)
				End If
				curFBetrag = myReader1.GetDouble(4)
				' Invoice rows show their amount under Betrag and leave the balance unchanged.
				' Every other row counts as one entry in i.
				If strSiemist = "1" Or strSiemist = "2" Then
					row(4) = curFBetrag
					row(5) = 0
				Else
					i += 1
					row(4) = 0
					' Art "4", "5" and "6" show the negated amount as Zahlung and add the signed
					' amount to the balance. An amount of -50 therefore shows 50 and lowers the
					' balance by 50.
					If strSiemist = "4" Or strSiemist = "5" Then
						row(5) = -curFBetrag
						curBetrag += curFBetrag
					ElseIf strSiemist = "6" Then
						row(5) = -curFBetrag
						curBetrag += curFBetrag
					Else
						' Any other Art, including "3" and the "0" used for a null Art, shows the
						' absolute amount as Zahlung and subtracts it. Both 300 and -300 lower the
						' balance by 300.
						row(5) = Math.Abs(curFBetrag)
						curBetrag -= Math.Abs(curFBetrag)
					End If
				End If
                row(6) = curBetrag
                If Not myReader1.IsDBNull(7) Then
                    row(7) = myReader1.GetString(7)
                Else
                    row(7) = ""
                End If
                If Not myReader1.IsDBNull(8) Then
                    curFWbetrag = myReader1.GetDouble(8)
                Else
                    curFWbetrag = 0
                End If
                row(8) = curFWbetrag
                If myReader1.IsDBNull(9) Then
					row(9) = 0
				Else
					row(9) = myReader1.GetDouble(9)
				End If
				If myReader1.IsDBNull(10) Then
					row(10) = 0
				Else
					row(10) = myReader1.GetDouble(10)
				End If
				If myReader1.IsDBNull(11) Then
					row(11) = 0
				Else
					row(11) = myReader1.GetDouble(11)
				End If
				' Und die MwStb auf div. MWSt-Aufteilungen
				If myReader1.IsDBNull(15) Then
					row(12) = 0
				Else
					row(12) = myReader1.GetDouble(15)
				End If
				If myReader1.IsDBNull(16) Then
					row(13) = 0
				Else
					row(13) = myReader1.GetDouble(16)
				End If
				If myReader1.IsDBNull(17) Then
					row(14) = 0
				Else
					row(14) = myReader1.GetDouble(17)
				End If

				objTable.Rows.Add(row)
			End While
			Command1.Dispose()
			myReader1.Close()
			Dim objView As DataView
			objView = New DataView(objTable)
			' Binding a new DataView replaces the grid columns, so FormatDataGridZa has to run
			' again after every rebuild.
			DataGridZa.DataSource = objView
			DataGridZa.ReadOnly = True
			FormatDataGridZa()

		Catch ex As SqlException
			MsgBox("Fehler beim Einlesen der Rechnungsdetails: " & ex.Message, _
				MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
			Connection1.Close()
			Exit Sub
		End Try
		' Es wurde keine Zahlung zur Faktura-Nr geefunden
		If i = 0 Then
			ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
		ElseIf i > 1 Then
			ToolStripStatusLabel2.Text = CStr(i) & " Einträge gefunden"
		Else
			ToolStripStatusLabel2.Text = CStr(i) & " Eintrag gefunden"
		End If
		Connection1.Close()
		' Re-applies the grid size and position inside Panel1 after the new data source has been
		' bound.
		DataGridZa.Width = Panel1.Width - 4
		DataGridZa.Height = Panel1.Height - 4
		DataGridZa.Location = New Point(2, 2)
    End Sub

	''' <summary>
	''' Sets the headers, applies the stored widths from intSpalten, and gives each amount and tax
	''' column the "0.00" format with right alignment. Column 0 is hidden. The checks assume the
	''' 15-column table from PopulateDataGridZa. While it runs, bolSpaltenSetzen is True, so the
	''' width events it raises are ignored.
	''' </summary>
	Sub FormatDataGridZa()
		bolSpaltenSetzen = True
		With DataGridZa
			If DataGridZa.ColumnCount > 0 Then
				.Columns(0).HeaderText = "Fakturen-ID"
				.Columns(0).Width = .Columns(0).MinimumWidth
				.Columns(0).Visible = False
				.Columns(1).HeaderText = "Datum"
				.Columns(1).Width = intSpalten(1)
                .Columns(2).HeaderText = "Fakturen-Nr."
                .Columns(2).Width = intSpalten(2)
				.Columns(3).HeaderText = "Bezeichnung"
				.Columns(3).Width = intSpalten(3)
				.Columns(4).HeaderText = "Betrag"
				.Columns(4).Width = intSpalten(4)
				.Columns(4).DefaultCellStyle.Format = "0.00"
				.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(5).HeaderText = "Zahlung"
				.Columns(5).Width = intSpalten(5)
				.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(5).DefaultCellStyle.Format = "0.00"
				.Columns(6).HeaderText = "Saldo"
                .Columns(6).Width = intSpalten(6)
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Format = "0.00"
                .Columns(7).HeaderText = "Code"
                .Columns(7).Width = intSpalten(7)
                .Columns(8).HeaderText = "Betrag FW"
                .Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Format = "0.00"
                .Columns(8).Width = intSpalten(8)
                .Columns(9).HeaderText = "MWST 2,4"
                .Columns(9).Width = intSpalten(9)
				.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(9).DefaultCellStyle.Format = "0.00"
                .Columns(10).HeaderText = "MWST 3,5"
                .Columns(10).Width = intSpalten(10)
				.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
				.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(10).DefaultCellStyle.Format = "0.00"
                .Columns(11).HeaderText = "MWST 8"
                .Columns(11).Width = intSpalten(11)
                .Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(11).DefaultCellStyle.Format = "0.00"
                .Columns(12).HeaderText = "MWST 6"
                .Columns(12).Width = intSpalten(12)
                .Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(12).DefaultCellStyle.Format = "0.00"
                .Columns(13).HeaderText = "MWST 7"
                .Columns(13).Width = intSpalten(13)
                .Columns(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(13).DefaultCellStyle.Format = "0.00"
                .Columns(14).HeaderText = "MWST 9"
                .Columns(14).Width = intSpalten(14)
                .Columns(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(14).DefaultCellStyle.Format = "0.00"
			End If
		End With
		bolSpaltenSetzen = False
	End Sub

	''' <summary>
	''' Skipped during startup and while FormatDataGridZa runs. It sets the widths one column at a
	''' time, and each change would copy the not yet restored widths of the other columns into
	''' intSpalten.
	''' </summary>
	Private Sub DataGridZa_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bolStart AndAlso Not bolSpaltenSetzen Then
            ' alle Spaltenbreite erfassen
            Dim intSpalte As Int16
            ' The loop copies all 14 visible widths at once instead of only the changed column, so
            ' intSpalten always mirrors the grid as a whole.
            For intSpalte = 1 To 14
                intSpalten(intSpalte) = DataGridZa.Columns(intSpalte).Width
            Next
        End If
	End Sub

    ''' <summary>
    ''' A double-click on the grid behaves like the change button, with the same Art and ZahlungFibu
    ''' checks.
    ''' </summary>
    Private Sub DataGridZa_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Call BtnChange_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Splits the status strip into 1/6, 4/6 minus 18 pixels, and 1/6 of the form width. A width of
    ''' 900 gives 150, 582 and 150. It then resizes Panel1 and the grid with the same formulas that
    ''' PopulateDataGridZa uses.
    ''' </summary>
    Public Sub FrmFakturenZahlungenBearbeiten_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ToolStripStatusLabel1.Width = CInt(Me.Width / 6)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 18)
        ToolStripStatusLabel3.Width = CInt(Me.Width / 6)
        Panel1.Width = Me.Width - 3 * Panel1.Left
        Panel1.Height = Me.Height - Panel1.Top - 3 * Me.StatusStrip1.Height
        DataGridZa.Width = Panel1.Width - 4
        DataGridZa.Height = Panel1.Height - 4
        DataGridZa.Location = New Point(2, 2)
    End Sub

    ''' <summary>
    ''' Deletes the grid row under the cursor from mRechnung after the same checks as BtnChange and
    ''' a Yes/No confirmation. Invoice rows (Art below 3) and rows with ZahlungFibu "1" are refused.
    ''' After the delete the grid is rebuilt, and the error message is shown first if the delete
    ''' failed.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Cursor.Current = Cursors.AppStarting
        Dim strString As String
        Dim strSiemist As Char
        Dim strBuFi As Char
        Dim strStatusBuFi As Char
        Dim intFakId As Integer
        Dim intRow As Integer
        intRow = DataGridZa.CurrentCellAddress.Y
        If (intRow >= 0) And (CmbFakNr.Text.Trim.Length > 0) Then
            intFakId = FncInteger(DataGridZa.Item(0, intRow).Value)
            intFakNr = CmbFakNr.Text
            Dim ConnectionFak As SqlConnection = New SqlConnection
            Dim CmdFak As SqlCommand = New SqlCommand
            Dim CmdFakD As SqlCommand = New SqlCommand
            ConnectionFak.ConnectionString = myConnectionString
            ConnectionFak.Open()
            strString = "SELECT FakturenNummer, FakturenArt, BuchungFibu, ZahlungFibu FROM mRechnung "
            strString &= " WHERE FakturenId = @FakturenId "
            Try
                CmdFak.Connection = ConnectionFak
                CmdFak.CommandText = strString
                CmdFak.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").Value = intFakId
                Dim myfakReader As SqlDataReader = CmdFak.ExecuteReader()
                While myfakReader.Read()
                    If Not myfakReader.IsDBNull(1) Then strSiemist = myfakReader.GetString(1)
                    If Not myfakReader.IsDBNull(2) Then strBuFi = myfakReader.GetString(2)
                    If Not myfakReader.IsDBNull(3) Then strStatusBuFi = myfakReader.GetString(3)
                End While
                myfakReader.Close()
                CmdFak.Dispose()
            Catch ex As SqlException
                strSiemist = "0"
            End Try
            ' Art "0", which is also set when the lookup fails, falls below 3, so the delete is
            ' refused.
            If FncInteger(strSiemist) < 3 Then
                MsgBox("Die Rechnung kann nicht geändert werden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                ConnectionFak.Close()
                Exit Sub
            End If
            If (strStatusBuFi) = "1" Then
                If FncInteger(strSiemist) = 3 Then
                    MsgBox("Zahlung in Fibu verbucht und kann nicht gelöscht werden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                Else
                    MsgBox("Gutschrift in Fibu verbucht und kann nicht gelöscht werden!", MsgBoxStyle.Critical, _
                        "SIEMI Hinweis")
                End If
                ConnectionFak.Close()
                Exit Sub
            End If

            If MsgBox("Wollen Sie die Zahlung zur Rechnung-Nr. " & CStr(intFakNr) & " wirklich löschen?", _
                MsgBoxStyle.YesNo, "Löschen") = MsgBoxResult.Yes Then
                ' The delete runs on the connection already opened for the lookup and removes
                ' exactly the one row with this FakturenId.
                strString = "DELETE FROM mRechnung Where FakturenId = @FakturenId "
                Try
                    CmdFakD.Connection = ConnectionFak
                    CmdFakD.CommandText = strString
                    CmdFakD.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").Value = intFakId
                    CmdFakD.ExecuteNonQuery()
                    CmdFakD.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Löschen der Zahlung: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try
                PopulateDataGridZa()
            End If
            ConnectionFak.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAusFakUe as a non-modal child of the same MDI parent, so this form stays open
    ''' beside it.
    ''' </summary>
    Private Sub BtnUeFak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUeFak.Click
        Cursor.Current = Cursors.AppStarting
        Dim Menue As New branevo.SIEMI2023.Auswertungen.FrmAusFakUe
        Menue.MdiParent = Me.MdiParent
        Menue.Show()
    End Sub

    ''' <summary>
    ''' Checks the project code when focus leaves the combo. A blank code clears both project
    ''' selections and lists the invoices of all projects. An unknown code shows a message and puts
    ''' focus back. A valid code normalises the text, syncs the number combo and reloads everything.
    ''' Both reload paths try to restore the invoice number that was chosen before the reload.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.Leave
        Dim lngFakno As Long
        If CmbProjekteCode.Text.Trim Is "" Then
            ' The current invoice number is saved here, because PopulateFakNr clears the list and
            ' selects the first item.
            lngFakno = CmbFakNr.Value
            CmbProjekteCode.SelectedIndex = -1
            CmbProjekteNummer.SelectedIndex = -1
            PopulateFakNr()
            ProjektAnzeigen()
            PopulateDataGridZa()
            CmbFakNr.Value = lngFakno
            Exit Sub
        End If
        If CmbProjekteCode.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEZ + " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbProjekteCode.Focus()
            Exit Sub
        End If

        ' When the invoice value is not numeric, the code text is cleared and the invoice value is
        ' set to 0 instead of reloading.
        If IsNumeric(CmbFakNr.Value) Then
            Dim intFakNo As Long = CmbFakNr.Value
            CmbProjekteCode.Text = CmbProjekteCode.Items(CmbProjekteCode.SelectedIndex).DisplayText
            CmbProjekteCode.Refresh()
            SetProjekteNummerItem()
            PopulateFakNr()
            ProjektAnzeigen()
            PopulateDataGridZa()
            CmbFakNr.Value = intFakNo
        Else
            CmbProjekteCode.Text = ""
            CmbFakNr.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Same checks as the code combo Leave handler, but for the project number. It restores the
    ''' invoice value without first testing that it is numeric.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.Leave
        Dim lngFakno As Long
        If CmbProjekteNummer.Text.Trim Is "" Then
            lngFakno = CmbFakNr.Value
            CmbProjekteNummer.SelectedIndex = -1
            CmbProjekteCode.SelectedIndex = -1
            PopulateFakNr()
            ProjektAnzeigen()
            PopulateDataGridZa()
            CmbFakNr.Value = lngFakno
            Exit Sub
        End If
        If CmbProjekteNummer.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEW + "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbProjekteNummer.Focus()
            Exit Sub
        Else
            lngFakno = CmbFakNr.Value
            CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
            CmbProjekteNummer.Refresh()
            SetProjekteCodeItem()
            PopulateFakNr()
            ProjektAnzeigen()
            PopulateDataGridZa()
            CmbFakNr.Value = lngFakno
        End If
    End Sub

    ''' <summary>
    ''' Empty text with items in the list shows a message and selects the first, highest invoice
    ''' number. Typed text that matches no item shows a message but leaves focus free. A match is
    ''' rewritten to the item's display text.
    ''' </summary>
    Private Sub CmbFakNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFakNr.Leave

        If CmbFakNr.Text Is "" Then
            If CmbFakNr.Items.Count > 0 Then MsgBox("Bitte Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI") : CmbFakNr.SelectedIndex = 0 : Exit Sub
        Else
            If CmbFakNr.SelectedIndex < 0 Then
                MsgBox("Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Exit Sub
            End If
            CmbFakNr.Text = CmbFakNr.Items(CmbFakNr.SelectedIndex).DisplayText
            CmbFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shared by CmbFakNr and CmbProjekteCode. It selects the whole text on entering edit mode so
    ''' typing replaces it. The members are called late-bound on sender.
    ''' </summary>
    Private Sub CmbFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFakNr.AfterEnterEditMode, CmbProjekteCode.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    ''' <summary>
    ''' Toggles between viewing and editing the invoice comment, using the button caption as the
    ''' state. Edit mode disables every control that could change the invoice or the grid, and makes
    ''' Enter and Esc both press this button, so both of them save. Saving calls DatenSpeichern and
    ''' restores the controls, with BtnClose as cancel and BtnNeu as accept.
    ''' </summary>
    Private Sub BtnChangeKom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChangeKom.Click

        If BtnChangeKom.Text = "Änd&ern" Then
            BtnChangeKom.Text = "Speich&ern"
            TxtKommRech.Enabled = True
            BtnNeu.Enabled = False
            BtnChange.Enabled = False
            BtnDel.Enabled = False
            BtnClose.Enabled = False
            CmbFakNr.Enabled = False
            CmbProjekteCode.Enabled = False
            CmbProjekteNummer.Enabled = False
            DataGridZa.Enabled = False
            CancelButton = BtnChangeKom
            AcceptButton = BtnChangeKom
        Else
            DatenSpeichern()
            TxtKommRech.Enabled = False
            BtnNeu.Enabled = True
            BtnChange.Enabled = True
            BtnDel.Enabled = True
            BtnClose.Enabled = True
            DataGridZa.Enabled = True
            CmbFakNr.Enabled = True
            CmbProjekteCode.Enabled = True
            CmbProjekteNummer.Enabled = True
            BtnChangeKom.Text = "Änd&ern"
            CancelButton = BtnClose
            AcceptButton = BtnNeu
        End If
    End Sub
    ''' <summary>
    ''' Writes TxtKommRech into Kommentar, together with the user id and the time, on every invoice
    ''' row (FakturenArt "1" or "2") of the selected invoice number, which PopulateDataGridZa shows
    ''' in TxtKommRech. Returns False only when the update raises a SqlException.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim bolOk As Boolean = True

        Dim strSqlFak As String
        ' Now is kept as text here and passed to the DateTime parameter as that text.
        Dim dtpneuAktuell As String = Now

        Cursor.Current = Cursors.AppStarting
        Dim ConnectionFak As New SqlConnection

        Dim CmdFak As New SqlCommand

        ConnectionFak.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
        ConnectionFak.Open()
        strSqlFak = "UPDATE mRechnung Set Kommentar = @Kommentar, "
        strSqlFak += " UpdatedBy = @Updatedby, "
        strSqlFak += " UpdatedDate = @UpdatedDate "
        strSqlFak += " Where FakturenNummer= @FakturenNummer "
        strSqlFak += " and (FakturenArt= '1' or FakturenArt='2')"
        Try

            CmdFak.Connection = ConnectionFak
            CmdFak.CommandText = strSqlFak
            CmdFak.Parameters.Add("@Kommentar", SqlDbType.VarChar, 255, "Kommentar").Value = TxtKommRech.Text.Trim
            CmdFak.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = branevo.SIEMI2023.Common.ModuleVariablen.gUserId
            CmdFak.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = dtpneuAktuell
            ' The invoice number is taken from CmbFakNr.Value, the same selection the grid was
            ' built from.
            CmdFak.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = CmbFakNr.Value
            CmdFak.ExecuteNonQuery()
            CmdFak.Dispose()
        Catch ex As SqlException
            MsgBox("Fehler beim Speichern des Kommentars: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            bolOk = False
        End Try
        ConnectionFak.Close()
        ConnectionFak.Dispose()
        Cursor.Current = Cursors.Default
        Return bolOk

    End Function

    ''' <summary>
    ''' Selects in CmbProjekteCode the item whose DataValue equals the DataValue of the selected
    ''' project number. Both combos are bound to DsProjekte1, so the match is looked for by a linear
    ''' scan from index 0. Nothing changes when no number is selected or its value is not numeric.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        If Not IsNothing(CmbProjekteNummer.SelectedItem) Then
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
                Dim CatIDtoSelect As Integer = CInt(CmbProjekteNummer.SelectedItem.DataValue)
                Dim i As Integer = 0
                Do While CmbProjekteCode.Items(i).DataValue <> CatIDtoSelect
                    i += 1
                Loop
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(i)
            End If
        End If
    End Sub

	''' <summary>
	''' After closing, passes this form's caption to MdiFensterDarstellen of the IFormAction found
	''' by GetMIDParent from the MDI parent.
	''' </summary>
	Private Sub FrmFakturenZahlungenUe_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As System.NotImplementedException
            MsgBox(ex.Message, vbInformation, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of SetProjekteCodeItem: selects in CmbProjekteNummer the item whose DataValue matches
    ''' the selected project code.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        If Not IsNothing(CmbProjekteCode.SelectedItem) Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
                Dim CatIDtoSelect As Integer = CInt(CmbProjekteCode.SelectedItem.DataValue)
                Dim i As Integer = 0
                Do While CmbProjekteNummer.Items(i).DataValue <> CatIDtoSelect
                    i += 1
                Loop
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(i)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Each recursive result overwrites the local match, so
    ''' the function returns the topmost control when that control implements IFormAction, and
    ''' Nothing otherwise. A top-level MDI parent with no Parent is returned only if it implements
    ''' the interface itself.
    ''' </summary>
    Private Function GetMIDParent(ctrl As System.Windows.Forms.Control) As branevo.SIEMI2023.Common.IFormAction
		Dim ParentForm As branevo.SIEMI2023.Common.IFormAction = Nothing

		If TypeOf (ctrl) Is branevo.SIEMI2023.Common.IFormAction Then
			ParentForm = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
		End If
		If Not ctrl.Parent Is Nothing Then
			ParentForm = GetMIDParent(ctrl.Parent)
		End If
		Return ParentForm
	End Function
End Class
