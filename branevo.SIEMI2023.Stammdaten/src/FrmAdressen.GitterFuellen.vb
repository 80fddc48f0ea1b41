' Validates the address entry fields and fills the address form's lists and grids from SQL Server:
' the language combo box, the searchable address list, the sub-addresses of one address and the
' address groups. Each of the three grid routines places its grid on its tab page, formats it and
' wires its handlers only the first time, guarded by a form-level flag. After that it queries,
' binds the result and writes a hit count to the status bar. The address list gets its SELECT from
' SqlStringAdressen, which turns the search boxes into a WHERE clause, while the other two grids
' use parameterised commands limited to the current company gFirma.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False after showing a message for the first rule that fails, so the user sees one
    ''' problem at a time. The order of checks is required fields, UID format, then country code.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean

        Dim bool As Boolean = True

        If (TxtSuchschluessel.Text.Trim.Length = 0) Or (TxtName.Text.Trim.Length = 0) Then
            MsgBox("Bitte Suchschlüssel und Namen erfassen!", MsgBoxStyle.Exclamation, gSoftwareText)
            bool = False
        ElseIf LbUID.Visible Then
            MsgBox("Format UID-Nummer falsch, bitte korrigieren!", MsgBoxStyle.Exclamation, gSoftwareText)
            bool = False
        ElseIf TxtLand.Text.Trim.Length > 0 And TxtLand.Text.Trim.Length <> 2 Then
            MsgBox("Das Land muss 2 Zeichen enthalten, bitte korrigieren! Damit das Land in der Anschrift erscheint, muss es zudem unter Stammdaten, Länder erfasst sein.", MsgBoxStyle.Exclamation, gSoftwareText)
            bool = False
        End If

        Return bool

    End Function

    ''' <summary>
    ''' Both the sub-address label and its code must be non-blank. PopulateUnterAdressen blanks
    ''' both, so this fails until the user picks a sub-address and a code again.
    ''' </summary>
    Private Function DatenUeberpruefung5() As Boolean

        Dim bool As Boolean = True

        If (LbAdresse.Text.Trim.Length = 0) Or (CmbCode5.Text.Trim.Length = 0) Then
            MsgBox("Bitte Adresse und Code erfassen!", MsgBoxStyle.Exclamation, gSoftwareText)
            bool = False
        End If

        Return bool

    End Function

    ''' <summary>
    ''' Refills CmbSprache from mSprache in SpracheName order, replacing any earlier items.
    ''' </summary>
    Private Sub PopulateSprache()

        Dim MyConnection As New SqlConnection
        Dim MyCommand As New SqlCommand
        Dim MyDataReader As SqlDataReader

        SqlString = "SELECT * from mSprache"
        SqlString &= " ORDER BY SpracheName"

        MyConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so a failure to open skips the Finally block
        ' and reaches the caller directly.
        MyConnection.Open()

        Try

            MyCommand.Connection = MyConnection
            MyCommand.CommandText = SqlString
            MyDataReader = MyCommand.ExecuteReader()

            CmbSprache.Items.Clear()

            Do While MyDataReader.Read()
                ' Reads the second column by position, not by name, so the column order of
                ' mSprache decides which text appears in the list.
                CmbSprache.Items.Add(MyDataReader.GetSqlString(1))
            Loop

            MyDataReader.Close()

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            MyCommand.Dispose()
            MyConnection.Close()
            MyConnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the address query from the search boxes, fills a DataSet, binds it to
    ''' DataGridAdressen, updates the hit count and formats the grid, with the busy cursor shown
    ''' meanwhile.
    ''' </summary>
    Private Sub PopulateAdressen()

        Cursor.Current = Cursors.AppStarting

        Dim MyConnection As SqlConnection
        Dim MyDataAdapter As SqlDataAdapter
        Dim MyDataSet As DataSet
        Dim MyDataCommand As SqlCommand
        Dim intZD As Integer

        Try

            ' On the first call the grid is placed on TabPage1 and sized from the position of
            ' LblSuchSchl. It is then formatted and its handlers are attached once, because adding
            ' them again on later calls would fire each handler more than once.
            If Not bolFormatAdressen Then

                TabPage1.Select()
                TabPage1.Controls.Add(DataGridAdressen)
                DataGridAdressen.Width = TabPage1.Width - 2 * LblSuchSchl.Location.X
                DataGridAdressen.Height = TabPage1.Height - 3 * LblSuchSchl.Location.Y - 60
                DataGridAdressen.Location = New Point(LblSuchSchl.Location.X, CbMitGesp.Location.Y + 30)
                UltraGridFormatieren(DataGridAdressen, True)

                ' A narrow form, for example 1024 pixels wide, gets the 100-pixel filter box; 1050
                ' pixels or more gets 200.
                If Width < 1050 Then
                    CboUAdressen.Width = 100
                Else
                    CboUAdressen.Width = 200
                End If

                AddHandler DataGridAdressen.DoubleClick, AddressOf DataGridAdressen_DoubleClick
                AddHandler DataGridAdressen.AfterSelectChange, AddressOf DataGridAdressen_AfterSelectChange
                AddHandler DataGridAdressen.AfterSortChange, AddressOf DataGridAdressen_AfterSortChange
                DataGridAdressen.Show()

                ' Any of the three stored sort columns outside 0 to 8 is reset to column 1 with
                ' direction 1, so a bad saved value falls back to a fixed default.
                For intIndex = 0 To 2
                    If arrSortExpression(intIndex) < 0 Or arrSortExpression(intIndex) > 8 Then
                        arrSortExpression(intIndex) = 1
                        arrSortDirection(intIndex) = 1
                    End If
                Next

                bolFormatAdressen = True

            ElseIf DataGridAdressen.Rows.Count > 0 Then

                ' When rows are already shown, the widths of the first twelve columns are saved in
                ' intSpalten before the data source is replaced.
                For intIndex = 0 To 11
                    intSpalten(intIndex) = DataGridAdressen.DisplayLayout.Bands(0).Columns(intIndex).Width
                Next
            End If

            If TxtSucheSuchschluessel.Text.Trim.Length > 0 Then
                TxtSucheSuchschluessel.Text = FncText2(TxtSucheSuchschluessel.Text)
            End If

            TxtSuchePLZ.Text = TxtSuchePLZ.Text
            TxtSucheOrt.Text = TxtSucheOrt.Text

            MyConnection = New SqlConnection With {
                .ConnectionString = myConnectionString
            }
            MyConnection.Open()

            SqlString = SqlStringAdressen()

            MyDataAdapter = New SqlDataAdapter
            MyDataSet = New DataSet
            ' CommandTimeout is in seconds, so 3000 allows the search up to 50 minutes.
            MyDataCommand = New SqlCommand With {
                .CommandText = SqlString,
                .Connection = MyConnection,
                .CommandType = CommandType.Text,
                .CommandTimeout = 3000
            }

            Try

                MyDataAdapter.SelectCommand = MyDataCommand

                ' The result is stored as table "Auswertung" of the DataSet that is bound to the
                ' grid further down.
                MyDataAdapter.Fill(MyDataSet, "Auswertung")

            Catch exception As DataException
                MsgBox("Fehler beim Einlesen der Rapporte :" & exception.Message)
                ' Exit Sub still passes through the outer Finally, so the adapter and command are
                ' disposed, the connection is closed and the cursor is reset.
                Exit Sub
            End Try

            MyDataAdapter.Dispose()
            MyDataCommand.Dispose()

            MyConnection.Close()

            DataGridAdressen.DataSource = MyDataSet

            intZD = DataGridAdressen.Rows.Count

            ' Zero rows also resets gIntRow to 0, and exactly one row uses the singular "Eintrag".
            If intZD = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
                gIntRow = 0
            ElseIf intZD > 1 Then
                ToolStripStatusLabel2.Text = intZD & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = intZD & " Eintrag gefunden"
            End If

            If intZD > 0 Then
                ' gIntRow is captured before FormatDataGridAdressen and written back afterwards,
                ' so the row index held before formatting is the one left in place.
                Dim intRow As Integer = gIntRow
                FormatDataGridAdressen()
                gIntRow = intRow
            End If

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            ' These variables are assigned only inside the Try, so each may still be Nothing here
            ' if an earlier step threw.
            If MyDataAdapter IsNot Nothing Then MyDataAdapter.Dispose()
            If MyDataCommand IsNot Nothing Then MyDataCommand.Dispose()
            If MyConnection IsNot Nothing Then MyConnection.Close()
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Every active filter appends a condition ending in AND, and the fixed "AdressenId &gt; 0"
    ''' closes the chain, so the WHERE clause stays valid with no filters. For example, PLZ "80"
    ''' alone with blocked addresses hidden gives: PLZ like '80%' AND Gesperrt &lt;&gt; '1' AND
    ''' AdressenId &gt; 0.
    ''' </summary>
    Private Function SqlStringAdressen() As String

        Dim strTel As String
        Dim strSqlString As String
        ' Single quotes are doubled because the values are placed inside SQL string literals, so
        ' "O'Neill" becomes 'O''Neill'.
        Dim strSuche As String = TxtSucheSuchschluessel.Text.Trim.Replace("'", "''")
        Dim strPLZ As String = TxtSuchePLZ.Text.Trim.Replace("'", "''")
        Dim strOrt As String = TxtSucheOrt.Text.Trim.Replace("'", "''")
        Dim strEmail As String = TxtSucheEmail.Text.Trim.Replace("'", "''")
        Dim strDiv As String = TxtSucheDiv.Text.Trim.Replace("'", "''")

        If TxtSucheTel.Text.Trim.Length > 0 Then
            strTel = Replace(TxtSucheTel.Text, " ", "").Replace("'", "''")
        Else
            strTel = ""
        End If

        ' The left joins to contact persons, remarks and details can return one address several
        ' times, and DISTINCT folds identical rows together.
        strSqlString = "SELECT distinct mAdressen.AdressenId, mAdressen.Suchschluessel, mAdressen.Name, mAdressen.Vorname, mAdressen.Tel1B, mAdressen.Tel1, mAdressen.Strasse, mAdressen.Hausnummer, mAdressen.PLZ, mAdressen.Ort, mAdressen.EMail1, mAdressen.Gesperrt, mAdressenUnterAdressen.UnterAdressenCode FROM mAdressen "
        strSqlString &= "left join mAdressenUnterAdressen on mAdressenUnterAdressen.UnterId = mAdressen.AdressenId "
        strSqlString &= "left join mAdressenAnsprechpersonen on mAdressenAnsprechpersonen.AdressenId = mAdressen.AdressenId "
        strSqlString &= "Left Join mAdressenBemerkung on mAdressenBemerkung.AdressenId = mAdressen.AdressenId "
        strSqlString &= "left join mAdressenDetail on mAdressenDetail.AdressenId = mAdressen.AdressenId Where"

        ' When checked, any address that appears as UnterId in mAdressenUnterAdressen is left out,
        ' so only addresses that are not someone's sub-address remain.
        If CboUAdressen.Checked Then
            strSqlString &= " mAdressen.AdressenId not in ("
            strSqlString &= " SELECT mAdressen.AdressenId from mAdressen"
            strSqlString &= " inner join mAdressenUnterAdressen on mAdressen.AdressenId = mAdressenUnterAdressen.UnterId"
            strSqlString &= " ) AND"
        End If

        If TxtSucheSuchschluessel.Text.Trim.Length > 0 Then
            ' The search key is matched anywhere in the address's names and its contact persons'
            ' names. PLZ, place and e-mail further down match only as a prefix.
            strSqlString &= " (mAdressen.Suchschluessel like '%" & strSuche & "%' OR "
            strSqlString &= " mAdressen.VorName like '%" & strSuche & "%' OR"
            strSqlString &= " mAdressen.Name like '%" & strSuche & "%' OR"
            strSqlString &= " mAdressen.FrauVorName like '%" & strSuche & "%' OR"
            strSqlString &= " mAdressen.FrauName like '%" & strSuche & "%' OR"
            strSqlString &= " mAdressenAnsprechpersonen.Name like '%" & strSuche & "%') AND"
        End If

        If TxtSuchePLZ.Text.Trim.Length > 0 Then
            strSqlString &= " mAdressen.PLZ like '" & strPLZ & "%' AND"
        End If

        If TxtSucheOrt.Text.Trim.Length > 0 Then
            strSqlString &= " mAdressen.Ort like '" & strOrt & "%' AND"
        End If

        ' Spaces are stripped from the input, and each number column is tried both as stored and
        ' with its spaces removed. Input "044 123" becomes "044123" and still finds a stored "044
        ' 123 45 67" through the second group.
        If strTel.Length > 0 Then
            strSqlString &= " ((mAdressen.Tel1 like '%" & strTel & "%' OR"
            strSqlString &= " mAdressen.Tel2 like '%" & strTel & "%' OR"
            strSqlString &= " mAdressen.Tel3 like '%" & strTel & "%' OR"
            strSqlString &= " mAdressen.Tel4 like '%" & strTel & "%' OR"
            strSqlString &= " mAdressenAnsprechpersonen.Tel_direkt like '%" & strTel & "%' OR"
            strSqlString &= " mAdressenAnsprechpersonen.Tel_Natel like '%" & strTel & "%') OR"

            strSqlString &= " (Replace(mAdressen.Tel1,' ','') like '%" & strTel & "%' OR"
            strSqlString &= " Replace(mAdressen.Tel2,' ','') like '%" & strTel & "%' OR"
            strSqlString &= " Replace(mAdressen.Tel3,' ','') like '%" & strTel & "%' OR"
            strSqlString &= " Replace(mAdressen.Tel4,' ','') like '%" & strTel & "%' OR"
            strSqlString &= " Replace(mAdressenAnsprechpersonen.Tel_direkt,' ','') like '%" & strTel & "%' OR"
            strSqlString &= " Replace(mAdressenAnsprechpersonen.Tel_Natel,' ','') like '%" & strTel & "%')) AND"
        End If

        If TxtSucheEmail.Text.Trim.Length > 0 Then
            strSqlString &= " (mAdressen.EMail1 like '" & strEmail & "%' OR"
            strSqlString &= " mAdressen.EMail2 like '" & strEmail & "%' OR"
            strSqlString &= " mAdressen.EMail3 like '" & strEmail & "%' OR"
            strSqlString &= " mAdressen.EMail4 like '" & strEmail & "%' OR"
            strSqlString &= " mAdressenAnsprechpersonen.EMail like '" & strEmail & "%') AND"
        End If

        If TxtSucheDiv.Text.Trim.Length > 0 Then
            strSqlString &= " (mAdressen.Zusatz1 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Zusatz2 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Strasse like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Bemerkung1 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Bemerkung2 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Bemerkung3 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressen.Bemerkung4 like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressenBemerkung.Bemerkung like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressenDetail.DetailText like '%" & strDiv & "%' OR"
            strSqlString &= " mAdressenDetail.DetailText2 like '%" & strDiv & "%') AND"
        End If

        ' Unless CbMitGesp is checked, addresses whose Gesperrt value is '1' are hidden.
        If Not CbMitGesp.Checked Then
            strSqlString &= " mAdressen.Gesperrt <> '1' AND "
        End If

        strSqlString &= " mAdressen.AdressenId > 0 "

        Return strSqlString

    End Function

    ''' <summary>
    ''' Lists the sub-addresses of the address whose key is shown in LblSuchschluessel5 and clears
    ''' the entry fields for a new assignment.
    ''' </summary>
    Private Sub PopulateUnterAdressen()

        Dim MyConnection As New SqlConnection

        Cursor.Current = Cursors.AppStarting
        If Not bolFormatUnterAdressen Then
            ' Tabpage zum ersten mal öffnen -> Formatieren
            TabPage6.Select()
            TabPage6.Controls.Add(DataGridUnterAdressen)
            DataGridUnterAdressen.Width = TabPage6.Width - 2 * LblCode5.Location.X
            DataGridUnterAdressen.Height = TabPage6.Height - LblCode5.Location.Y - 60
            DataGridUnterAdressen.Location = New Point(LblCode5.Location.X, LblCode5.Location.Y + 30)
            DataGridFormatieren(DataGridUnterAdressen)
            AddHandler DataGridUnterAdressen.Click, AddressOf DataGridUnterAdressen_Click
            AddHandler DataGridUnterAdressen.DoubleClick, AddressOf DataGridUnterAdressen_DoubleClick
            DataGridUnterAdressen.Show()
            bolFormatUnterAdressen = True
        End If

        LbAdresse.Text = ""
        CmbCode5.Text = ""

        MyConnection.ConnectionString = myConnectionString
        MyConnection.Open()

        ' Einlesen bereits erfasster Unteradressen
        SqlString = "SELECT mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode, mAdressenUnterAdressen.UnterAdressenId "
        SqlString &= " From mAdressenUnterAdressen INNER JOIN mAdressen ON mAdressen.AdressenId = mAdressenUnterAdressen.UnterId Where "
        ' The subquery has to return at most one AdressenId for the key within the company. If no
        ' address matches, the comparison is with NULL and the grid stays empty.
        SqlString &= " mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel "
        SqlString &= " And mAdressen.FirmaId = @FirmaId "
        SqlString &= ")"
        SqlString &= " Order by mAdressen.Suchschluessel"

        Dim MyDataAdapter As New SqlDataAdapter

        MyDataAdapter = CreateSqlDataAdapter(MyConnection)

        MyDataAdapter.SelectCommand.CommandText = SqlString
        ' The key is trimmed and uppercased before it is compared with Suchschluessel.
        MyDataAdapter.SelectCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = LblSuchschluessel5.Text.Trim.ToUpper()
        MyDataAdapter.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        MyDataAdapter.SelectCommand.ExecuteReader()
        MyDataAdapter.SelectCommand.Connection.Close()

        Dim MyDataTable As New DataTable() With {
            .Locale = System.Globalization.CultureInfo.InvariantCulture
        }

        ' Fill opens the closed connection itself, closes it again and returns the row count used
        ' for the status text.
        Dim intZD As Integer = MyDataAdapter.Fill(MyDataTable)
        ' Bound once filled: Mono's grid makes no columns for a table that gets them after binding.
        DataGridUnterAdressen.DataSource = MyDataTable
        If intZD = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf intZD > 1 Then
            ToolStripStatusLabel2.Text = intZD & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = intZD & " Eintrag gefunden"
        End If

        MyConnection.Close()

        FormatDataGridUnterAdressen()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists the current company's address groups, filtered by code and description, in code order.
    ''' </summary>
    Private Sub PopulateAdressengruppen()

        Dim MyConnection As New SqlConnection

        Cursor.Current = Cursors.AppStarting
        If Not bolFormatAdressenGruppen Then
            ' Tabpage zum ersten mal öffnen -> Formatieren
            TabPage7.Select()
            TabPage7.Controls.Add(DataGridAdressenGruppen)
            DataGridAdressenGruppen.Width = TabPage7.Width - 2 * LblCode6.Location.X
            DataGridAdressenGruppen.Height = TabPage7.Height - 2 * LblCode6.Location.Y - 30
            DataGridAdressenGruppen.Location = New Point(LblCode6.Location.X, LblCode6.Location.Y + 30)
            DataGridFormatieren(DataGridAdressenGruppen)
            AddHandler DataGridAdressenGruppen.DoubleClick, AddressOf DataGridAdressenGruppen_DoubleClick
            DataGridAdressenGruppen.Show()
            bolFormatAdressenGruppen = True
        End If

        TxtSucheCode.Text = FncText(TxtSucheCode.Text)
        TxtSucheText.Text = FncText(TxtSucheText.Text)

        MyConnection.ConnectionString = myConnectionString
        MyConnection.Open()

        ' FirmaID is always filtered, and the Code and Beschreibung conditions are added only when
        ' their search box has text, matching the parameters added below.
        SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
        SqlString &= "FirmaID = @FirmaId "

        If TxtSucheCode.Text.Trim.Length > 0 Then
            SqlString &= " And Code like @Code "
        End If

        If TxtSucheText.Text.Trim.Length > 0 Then
            SqlString &= " And Beschreibung like @Beschreibung "
        End If

        SqlString &= " Order By Code"

        Dim MyDataAdapter As New SqlDataAdapter

        MyDataAdapter = CreateSqlDataAdapter(MyConnection)
        MyDataAdapter.SelectCommand.CommandText = SqlString
        MyDataAdapter.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

        If TxtSucheCode.Text.Trim.Length > 0 Then
            ' The value is wrapped in % for a contains match, and the declared size counts both
            ' added signs; "AB" is sent as "%AB%", four of the seven.
            MyDataAdapter.SelectCommand.Parameters.Add("@Code", SqlDbType.VarChar, 7, "Code").Value = "%" & TxtSucheCode.Text.Trim & "%"
        End If

        If TxtSucheText.Text.Trim.Length > 0 Then
            MyDataAdapter.SelectCommand.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 52, "Beschreibung").Value = "%" & TxtSucheText.Text.Trim & "%"
        End If

        MyDataAdapter.SelectCommand.ExecuteReader()
        MyDataAdapter.SelectCommand.Connection.Close()

        Dim MyDataTable As New DataTable() With {
            .Locale = System.Globalization.CultureInfo.InvariantCulture
        }

        ' Fill reopens the connection closed just above and returns the number of groups found.
        Dim intZD As Integer = MyDataAdapter.Fill(MyDataTable)
        ' Bound once filled: Mono's grid makes no columns for a table that gets them after binding.
        DataGridAdressenGruppen.DataSource = MyDataTable
        If intZD = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf intZD > 1 Then
            ToolStripStatusLabel2.Text = intZD & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = intZD & " Eintrag gefunden"
        End If

        MyConnection.Close()

        FormatDataGridAdressenGruppen()

        Cursor.Current = Cursors.Default

    End Sub

End Class
