' Helpers for forms that work with employees, departments, users, target times and status rights:
' three string scrubbers plus lookups that turn a name or code into a database ID or back, and a
' check of the licensed staff count. Each lookup builds its own SqlConnection from the shared
' myConnectionString, limits most queries to the current company through the global gFirma, keeps
' the value of the last row read, and shows any SqlException in a message box before returning its
' default. The licence check calls AnzMitarbeiterLesen, which in turn calls
' SollZeitAktiveMitarbeiterAnstellungLesen once for each active employee; FunkStatus first
' resolves the status name through StatusIdLesen.
Imports System.Data.SqlClient
Imports combit.ListLabel31
Imports combit.ListLabel31.ListLabel


Public Module ModuleTools

    ''' <summary>
    ''' Replaces the current culture's digit-group separator with a space and leaves all other
    ''' characters as they are; with en-US settings "1,234.50" becomes "1 234.50".
    ''' </summary>
    Public Function FncText(ByVal strVal As String) As String
        Dim objNumInfo As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
        Dim strDec As Char = CType(objNumInfo.NumberDecimalSeparator, Char)
        ' CType from String to Char keeps only the first character, so only that single character
        ' is searched for and replaced.
        Dim strT As Char = CType(objNumInfo.NumberGroupSeparator, Char)

        ' Input that is empty or only whitespace returns "" rather than the original blanks;
        ' Nothing throws at Trim before any check.
        If strVal.Trim.Length > 0 Then
            strVal = Replace(strVal, CStr(strT), " ")
            Return strVal
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Makes text usable where quotes and path or separator characters would cause trouble: an
    ''' apostrophe becomes a space and / \ * : &lt; &gt; ; each become a hyphen, so "O'Neil/3:4"
    ''' turns into "O Neil-3-4". Blank input returns "".
    ''' </summary>
    Public Function FncText2(ByVal strVal As String) As String
        If strVal.Trim.Length > 0 Then
            strVal = Replace(strVal, "'", " ")
            strVal = Replace(strVal, "/", "-")
            strVal = Replace(strVal, "\", "-")
            strVal = Replace(strVal, "*", "-")
            strVal = Replace(strVal, ":", "-")
            strVal = Replace(strVal, "<", "-")
            strVal = Replace(strVal, ">", "-")
            strVal = Replace(strVal, ";", "-")
            Return strVal

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Removes apostrophes, angle brackets and equals signs outright instead of replacing them, so
    ''' "a&lt;=b'" becomes "ab"; the string can therefore get shorter. Blank input returns "".
    ''' </summary>
    Public Function FncText3(ByVal strVal As String) As String
        If strVal.Trim.Length > 0 Then
            strVal = Replace(strVal, "'", "")
            strVal = Replace(strVal, "<", "")
            strVal = Replace(strVal, ">", "")
            strVal = Replace(strVal, "=", "")

            Return strVal

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Looks up a department's ID by its exact name within the current company; returns 0 for an
    ''' empty name or when no row matches.
    ''' </summary>
    Public Function AbteilungIdLesen(ByVal strAbteilung As String) As Integer
        Dim intAbteilungID As Integer = 0
        If strAbteilung.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT AbteilungId from mAbteilung where FirmaId = @FirmaId "
            strSql = strSql & " AND AbteilungName = @AbteilungName "
            myConnection.ConnectionString = myConnectionString
            ' Open sits before the Try, so a failure to connect reaches the caller rather than the
            ' message box below.
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' The parameter is declared with size 14, so a longer name is cut to 14 characters
                ' when sent and is compared in that shortened form.
                myCommand.Parameters.Add("@AbteilungName", SqlDbType.VarChar, 14, "AbteilungName").Value = strAbteilung
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                ' If several rows share the name, each Read overwrites the result, so the ID from
                ' the last row returned wins.
                While reader.Read()
                    intAbteilungID = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                ' The error is only shown; execution continues to the cleanup and the function
                ' returns whatever value it held, usually 0.
                MsgBox(e.Message)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intAbteilungID
    End Function

    ''' <summary>
    ''' Reverse of AbteilungIdLesen: returns the department name for an ID within the current
    ''' company, or "" for an ID of zero or less, a missing row or a NULL name.
    ''' </summary>
    Public Function AbteilungLesen(ByVal intAbteilungId As Integer) As String
        Dim strAbteilung As String = ""
        If intAbteilungId > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
            strSql = strSql & " AND AbteilungId = @AbteilungId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(0) Then
                        strAbteilung = CStr(reader.GetString(0))
                    End If
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return strAbteilung
    End Function

    ''' <summary>
    ''' Finds an employee's department ID by joining the employee row to the department table;
    ''' because of the inner join, an employee whose AbteilungId has no matching department row
    ''' yields 0, as do an ID of zero or less and an unknown employee.
    ''' </summary>
    Public Function AbteilungIdLesenMitarbeiter(ByVal intUser As Integer) As Integer
        Dim intAbteilungID As Integer = 0
        If intUser > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT mAbteilung.AbteilungId from mMitarbeiter inner Join mAbteilung on mMitarbeiter.AbteilungId=mAbteilung.AbteilungId where mMitarbeiter.FirmaId = @FirmaId "
            strSql = strSql & " AND mMitarbeiter.MitarbeiterId = @MitarbeiterId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()


            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intUser
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    intAbteilungID = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intAbteilungID
    End Function

    ''' <summary>
    ''' Resolves a target-time code (up to 6 characters) to its ID for the current company. Unlike
    ''' the other ID lookups it starts at -1, so an empty code or a code with no row returns -1.
    ''' </summary>
    Function SollZeitIdLesen(ByVal strSollZeit As String) As Integer

        Dim intSollZeitId As Integer = -1
        If strSollZeit.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT SollZeitId from mSollZeit where FirmaId = @FirmaId "
            strSql = strSql & " AND SollZeitCode = @SollZeitCode "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()


            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@SollZeitCode", SqlDbType.VarChar, 6, "SollZeitCode").Value = strSollZeit
                Dim reader As SqlDataReader = myCommand.ExecuteReader()

                While reader.Read()
                    intSollZeitId = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try

            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intSollZeitId
    End Function

    ''' <summary>
    ''' Returns the employment percentage (Anstellung) stored for an active employee, selected by
    ''' initials (Kurzzeichen), in a given fiscal year. It defaults to 100, so a missing row or NULL
    ''' percentage counts as a full position: a row with 80 returns 80, no row returns 100.
    ''' </summary>
    Public Function SollZeitAktiveMitarbeiterAnstellungLesen(ByVal strKurzz As String, ByVal strGJahr As String) As Double
        Dim dblAnst As Double = 100

        ' VB's And evaluates both sides, so both strings are trimmed even when the first is blank.
        If strKurzz.Trim.Length > 0 And strGJahr.Trim.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT mMitarbeiter.MitarbeiterId, mMitarbeiter.Status, mMitarbeiterSollIst.Anstellung, mMitarbeiterSollIst.GJahr, mMitarbeiter.Kurzzeichen "
            strSql = strSql & "From mMitarbeiter left join mMitarbeiterSollIst on mMitarbeiter.MitarbeiterId = mMitarbeiterSollIst.MitarbeiterId "
            strSql = strSql & " where mMitarbeiter.FirmaId = @FirmaId "
            ' Status is compared with the text '0'; placing the GJahr condition in the WHERE
            ' clause drops employees who have no SollIst row for that year, so for them the
            ' default of 100 is kept.
            strSql = strSql & " AND mMitarbeiter.Status = '0' and mMitarbeiter.Kurzzeichen = @Kurzzeichen and mMitarbeiterSollIst.GJahr= @GJahr "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                myCommand.Parameters.Add("@GJahr", SqlDbType.VarChar, 10, "GJahr").Value = strGJahr
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()

                    ' Only NULL is skipped here; GetValue plus CDbl accepts any numeric column
                    ' type, and the last matching row's value is returned.
                    If Not reader.IsDBNull(2) Then
                        dblAnst = CDbl(reader.GetValue(2))
                    End If
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return dblAnst
    End Function

    ''' <summary>
    ''' Maps a user name to its BenutzerId within the current company; returns 0 for an empty name
    ''' or no match, with the last matching row winning.
    ''' </summary>
    Public Function BenutzerIdLesen(ByVal strBenutzer As String) As Integer
        Dim intBenutzerId As Integer = 0
        If strBenutzer.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT BenutzerId from mBenutzer where FirmaId = @FirmaId "
            strSql = strSql & " AND BenutzerName = @BenutzerName "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzer
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    intBenutzerId = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                ' The message uses the Critical style here, unlike most lookups in this module.
                MsgBox(e.Message, MsgBoxStyle.Critical)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intBenutzerId
    End Function

    ''' <summary>
    ''' Returns the user name linked to an employee ID in the current company. A NULL name gives
    ''' "Benutzername leer", no linked user or an ID of zero or less gives "", and a StatusFlag of 1
    ''' on the last row read replaces whatever name was found with "Admin".
    ''' </summary>
    Public Function LesenBenutzerMitarbeiter(ByVal intMitarbeiter As Integer) As String
        Dim strBenutzer As String = ""
        Dim strSql As String
        Dim intAdmin As Integer = 0

        If intMitarbeiter > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            strSql = "SELECT BenutzerName, StatusFlag from mBenutzer where FirmaId = @FirmaId "
            strSql = strSql & " AND MitarbeiterId = @MitarbeiterId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiter


                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                ' HasRows only guards the loop; with no rows both strBenutzer and intAdmin keep
                ' their defaults.
                If reader.HasRows Then
                    While reader.Read()
                        If reader.IsDBNull(0) Then
                            strBenutzer = "Benutzername leer"
                        Else
                            strBenutzer = CStr(reader.GetString(0))
                        End If

                        If reader.IsDBNull(1) Then
                            intAdmin = 0
                        Else
                            ' GetInt32 expects StatusFlag to be an integer column; any other
                            ' stored type raises InvalidCastException, which the SqlException
                            ' handler does not catch.
                            intAdmin = CInt(reader.GetInt32(1))
                        End If
                    End While
                End If

                reader.Close()
            Catch e As SqlException
                MsgBox(e.Message, MsgBoxStyle.Critical)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        ' Runs after the connection is closed and also covers the case where the name was NULL, so
        ' an admin user always shows as "Admin".
        If intAdmin = 1 Then
            strBenutzer = "Admin"
        End If

        Return strBenutzer
    End Function

    ''' <summary>
    ''' Resolves employee initials (Kurzzeichen, up to 6 characters) to the MitarbeiterId in the
    ''' current company, whatever the employee's status; returns 0 for empty input or no match.
    ''' </summary>
    Public Function MitarbeiterIdLesen(ByVal strKurzz As String) As Integer
        Dim intMitarbeiterId As Integer = 0
        If strKurzz.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT MitarbeiterId from mMitarbeiter where FirmaId = @FirmaId "
            strSql = strSql & " AND Kurzzeichen = @Kurzzeichen "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    intMitarbeiterId = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intMitarbeiterId
    End Function

    ''' <summary>
    ''' Returns the initials for an employee ID in the current company, or "" for an ID of zero or
    ''' less, no row or a NULL value.
    ''' </summary>
    Public Function MitarbeiterLesen(ByVal intMitarbeiterId As Integer) As String
        Dim strKurzz As String = ""
        Dim strSql As String

        If intMitarbeiterId > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            strSql = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
            strSql = strSql & " AND MitarbeiterId = @MitarbeiterId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(0) Then
                        strKurzz = reader.GetString(0)
                    End If
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myConnection.Close()
            myCommand.Dispose()
        End If

        Return strKurzz
    End Function

    ''' <summary>
    ''' Reads rate number intAnsatzNr for the employee with the given initials, returning 0 for
    ''' blank initials, no matching row or NULL.
    ''' </summary>
    Public Function AnsatzMitLesen(ByVal strKurzz As String, ByVal intAnsatzNr As Integer) As Double
        Dim strSql As String
        Dim dblAnsatz As Double = 0

        If strKurzz.Trim.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            ' This query filters only on Kurzzeichen and AnsatzNr and has no FirmaId condition, so
            ' rows of every company with those initials are read and the last one returned wins.
            strSql = "SELECT Ansatz from mMitarbeiterAnsaetze inner Join mMitarbeiter on mMitarbeiter.MitarbeiterId = mMitarbeiterAnsaetze.MitarbeiterId "
            strSql = strSql & " Where mMitarbeiter.Kurzzeichen = @Kurzzeichen and mMitarbeiterAnsaetze.AnsatzNr = @AnsatzNr "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                myCommand.Parameters.Add("@AnsatzNr", SqlDbType.Int, 4, "AnsatzNr").Value = intAnsatzNr


                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(0) Then
                        dblAnsatz = CDbl(reader.GetValue(0))
                    End If
                End While

                reader.Close()
            Catch e As SqlException
                MsgBox(e.Message)
            End Try
            myConnection.Close()
            myCommand.Dispose()
        End If

        Return dblAnsatz
    End Function

    ''' <summary>
    ''' Compares the licensed number of employees in gAnzMit against the summed employment
    ''' percentages of active staff and shows a message before returning False when the limit blocks
    ''' the action. bolNeu marks the creation of a new employee.
    ''' </summary>
    Public Function AnzMitarbeiterUeberpruefen(ByVal bolNeu As Boolean) As Boolean
        Dim dblAnzMit As Double

        ' Element 1 of the array from AnzMitarbeiterLesen is the percentage sum; element 0, the
        ' plain head count, is not used here.
        dblAnzMit = CType(AnzMitarbeiterLesen(), Double())(1)
        ' Each licensed employee counts as 100 percent: with gAnzMit = 5 the limit is 500, and a
        ' current sum of 500 already blocks adding a new employee.
        If dblAnzMit >= (gAnzMit * 100) And bolNeu = True Then
            MsgBox("Anzahl Mitarbeiter für Ihre Lizenz erreicht! " & vbCr & "Es können keine weiteren Mitarbeiter erfasst werden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
            Return False
        ElseIf dblAnzMit > (gAnzMit * 100) And Month(Date.Today) > 1 Then
            MsgBox("Anzahl Mitarbeiter für Ihre Lizenz überschritten! ", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
            Return False

        End If
        Return True
    End Function

    ''' <summary>
    ''' Counts active employees (Status '0') of the current company and sums their employment
    ''' percentages for the current calendar year, returning a two-element Double array: index 0 is
    ''' the count, index 1 the sum.
    ''' </summary>
    Public Function AnzMitarbeiterLesen() As Array
        ' Double(1) declares upper bound 1, giving exactly two elements, both 0 until filled after
        ' the loop.
        Dim AnzMitarbeiter As Double() = New Double(1) {}
        Dim intAnzMitarbeiter As Integer = 0
        Dim dblAnzSollIst As Double = 0

        Dim strKurzz As String
        Dim strSql As String
        strSql = "SELECT mMitarbeiter.Kurzzeichen  " & _
        "FROM mMitarbeiter " & _
        "where mMitarbeiter.FirmaId = @FirmaId AND mMitarbeiter.Status = '0' "

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSql
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim reader As SqlDataReader = myCommand.ExecuteReader()

            While reader.Read()
                If reader.IsDBNull(0) Then
                    strKurzz = ""
                Else
                    ' Initials are trimmed and upper-cased before the ADMIN test and before being
                    ' passed on, so "admin " is also excluded.
                    strKurzz = CStr(reader.GetString(0).ToUpper.Trim)
                End If
                ' A NULL Kurzzeichen becomes "" and is still counted;
                ' SollZeitAktiveMitarbeiterAnstellungLesen then returns its default of 100 for
                ' blank initials, so such a row adds 100 to the sum.
                If strKurzz.ToUpper <> "ADMIN" Then
                    intAnzMitarbeiter += 1
                End If
                If strKurzz.ToUpper <> "ADMIN" Then
                    ' Each call opens its own second connection while this reader stays open on
                    ' the first one. The year goes in as text: with active rows ADMIN, AB at 80
                    ' and CD without a row for this year, the result is count 2 and sum 180.
                    dblAnzSollIst += CDbl(SollZeitAktiveMitarbeiterAnstellungLesen(strKurzz, CStr(Year(DateTime.Today))))
                End If
            End While
            reader.Close()

        Catch e As SqlException
            MsgBox("Fehler beim Lesen der Mitarbeiter: " & e.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
        End Try
        myCommand.Dispose()
        myConnection.Close()

        ' These assignments run even after a caught SqlException, so a failed read returns the
        ' partial counts gathered up to that point.
        AnzMitarbeiter(0) = intAnzMitarbeiter
        AnzMitarbeiter(1) = dblAnzSollIst

        Return AnzMitarbeiter
    End Function

    ''' <summary>
    ''' Maps a status name (up to 6 characters) to its StatusId; the status table is queried without
    ''' a FirmaId condition. Empty input or no match returns 0.
    ''' </summary>
    Public Function StatusIdLesen(ByVal strStatus As String) As Integer
        Dim intStatusId As Integer = 0
        If strStatus.Length > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT StatusId from mStatus"
            strSql = strSql & " WHERE StatusName = @StatusName "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@StatusName", SqlDbType.VarChar, 6, "StatusName").Value = strStatus
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    intStatusId = CInt(reader.GetInt32(0))
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try

            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return intStatusId
    End Function

    ''' <summary>
    ''' Returns the name for a StatusId, or "" when the ID is zero or less or no row matches.
    ''' </summary>
    Public Function StatusNameLesen(ByVal intStatusId As Integer) As String
        Dim strStatus As String = ""
        If intStatusId > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim strSql As String
            strSql = "SELECT StatusId,StatusName from mStatus"
            strSql = strSql & " WHERE StatusId = @StatusId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = intStatusId
                Dim reader As SqlDataReader = myCommand.ExecuteReader()
                While reader.Read()
                    ' The query selects StatusId first, so the name is read from column index 1; a
                    ' NULL name would make GetString throw an exception the handler does not
                    ' catch.
                    strStatus = CStr(reader.GetString(1))
                End While
                reader.Close()

            Catch e As SqlException
                MsgBox(e.Message)
            End Try

            myCommand.Dispose()
            myCommand = Nothing
            myConnection.Close()
            myConnection = Nothing
        End If

        Return strStatus
    End Function


    ''' <summary>
    ''' Decides whether a status is granted a menu function: the status name is turned into an ID,
    ''' then the flag for that status and menu is read in the current company from the table chosen
    ''' by strArt. Only a flag of 1 returns True; no row, a NULL flag or any other value returns
    ''' False.
    ''' </summary>
    Public Function FunkStatus(ByVal strStatus As String, ByVal intMenuId As Integer, ByVal strArt As String) As Boolean

        Dim strSql As String

        Dim intStatusFlag As Short = 0
        ' An unknown status name gives ID 0, which is still sent as a parameter; normally no row
        ' matches it, so the result is False.
        Dim intStatusId As Integer = StatusIdLesen(strStatus)

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand


        ' "jur" and "nat" each pick their own table; every other value, including "", falls back
        ' to mStatusFunktion2. The comparison is case-sensitive, so "JUR" also uses the fallback.
        If strArt = "jur" Then
            strSql = "SELECT StatusId,MenuId,StatusFlag from mStatusFunktionTaxJ Where FirmaId = @FirmaId "
            strSql = strSql & " AND StatusId = @StatusId  AND MenuId = @MenuId "
        ElseIf strArt = "nat" Then
            strSql = "SELECT StatusId,MenuId,StatusFlag from mStatusFunktionTaxN Where FirmaId = @FirmaId "
            strSql = strSql & " AND StatusId = @StatusId AND MenuId = @MenuId "
        Else
            strSql = "SELECT StatusId,MenuId,StatusFlag from mStatusFunktion2 Where FirmaId = @FirmaId "
            strSql = strSql & " AND StatusId = @StatusId AND MenuId = @MenuId "
        End If
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSql
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = intStatusId
            myCommand.Parameters.Add("@MenuId", SqlDbType.Int, 4, "MenuId").Value = intMenuId
            Dim reader As SqlDataReader = myCommand.ExecuteReader()
            While reader.Read()
                If reader.IsDBNull(2) Then
                    intStatusFlag = 0
                Else
                    ' StatusFlag is read as text and converted with CShort, so "1" grants access;
                    ' text that is not numeric raises InvalidCastException, which is not caught
                    ' here.
                    intStatusFlag = CShort(reader.GetString(2))
                End If

            End While

            reader.Close()
        Catch e As SqlException
            MsgBox(e.Message)
        End Try

        myCommand.Dispose()
        myCommand = Nothing
        myConnection.Close()
        myConnection = Nothing

        ' The flag from the last row read decides the result.
        If intStatusFlag = 1 Then
            Return True
        Else
            Return False
        End If

    End Function


End Module
