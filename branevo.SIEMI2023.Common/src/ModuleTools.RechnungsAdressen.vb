' Looks up address data in SQL Server for invoices, projects, employees and contact persons:
' names, search keys (Suchschluessel), address ids, bank ids and salutations or e-mail addresses.
' Each function opens its own connection from the shared myConnectionString and runs parameterized
' queries, most of them limited to the current company in gFirma. Each reads results with a
' SqlDataReader, and when several rows come back, the last one read usually decides the result. A
' SqlException is shown in a message box and the function returns whatever default or partial
' value it holds. An invoice address is resolved through mAdressenUnterAdressen rows coded 'R' or
' 'Rechnungsadresse' that hang off a main address. RechnungsAdressenIdProjektLesen builds on
' AdresseZuProjektLesen for this.
Imports System.Data.SqlClient
Imports combit.ListLabel31
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports System.Text
Imports Infragistics.Win
Imports branevo.HashEncryption
Imports System.Runtime.InteropServices


Partial Public Module ModuleTools

    ''' <summary>
    ''' Returns the display name of one address of the current company, as first name, a space and
    ''' last name. Returns an empty string when intAdrId is zero or negative, when no row matches,
    ''' or when both name columns are NULL.
    ''' </summary>
    Public Function VornameNameLesen(intAdrId As Integer) As String

        VornameNameLesen = ""
        Dim strVornameName As String = ""
        Dim strSelect As String

        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString

        ' The connection is opened before the Try block, so a failure to connect is not caught
        ' here and goes to the caller.
        mySqlConnection.Open()

        Try
            'Adresse zu AdressenId lesen
            If intAdrId > 0 Then

                strSelect = "SELECT Name, VorName, AdressenId from mAdressen"
                strSelect = strSelect & " where FirmaId = @FirmaId "
                strSelect = strSelect & " AND AdressenId = @AdressenId "

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSelect
                    ' FirmaId limits the lookup to the current company, so an AdressenId from
                    ' another company yields an empty name. The size and source-column arguments
                    ' only matter when the command is used with a data adapter.
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                End With

                Dim objQuery As SqlDataReader
                objQuery = mySQLCmd.ExecuteReader()

                ' Each row overwrites the result, so with several matching rows the last one read
                ' wins.
                While objQuery.Read
                    ' Column 0 is Name and column 1 is VorName. A NULL or blank first name gives
                    ' just the last name, and a NULL last name gives just the first name. For
                    ' example, VorName "A" and Name "B" give "A B", while VorName " " and Name "B"
                    ' give "B".
                    If objQuery.IsDBNull(0) Then
                        If Not objQuery.IsDBNull(1) Then
                            strVornameName = objQuery.GetString(1)
                        End If
                    ElseIf objQuery.IsDBNull(1) Then
                        strVornameName = objQuery.GetString(0)
                    ElseIf objQuery.GetString(1).Trim.Length > 0 Then
                        strVornameName = objQuery.GetString(1) + " " + objQuery.GetString(0)
                    Else
                        strVornameName = objQuery.GetString(0)
                    End If

                End While
                objQuery.Close()

            End If

        Catch ex As SqlException
            ' After the message the function goes on, disposes the command, closes the connection
            ' and returns whatever name was built so far.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        mySQLCmd.Dispose()

        mySqlConnection.Close()

        Return strVornameName

    End Function
    ''' <summary>
    ''' Resolves an invoice number to the search key of the project's customer address. With strCode
    ''' "R" it then replaces that key with the key of the customer's invoice sub-address. With
    ''' "alle" it appends every sub-address as "Code &gt;&gt; Key", separated by semicolons. Any
    ''' other code returns the main key unchanged, and a number of zero or less returns an empty
    ''' string.
    ''' </summary>
    Public Function AdressenLesenZuFakNr(intFakNr As Integer, strCode As String) As String
        AdressenLesenZuFakNr = ""
        Dim strAdresse As String = ""
        Dim strSelect As String

        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString

        mySqlConnection.Open()

        Try
            'Adresse zu Rechnungsnummer holen
            If intFakNr > 0 Then

                ' The address is reached through the invoice's project, mRechnung to mProjekte to
                ' mAdressen, not through an address id stored on the invoice. This query has no
                ' FirmaId filter.
                strSelect = "select mRechnung.FakturenNummer, mAdressen.Suchschluessel, mAdressen.AdressenId from mRechnung"
                strSelect = strSelect & " inner join mProjekte on mRechnung.ProjekteId = mProjekte.ProjekteId"
                strSelect = strSelect & " inner join mAdressen on mProjekte.AdressenId = mAdressen.Adressenid"
                strSelect = strSelect & " where mRechnung.FakturenNummer = @FakturenNummer "

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSelect
                    .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                End With

                Dim objQuery As SqlDataReader

                objQuery = mySQLCmd.ExecuteReader()
                ' With several invoice rows the last one read sets the key. A NULL key resets it
                ' to empty.
                While objQuery.Read
                    If objQuery.IsDBNull(1) Then
                        strAdresse = ""
                    Else
                        strAdresse = objQuery.GetString(1)
                    End If
                End While
                ' The command object is reused for the second query. The new query only adds
                ' @FirmaId and @Suchschluessel, which do not collide with @FakturenNummer already
                ' in its parameter list.
                mySQLCmd.Dispose()
                objQuery.Close()

                ' The code comparisons are exact and case-sensitive, so "r" or "Alle" fall through
                ' and the main key is returned.
                If strCode = "R" Then

                    ' The subquery finds the main address by key within the company, and the outer
                    ' query lists sub-addresses linked to it through HauptID and UnterId, limited
                    ' to invoice codes. Because rows are ordered by UnterAdressenId and each row
                    ' overwrites strAdresse, the invoice sub-address with the highest
                    ' UnterAdressenId wins.
                    strSelect = "Select mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode from mAdressen inner Join mAdressenUnterAdressen on mAdressen.AdressenId = mAdressenUnterAdressen.UnterId where mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel " _
                                    & " and mAdressen.FirmaId = @FirmaId ) and (mAdressenUnterAdressen.UnterAdressenCode = 'R' or mAdressenUnterAdressen.UnterAdressenCode = 'Rechnungsadresse') " _
                                    & " order by mAdressenUnterAdressen.UnterAdressenId "

                    With mySQLCmd
                        .Connection = mySqlConnection
                        .CommandText = strSelect
                        .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        ' strAdresse still holds the main key from the first query, so it is both
                        ' the lookup value here and the fallback result when no invoice
                        ' sub-address exists.
                        .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strAdresse
                    End With

                    objQuery = mySQLCmd.ExecuteReader()
                    If objQuery.HasRows Then
                        While objQuery.Read
                            If objQuery.IsDBNull(0) Then
                                strAdresse = ""
                            Else
                                strAdresse = objQuery.GetString(0)
                            End If
                        End While
                    End If
                    objQuery.Close()

                ElseIf strCode = "alle" Then

                    ' Same lookup without the code filter and without ordering, so the order of
                    ' the listed sub-addresses is whatever the server returns.
                    strSelect = "Select mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode from mAdressen inner Join mAdressenUnterAdressen on mAdressen.AdressenId = mAdressenUnterAdressen.UnterId where mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel " _
                                    & " and mAdressen.FirmaId = @FirmaId )"

                    With mySQLCmd
                        .Connection = mySqlConnection
                        .CommandText = strSelect
                        .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strAdresse
                    End With

                    objQuery = mySQLCmd.ExecuteReader()
                    If objQuery.HasRows Then
                        While objQuery.Read
                            ' strAdresse already starts with the main key, so entries are appended
                            ' after a semicolon. For example, main key "K1" with sub-addresses (R,
                            ' "K1-RE") and (L, "K1-LI") gives "K1;R >> K1-RE;L >> K1-LI". Rows
                            ' with a NULL code or key are skipped.
                            If Not objQuery.IsDBNull(0) And Not objQuery.IsDBNull(1) Then
                                If strAdresse.Trim.Length = 0 Then
                                    strAdresse = strAdresse + objQuery.GetString(1) + " >> " + objQuery.GetString(0)
                                Else
                                    strAdresse = strAdresse + ";" + objQuery.GetString(1) + " >> " + objQuery.GetString(0)
                                End If
                            End If
                        End While
                    End If
                    objQuery.Close()

                End If
            End If

        Catch ex As SqlException
            ' On a database error the key found so far is returned.
            MsgBox(ex.Message)
        End Try

        mySQLCmd.Dispose()

        mySqlConnection.Close()

        ' Empty when the invoice was not found or had no project address.
        Return strAdresse

    End Function

    ''' <summary>
    ''' Returns the AdressenId stored on an invoice row, or 0 when the number is zero or less, no
    ''' row matches, the column is NULL, or a database error occurs.
    ''' </summary>
    Public Function LesenFakturenAdressenIdDB(ByVal intFakNr As Long) As Integer
        LesenFakturenAdressenIdDB = 0

        Dim strAdrSQL As String
        Dim intFakAdr As Integer = 0
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand
        mySqlConnection.ConnectionString = myConnectionString

        mySqlConnection.Open()
        Try
            If intFakNr > 0 Then
                strAdrSQL = "select AdressenId from mRechnung"
                strAdrSQL = strAdrSQL & " where FakturenNummer = @FakturenNummer "
                ' Only invoices with FakturenArt '1' or '2' are considered, so other kinds of
                ' invoice with the same number return 0.
                strAdrSQL = strAdrSQL & " AND (FakturenArt = '1' or FakturenArt = '2')"

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    ' The Long argument is sent as an Int parameter, so only numbers in the Int32
                    ' range can match.
                    .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                End With
                Dim objQuery As SqlDataReader
                objQuery = mySQLCmd.ExecuteReader()
                'Lesen Adresse der gespeicherten Rechnung
                While objQuery.Read
                    ' With several matching rows the last one read wins, and a NULL in that row
                    ' sets the result back to 0.
                    If objQuery.IsDBNull(0) Then
                        intFakAdr = 0
                    Else
                        intFakAdr = CInt(objQuery.GetValue(0))
                    End If
                End While
                objQuery.Close()

            End If

        Catch ex As SqlException
            ' Shows the error and falls through to return 0 or the id read before the error.
            MsgBox("Fehler beim Lesen der gespeicherten Rechnungsadresse: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mySQLCmd.Dispose()
        mySqlConnection.Close()

        ' The value is assigned to the function name and then returned explicitly. Both give the
        ' same result.
        LesenFakturenAdressenIdDB = intFakAdr
        Return LesenFakturenAdressenIdDB
    End Function
    ''' <summary>
    ''' Same lookup as LesenFakturenAdressenIdDB, but for the BankId stored on the invoice. It has
    ''' the same FakturenArt '1'/'2' filter and returns 0 when nothing usable is found.
    ''' </summary>
    Public Function LesenFakturenBankDBId(ByVal intFakNr As Long) As Integer
        LesenFakturenBankDBId = 0

        Dim strSQL As String
        Dim intBank As Integer = 0
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand
        mySqlConnection.ConnectionString = myConnectionString

        mySqlConnection.Open()
        Try

            If intFakNr > 0 Then
                ' Only FakturenArt '1' and '2' rows count, and the number is bound as Int like in
                ' the address lookup.
                strSQL = "select BankId from mRechnung"
                strSQL = strSQL & " where FakturenNummer = @FakturenNummer "
                strSQL = strSQL & " AND (FakturenArt = '1' or FakturenArt = '2')"

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSQL
                    .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                End With
                Dim objQuery As SqlDataReader
                objQuery = mySQLCmd.ExecuteReader()
                'Lesen Bank der gespeicherten Rechnung
                While objQuery.Read
                    ' Last row wins. A NULL BankId yields 0.
                    If objQuery.IsDBNull(0) Then
                        intBank = 0
                    Else
                        intBank = CInt(objQuery.GetValue(0))
                    End If
                End While
                objQuery.Close()
            End If

        Catch ex As SqlException
            MsgBox("Fehler beim Lesen der gespeicherten Bank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mySQLCmd.Dispose()
        mySqlConnection.Close()

        ' 0 means no bank is stored for the invoice, or the invoice was not found.
        LesenFakturenBankDBId = intBank
        Return LesenFakturenBankDBId
    End Function
    ''' <summary>
    ''' Reports whether a report row (mRapporte) already carries an invoice number. When it does, it
    ''' tells the user in a message box and returns True, so callers can simply skip their
    ''' overwrite.
    ''' </summary>
    Public Function LeistungBereitsFakturiert(intRapNr As Integer) As Boolean

        Dim intFakNr As Integer = 0
        Dim strSQL As String
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intRapNr > 0 Then
                ' The report is matched by RapporteId alone, without a company filter.
                strSQL = "select FakturenNummer from mRapporte "
                strSQL = strSQL & " where RapporteId = @RapporteId "

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSQL
                    .Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRapNr
                End With

                Dim objQuery As SqlDataReader
                objQuery = mySQLCmd.ExecuteReader()
                'Lesen FakturenNummer
                While objQuery.Read
                    ' A NULL FakturenNummer leaves intFakNr at 0, which counts as not yet
                    ' invoiced.
                    If Not objQuery.IsDBNull(0) Then
                        intFakNr = CInt(objQuery.GetValue(0))
                    End If
                End While
                objQuery.Close()
            End If

        Catch ex As SqlException
            MsgBox("Fehler beim Lesen der gespeicherten Bank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mySQLCmd.Dispose()
        mySqlConnection.Close()
        ' Zero also results from a database error or a missing report row, so in those cases the
        ' report is treated as not invoiced and no message appears.
        If intFakNr > 0 Then
            LeistungBereitsFakturiert = True
            MsgBox("Die Leistung ist bereits fakturiert und kann nicht überschrieben werden! ", MsgBoxStyle.Information, "SIEMI")
        Else
            LeistungBereitsFakturiert = False
        End If


    End Function
    ''' <summary>
    ''' Returns the search key of the address linked to the project with the given code, or an empty
    ''' string for a blank code, an unknown project or a NULL key. RechnungsAdressenIdProjektLesen
    ''' uses this key as its starting point.
    ''' </summary>
    Public Function AdresseZuProjektLesen(ByVal strProjekteCode As String) As String

        ' Übergabe: Projekte-Code
        AdresseZuProjektLesen = ""

        ' Check ob Projekte-Code > 0
        If strProjekteCode.Trim.Length > 0 Then
            Dim strAdrSQL As String
            Dim mySqlConnection As New SqlConnection
            Dim mySQLCmd As New SqlCommand

            'Projekte lesen zum Projekte-Code
            strAdrSQL = "SELECT A.Suchschluessel from mProjekte inner join mAdressen as A on mProjekte.AdressenId = A.AdressenId "
            ' The project is matched by code alone, without FirmaId. When several projects share a
            ' code, the last row read decides.
            strAdrSQL = strAdrSQL & " Where mProjekte.ProjekteCode = @ProjekteCode "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                ' Check ob Projekte mit diesem Projekte-Code existiert
                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode
                End With
                ' cmd.ExecuteReader liefert ein DataReader-Object zurück
                Dim objQuery As SqlDataReader

                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese durchlaufen werden 
                While objQuery.Read
                    ' Lesen Adresse des Projektes
                    If Not objQuery.IsDBNull(0) Then
                        ' The function name doubles as the result variable, so a NULL key in a
                        ' later row keeps the key of an earlier row.
                        AdresseZuProjektLesen = objQuery.GetString(0)
                    End If
                End While
                objQuery.Close()

            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            mySQLCmd.Dispose()
            mySqlConnection.Close()
        End If
        ' An empty string here also covers a database error before any row was read.
        Return AdresseZuProjektLesen

    End Function
    ''' <summary>
    ''' Returns the project address's first and last name joined by a space, built the same way as
    ''' AdresseZuProjektLesen finds the address. It is empty for a blank code or an unknown project.
    ''' </summary>
    Public Function AdresseNameZuProjektLesen(ByVal strProjekteCode As String) As String

        ' Übergabe: Projekte-Code
        AdresseNameZuProjektLesen = ""

        ' Check ob Projekte-Code > 0
        If strProjekteCode.Trim.Length > 0 Then
            Dim strAdrSQL As String
            Dim mySqlConnection As New SqlConnection
            Dim mySQLCmd As New SqlCommand

            'Projekte lesen zum Projekte-Code
            strAdrSQL = "SELECT A.Vorname, A.Name from mProjekte inner join mAdressen as A on mProjekte.AdressenId = A.AdressenId "
            strAdrSQL = strAdrSQL & " Where mProjekte.ProjekteCode = @ProjekteCode "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                ' Check ob Projekte mit diesem Projekte-Code existiert
                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode
                End With
                ' cmd.ExecuteReader liefert ein DataReader-Object zurück
                Dim objQuery As SqlDataReader

                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese durchlaufen werden 
                While objQuery.Read
                    ' Lesen Adresse des Projektes
                    If Not objQuery.IsDBNull(0) Then
                        ' Column 0 is Vorname and column 1 is Name. The space is added only when a
                        ' first name is already present. For example, Vorname NULL and Name "B"
                        ' give "B", not " B".
                        AdresseNameZuProjektLesen = objQuery.GetString(0)
                    End If
                    If Not objQuery.IsDBNull(1) Then
                        If AdresseNameZuProjektLesen.Trim.Length > 0 Then AdresseNameZuProjektLesen += " "
                        AdresseNameZuProjektLesen += objQuery.GetString(1)
                    End If
                End While
                objQuery.Close()

            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            mySQLCmd.Dispose()

            mySqlConnection.Close()

        End If

        ' Empty when no project matches or both name columns are NULL.
        Return AdresseNameZuProjektLesen

    End Function
    ''' <summary>
    ''' Returns "Vorname Name" for the address linked to an employee id, or an empty string for an
    ''' id of zero or less or an unknown employee.
    ''' </summary>
    Public Function AdresseZuMitarbeiterLesen(ByVal intMitId As Integer, Optional ByVal bolKurz As Boolean = True) As String

        ' Übergabe: Mitarbeiter-Id
        AdresseZuMitarbeiterLesen = ""

        If intMitId > 0 Then
            Dim strAdrSQL As String
            Dim mySqlConnection As New SqlConnection
            Dim mySQLCmd As New SqlCommand

            'Adresse lesen zum Mitarbeiter
            strAdrSQL = "SELECT Name, Vorname, Zusatz1, Zusatz2, Strasse, Postfach, PLZ, Ort from mAdressen as A inner join mMitarbeiter on mMitarbeiter.AdressenId = A.AdressenId "
            ' The employee is matched by MitarbeiterId alone. The query reads eight address
            ' columns, but only the first two are used below.
            strAdrSQL = strAdrSQL & " Where mMitarbeiter.MitarbeiterId = @MitarbeiterId "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
                End With
                ' cmd.ExecuteReader liefert ein DataReader-Object zurück
                Dim objQuery As SqlDataReader

                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese durchlaufen werden 
                While objQuery.Read
                    ' Lesen Adresse des Mitarbeiters
                    AdresseZuMitarbeiterLesen = ""
                    ' The result is reset for each row, so the last row decides. A NULL Name
                    ' leaves a trailing space, for example "A ", and a NULL Vorname gives just the
                    ' Name.
                    If bolKurz Then
                        If Not objQuery.IsDBNull(1) Then
                            AdresseZuMitarbeiterLesen = objQuery.GetString(1) + " "
                        End If
                        If Not objQuery.IsDBNull(0) Then
                            AdresseZuMitarbeiterLesen += objQuery.GetString(0)
                        End If
                    Else
                        If Not objQuery.IsDBNull(1) Then
                            AdresseZuMitarbeiterLesen = objQuery.GetString(1) + " "
                        End If
                        If Not objQuery.IsDBNull(0) Then
                            AdresseZuMitarbeiterLesen += objQuery.GetString(0)
                        End If
                    End If
                End While
                objQuery.Close()

            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            mySQLCmd.Dispose()

            mySqlConnection.Close()

        End If

        ' The value returned is whatever the last read row produced, or an empty string.
        Return AdresseZuMitarbeiterLesen

    End Function

    ''' <summary>
    ''' Returns the AdressenId stored on a project, or 0 for an id of zero or less, an unknown
    ''' project, a NULL value or a database error.
    ''' </summary>
    Public Function AdressenIdZuProjektIdLesen(ByVal intProId As Integer) As Integer
        ' Übergabe: Projekte-Id
        AdressenIdZuProjektIdLesen = 0

        ' Check ob Projekte-Id > 0
        If intProId > 0 Then
            Dim strAdrSQL As String
            Dim mySqlConnection As New SqlConnection
            Dim mySQLCmd As New SqlCommand

            'Projekte lesen zur Projekte-Id
            strAdrSQL = "SELECT AdressenId from mProjekte "
            strAdrSQL = strAdrSQL & " Where ProjekteId = @ProjekteId "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                End With
                ' cmd.ExecuteReader liefert ein DataReader-Object zurück
                Dim objQuery As SqlDataReader

                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese durchlaufen werden 
                While objQuery.Read
                    ' Lesen Adresse des Projektes
                    If Not objQuery.IsDBNull(0) Then
                        ' CInt converts whatever numeric type the column holds. A NULL leaves any
                        ' earlier value in place.
                        AdressenIdZuProjektIdLesen = CInt(objQuery.GetValue(0))
                    End If
                End While
                objQuery.Close()

            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            mySQLCmd.Dispose()

            mySqlConnection.Close()

        End If
        Return AdressenIdZuProjektIdLesen

    End Function

    ''' <summary>
    ''' Returns a contact person's e-mail address or letter salutation for an address. It first
    ''' looks in mAdressenAnsprechpersonen for the requested code and then falls back to the fields
    ''' of the address itself. When no salutation is found anywhere, a generic German salutation is
    ''' returned. An e-mail lookup that finds nothing returns an empty string.
    ''' </summary>
    Public Function LesenAnsprechPerson(ByVal intAdrId As Integer, ByVal strFeld As String, ByVal strCode As String) As String
        LesenAnsprechPerson = ""
        Dim strEmail As String = ""
        Dim strSelect As String

        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString

        mySqlConnection.Open()

        Try
            '=====Suche nach Ansprechperson
            If intAdrId > 0 Then

                'Felder über die nach Ansechpersonen suchen
                If strFeld = "EMail" Then
                    ' Only the exact value "EMail" selects the e-mail column. Any other strFeld
                    ' selects Briefanrede.
                    strSelect = "SELECT EMail from mAdressenAnsprechpersonen "
                Else
                    strSelect = "SELECT Briefanrede from mAdressenAnsprechpersonen "
                End If
                strSelect = strSelect & " where FirmaId = @FirmaId "
                strSelect = strSelect & " AND AdressenId = @AdressenId "
                ' Code "R" matches both spellings of the invoice code, so it is written into the
                ' SQL and not bound as @Code.
                If strCode = "R" Then
                    strSelect = strSelect & " AND (Code = 'R' or Code = 'Rechnungsadresse')"
                Else
                    strSelect = strSelect & " AND Code = @Code "
                End If

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSelect
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    ' @Code is added only when the SQL text contains it, keeping the parameter
                    ' list and the query text in step.
                    If Not strCode = "R" Then .Parameters.Add("@Code", SqlDbType.VarChar, 16, "Code").Value = strCode
                End With

                Dim objQuery As SqlDataReader
                objQuery = mySQLCmd.ExecuteReader()

                ' The last non-NULL value read wins and is trimmed, so a value of only blanks
                ' becomes empty.
                While objQuery.Read
                    If Not objQuery.IsDBNull(0) Then
                        strEmail = objQuery.GetString(0).Trim
                    End If
                End While
                objQuery.Close()
                ' The command is reused after Dispose, with its first parameters still in the
                ' collection. That is why the second query uses the new names @FirmaId2 and
                ' @AdressenId2.
                mySQLCmd.Dispose()

                'Suchen Ansprecheperson bei AdressenId
                If strEmail Is "" Then

                    ' The fallback reads the address's own EMail1 or Briefanrede1, with the same
                    ' "EMail" test as above.
                    If strFeld = "EMail" Then
                        strSelect = "SELECT EMail1 from mAdressen "
                    Else
                        strSelect = "SELECT Briefanrede1 from mAdressen "
                    End If
                    strSelect = strSelect & " where FirmaId = @FirmaId2 "
                    strSelect = strSelect & " AND AdressenId = @AdressenId2 "

                    With mySQLCmd
                        .Connection = mySqlConnection
                        .CommandText = strSelect
                        .Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        .Parameters.Add("@AdressenId2", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    End With

                    objQuery = mySQLCmd.ExecuteReader()

                    While objQuery.Read
                        If Not objQuery.IsDBNull(0) Then
                            strEmail = objQuery.GetString(0).Trim
                        End If
                    End While
                    objQuery.Close()

                    ' The default salutation applies only to salutation lookups. An e-mail lookup
                    ' that finds nothing in either table stays empty.
                    If strEmail Is "" And Not strFeld = "EMail" Then
                        strEmail = "Sehr geehrte Damen und Herren"
                    End If
                End If

            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        mySQLCmd.Dispose()

        mySqlConnection.Close()
        ' An id of zero or less skips both lookups and the default, so it returns an empty string
        ' even for a salutation.
        LesenAnsprechPerson = strEmail

    End Function
    ''' <summary>
    ''' Maps a customer search key to the key of its invoice sub-address within the current company.
    ''' When no such sub-address exists, or its key is NULL, the given key is returned unchanged.
    ''' For example, "K1" with an invoice sub-address "K1-RE" gives "K1-RE", and without one it
    ''' gives "K1".
    ''' </summary>
    Public Function RechnungsAdresseLesen(ByVal strSuchschluessel As String) As String
        RechnungsAdresseLesen = ""

        Dim strAdresse As String = ""
        Dim strSelect As String

        ' Übergabe: Suchschluessel
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Try
            Dim mySQLCmd As New SqlCommand
            mySqlConnection.ConnectionString = myConnectionString

            ' The connection is opened inside Try, so a SqlException from opening it is caught and
            ' reported like a query error.
            mySqlConnection.Open()
            ' check ob Adresse als Rechnungsadresse hinterlegt ist
            strSelect = "Select mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode from mAdressen inner Join mAdressenUnterAdressen on mAdressen.AdressenId = mAdressenUnterAdressen.UnterId where mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel " _
                        & " and mAdressen.FirmaId = @FirmaId ) and (mAdressenUnterAdressen.UnterAdressenCode = 'R' or mAdressenUnterAdressen.UnterAdressenCode = 'Rechnungsadresse')"

            With mySQLCmd
                .Connection = mySqlConnection
                .CommandText = strSelect
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchschluessel
            End With

            Dim objQuery As SqlDataReader

            objQuery = mySQLCmd.ExecuteReader()
            ' Without an ORDER BY the rows come in server order, and the last one read decides
            ' when several invoice sub-addresses exist.
            If objQuery.HasRows Then
                While objQuery.Read
                    If objQuery.IsDBNull(0) Then
                        strAdresse = ""
                    Else
                        strAdresse = objQuery.GetString(0)
                    End If
                End While
            End If
            mySQLCmd.Dispose()
            objQuery.Close()

            mySqlConnection.Close()

        Catch ex As SqlException
            MsgBox(ex.Message)
        Finally
            ' The connection is closed here as well as inside Try, so it is also closed after a
            ' caught error. A second Close on a closed SqlConnection is allowed.
            mySqlConnection.Close()
        End Try
        ' Falling back to the input means callers get the customer's own key when no invoice
        ' address is on file, or after a database error.
        If strAdresse Is "" Then
            RechnungsAdresseLesen = strSuchschluessel
        Else
            RechnungsAdresseLesen = strAdresse
        End If

    End Function
    ''' <summary>
    ''' Finds the AdressenId to invoice for a project and returns it as a string. It goes from
    ''' project id to project code, from code to the customer's search key, and then prefers the
    ''' customer's invoice sub-address, falling back to the customer's own address. The result is
    ''' "0" when neither is found.
    ''' </summary>
    Public Function RechnungsAdressenIdProjektLesen(intProjekteId As Integer) As String
        Dim strSelect, strProjAdr As String
        Dim intAdrId As Integer = 0
        ' Both lookups run on their own connections before this one is opened. An unknown project
        ' gives an empty key here, which then finds no rows below.
        strProjAdr = AdresseZuProjektLesen(ProjekteCodeLesenVonId(intProjekteId))
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Try
            Dim mySQLCmd As New SqlCommand
            mySqlConnection.ConnectionString = myConnectionString

            mySqlConnection.Open()

            'Check ob Adresse als Rechnungsadresse hinterlegt ist

            strSelect = "Select mAdressen.AdressenId, mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode from mAdressen inner Join mAdressenUnterAdressen on mAdressen.AdressenId = mAdressenUnterAdressen.UnterId where mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel " _
                    & " and mAdressen.FirmaId = @FirmaId ) and (mAdressenUnterAdressen.UnterAdressenCode = 'R' or mAdressenUnterAdressen.UnterAdressenCode = 'Rechnungsadresse')"

            With mySQLCmd
                .Connection = mySqlConnection
                .CommandText = strSelect
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' The subquery resolves the key within the current company, and the outer query
                ' returns the AdressenId of the linked sub-addresses coded 'R' or
                ' 'Rechnungsadresse'. The last row read wins.
                .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strProjAdr
            End With

            Dim objQuery As SqlDataReader
            objQuery = mySQLCmd.ExecuteReader()
            If objQuery.HasRows Then
                While objQuery.Read
                    If Not objQuery.IsDBNull(0) Then
                        intAdrId = CInt(objQuery.GetValue(0))
                    End If
                End While
            End If
            mySQLCmd.Dispose()
            objQuery.Close()

            ' Zero means no invoice sub-address was found, or its id was NULL.
            If intAdrId = 0 Then
                ' The fallback matches the key without a FirmaId condition. It uses
                ' @Suchschluessel2 because the reused command still holds @Suchschluessel.
                strSelect = "Select AdressenId from mAdressen " _
                      & " Where Suchschluessel = @Suchschluessel2 "

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strSelect
                    .Parameters.Add("@Suchschluessel2", SqlDbType.VarChar, 50, "Suchschluessel").Value = strProjAdr
                End With
                objQuery = mySQLCmd.ExecuteReader()
                If objQuery.HasRows Then
                    While objQuery.Read
                        If Not objQuery.IsDBNull(0) Then
                            intAdrId = CInt(objQuery.GetValue(0))
                        End If
                    End While
                End If
                mySQLCmd.Dispose()
                objQuery.Close()
            End If

            mySqlConnection.Close()

        Catch ex As SqlException
            MsgBox(ex.Message)
        Finally
            mySqlConnection.Close()
        End Try
        ' The integer id is returned as text, for example 0 becomes "0".
        Return CStr(intAdrId)

    End Function
    ''' <summary>
    ''' Returns the ProjekteId of the current company's project whose code, or whose project number
    ''' when bolCodeProNummer is set, equals strCode. A blank strCode returns the id of the first
    ''' project the server delivers for the company. The result is 0 when nothing matches or a
    ''' database error occurs.
    ''' </summary>
    Public Function ProjekteIdLesen(ByVal strCode As String, Optional ByVal bolCodeProNummer As Boolean = False) As Integer

        ProjekteIdLesen = 0
        Dim strAdrSQL As String
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim mySQLCmd As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            Dim objQuery As SqlDataReader
            If strCode.Trim.Length > 0 Then
                strAdrSQL = "SELECT ProjekteId from mProjekte where FirmaId = @FirmaId "
                ' The same @Code parameter name is used for both columns. Only the column in the
                ' WHERE clause and the declared size, 14 for ProjekteNummer and 50 for
                ' ProjekteCode, differ.
                If bolCodeProNummer Then
                    strAdrSQL = strAdrSQL & " AND ProjekteNummer = @Code "
                Else
                    strAdrSQL = strAdrSQL & " AND ProjekteCode = @Code "
                End If

                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    If bolCodeProNummer Then
                        .Parameters.Add("@Code", SqlDbType.VarChar, 14, "ProjekteNummer").Value = strCode
                    Else
                        .Parameters.Add("@Code", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode
                    End If
                End With
                ' cmd.ExecuteReader liefert ein DataReader-Object zurück
                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese Durchlaufen werden 
                While objQuery.Read
                    ' GetInt32 expects a non-NULL integer column. With several matching projects
                    ' the last one read wins.
                    ProjekteIdLesen = objQuery.GetInt32(0)
                End While
            Else
                ' With no code, the query takes any project of the company. It has no ORDER BY, so
                ' which project comes first is up to the server.
                strAdrSQL = "SELECT ProjekteId from mProjekte where FirmaId = @FirmaId "
                With mySQLCmd
                    .Connection = mySqlConnection
                    .CommandText = strAdrSQL
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                End With
                objQuery = mySQLCmd.ExecuteReader()

                ' Solange es Datensätze gibt, können diese durchlaufen werden 
                While objQuery.Read
                    ' Exit While keeps the first row instead of the last one, unlike the code
                    ' branch above.
                    ProjekteIdLesen = objQuery.GetInt32(0)
                    Exit While
                End While
            End If
            objQuery.Close()

        Catch ex As SqlException
            MsgBox(ex.Message)
        Catch ex As DataException
            MsgBox(ex.Message)
        End Try

        ' The result has already been assigned to the function name, so the function ends without
        ' a Return statement.
        mySQLCmd.Dispose()

        mySqlConnection.Close()

    End Function

End Module
