' Lookup helpers for the service, VAT and currency master tables, plus a menu permission check for
' the current status. Every function that queries opens its own SqlConnection from
' myConnectionString, runs one parameterized SELECT, reads the rows into a local default, then
' disposes the command and closes the connection. LesenLetzterLstCode works only on a DataSet it
' is given. Most queries are filtered by the global gFirma, and the permission check uses gStatus
' and gStatusName, so these globals must be set before any call. On a SqlException the message is
' shown in a box and the function returns whatever it had read so far, usually its default.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Text
Imports System.Data

Imports combit.ListLabel31
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.SIEMI2023.Common.ModuleVariablen


Partial Public Module ModuleTools

    ''' <summary>
    ''' Decides whether the current status may use the menu named strMenu. Admin statuses pass
    ''' without a query. For any other status, the rows of mStatusFunktion2 joined to mMenu2 for
    ''' gStatus are scanned, and the first row whose MenuName equals strMenu decides the answer. A
    ''' menu with no row for this status is not allowed.
    ''' </summary>
    Public Function FunkMenuFrei(ByVal strMenu As String) As Boolean
        FunkMenuFrei = False
        Dim blFrei As Boolean = False

        ' Compared upper-cased, so admin, Admin and ADMIN all match, and SADMIN is handled the
        ' same way.
        If gStatusName.ToUpper = "ADMIN" Or _
            gStatusName.ToUpper = "SADMIN" Then
            FunkMenuFrei = True
            Exit Function
        End If

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        Dim sqlSelect As String = "SELECT mStatusFunktion2.MenuId, " & _
                "mMenu2.MenuName, mStatusFunktion2.StatusFlag " & _
                "FROM mStatusFunktion2 " & _
                "INNER JOIN mMenu2 ON " & _
                "mStatusFunktion2.MenuId = mMenu2.MenuId " & _
                " WHERE(mStatusFunktion2.StatusId = @StatusId )"


        sqlConnection1.ConnectionString = myConnectionString
        ' Open runs outside the Try, so a connection failure propagates to the caller instead of
        ' reaching the message box. Every function below except WaehrungIdLesen follows this
        ' pattern.
        sqlConnection1.Open()

        Try
            cmd.Connection = sqlConnection1
            cmd.CommandText = sqlSelect

            cmd.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = gStatus

            Dim reader1 As SqlDataReader
            reader1 = cmd.ExecuteReader()

            ' And does not short-circuit in VB, so Read is evaluated on every pass. The loop ends
            ' when the rows run out, when blFrei turns True, or through Exit Do.
            Do While reader1.Read And Not blFrei
                ' Rows with a null MenuName are skipped.
                If Not reader1.IsDBNull(1) Then
                    If reader1.GetString(1) = strMenu Then
                        ' The flag is read as text and compared numerically with 1. Any other flag
                        ' on the matching menu ends the scan with False, so a later row for the
                        ' same menu cannot grant access.
                        If reader1.GetString(2) = 1 Then
                            blFrei = True
                        Else
                            Exit Do
                        End If
                    End If
                End If
            Loop

            reader1.Close()

        Catch sqlex As SqlException
            ' After a SQL error the method falls through and returns whatever blFrei held,
            ' normally False.
            MsgBox(sqlex.Message)
        End Try

        cmd.Dispose()
        sqlConnection1.Close()
        FunkMenuFrei = blFrei
    End Function

    ''' <summary>
    ''' Maps a service code to its LeistungenId within the current company. Codes of zero or below
    ''' return 0 without touching the database. No matching row also yields 0, and if several rows
    ''' match, the loop leaves the id of the last one read.
    ''' </summary>
    Public Function LeistungenIdLesen(ByVal intLeistungenCode As Integer) As Integer
        LeistungenIdLesen = 0
        Dim intId As Integer = 0
        If intLeistungenCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenId from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLeistungenCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    intId = reader1.GetInt32(0)
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try
            cmd.Dispose()
            sqlConnection1.Close()
        End If
        LeistungenIdLesen = intId
    End Function

    ''' <summary>
    ''' Reverse of LeistungenIdLesen: maps a LeistungenId of the current company to its code. It
    ''' follows the same rules: a non-positive id gives 0 with no query, no match gives 0, and with
    ''' several matches the last row wins.
    ''' </summary>
    Public Function LeistungenCodeLesen(ByVal intLeistungenId As Integer) As Integer
        LeistungenCodeLesen = 0
        Dim intCode As Integer = 0
        If intLeistungenId > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenCode from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenId = @LeistungenId "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    intCode = reader1.GetInt32(0)
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try
            sqlConnection1.Close()
            cmd.Dispose()
        End If
        LeistungenCodeLesen = intCode
    End Function

    ''' <summary>
    ''' Checks whether a service exists. It searches by the numeric code at the start of
    ''' strLeistungenCode or, when that field is blank, by an exact match on the trimmed
    ''' description. The initial True is replaced by blOK at the end, so the result is True only
    ''' when a row with a non-null LeistungenId is found.
    ''' </summary>
    Public Function LeistungenCodeOK(ByVal strLeistungenCode As String, ByVal strLeistungenBez As String) As Boolean
        LeistungenCodeOK = True
        Dim sLstSuch As String
        Dim intResult As Integer
        Dim bez As String

        Dim blOK As Boolean = False
        If strLeistungenCode.Trim.Trim.Length > 0 Then
            ' Only the first six characters are tested. For "123456 - Wartung" the prefix "123456"
            ' is numeric and becomes 123456. For "12 - Abc" the prefix "12 - A" is not numeric, so
            ' the code becomes 0, no query runs and the result is False.
            If IsNumeric(Left(strLeistungenCode, 6)) Then
                intResult = Left(strLeistungenCode, 6)
            Else
                intResult = 0
            End If
            ' A non-blank code field rules out the description search, even when its code part
            ' could not be parsed.
            bez = ""
        Else
            intResult = 0
            bez = strLeistungenBez.Trim
        End If

        ' A parsed code of 0, as from "000000", counts as no code. With the description empty too,
        ' the connection is never opened.
        If intResult > 0 Or bez.Length > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            If intResult > 0 Then
                sLstSuch = "SELECT LeistungenId from mLeistungen where FirmaId = @FirmaId "
                sLstSuch += " AND LeistungenCode = @LeistungenCode "
            Else
                sLstSuch = "SELECT LeistungenId from mLeistungen where FirmaId = @FirmaId "
                sLstSuch += " AND Bezeichnung = @Bezeichnung " 'Kein LIKE - exakte Bez 
            End If

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sLstSuch
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If intResult > 0 Then
                    cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intResult
                Else
                    cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = bez
                End If

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                ' Any returned row with a non-null id sets blOK; the number of matches does not
                ' matter.
                Do While reader1.Read
                    If Not reader1.IsDBNull(0) Then
                        blOK = True
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try

            sqlConnection1.Close()
        End If
        LeistungenCodeOK = blOK
    End Function

    ''' <summary>
    ''' Looks up a service by exact description and returns it as "code - description", so code 123
    ''' with description Wartung gives "123 - Wartung". A blank argument returns "" without a query,
    ''' and so does a description that matches no row. The blank check uses the trimmed text, but
    ''' the untrimmed strBez is sent as the parameter.
    ''' </summary>
    Public Function LeistungenCodeBezLesen(ByVal strBez As String) As String
        LeistungenCodeBezLesen = ""
        Dim strCodeBez As String = ""

        If strBez.Trim.Length > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND Bezeichnung = @Bezeichnung "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = strBez

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    ' A null code is shown as six zeros, while a real code is printed without
                    ' padding, so 42 becomes "42 - ". Because strCodeBez is reassigned with =,
                    ' only the last matching row survives. A six-digit code in this format is what
                    ' LeistungenCodeOK parses back from the first six characters.
                    If reader1.IsDBNull(0) Then
                        strCodeBez = "000000 - "
                    Else
                        strCodeBez = reader1.GetInt32(0) & " - "
                    End If

                    If Not reader1.IsDBNull(1) Then
                        strCodeBez += reader1.GetString(1)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try

            cmd.Dispose()
            sqlConnection1.Close()
        End If

        LeistungenCodeBezLesen = strCodeBez
    End Function

    ''' <summary>
    ''' Returns the description of a service code in the current company. It gives "" for codes of
    ''' zero or below, for no match, or for a null description. Only the Bezeichnung column is used,
    ''' although the code is selected too.
    ''' </summary>
    Public Function LeistungenBezLesen(ByVal intCode As Integer) As String
        LeistungenBezLesen = ""
        Dim strCodeBez As String = ""

        If intCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect

                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(1) Then
                        ' Appended with +=, so if several rows match, their descriptions are
                        ' joined without a separator.
                        strCodeBez += reader1.GetString(1)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try

            cmd.Dispose()
            sqlConnection1.Close()
        End If

        LeistungenBezLesen = strCodeBez
    End Function

    ''' <summary>
    ''' Returns the Faktor of a service code. Non-positive codes, no match and a null Faktor all
    ''' give 0.0, and among several matches the last non-null value wins.
    ''' </summary>
    Public Function LeistungenFaktorLesen(ByVal intLeistungenCode As Integer) As Double
        LeistungenFaktorLesen = 0.0
        Dim dblFaktor As Double = 0.0
        If intLeistungenCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenId,Faktor from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLeistungenCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(1) Then
                        ' GetDouble performs no conversion, so the Faktor column must arrive as a
                        ' SQL float.
                        dblFaktor = reader1.GetDouble(1)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try

            cmd.Dispose()
            sqlConnection1.Close()
        End If
        LeistungenFaktorLesen = dblFaktor
    End Function

    ''' <summary>
    ''' Returns the VonDatumSatz2 value stored for the VAT code intSatz. When no row or only null
    ''' values are found, it falls back to the fixed date assigned first. Unlike most lookups here,
    ''' the query is not filtered by company, so with several rows for the code the last non-null
    ''' one read wins.
    ''' </summary>
    Public Function LesenDatumSatz2(ByVal intSatz As Integer) As Date
        LesenDatumSatz2 = CDate("01.01.2018")
        Dim sqlLesenMWST As String

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        sqlLesenMWST = "SELECT VonDatumSatz2 from dMWST where MWSTCode = @MWSTCode "

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try
            cmd.Connection = sqlConnection1
            cmd.CommandText = sqlLesenMWST
            cmd.Parameters.Add("@MWSTCode", SqlDbType.Int, 4, "MWSTCode").Value = intSatz

            Dim reader1 As SqlDataReader
            reader1 = cmd.ExecuteReader()

            Do While reader1.Read
                If Not reader1.IsDBNull(0) Then
                    LesenDatumSatz2 = reader1.GetDateTime(0)
                End If

            Loop

            reader1.Close()
        Catch sqlex As SqlException
            ' After a SQL error the fallback date, or a date already read, is returned.
            MsgBox(sqlex.Message)
        End Try

        cmd.Dispose()
        sqlConnection1.Close()

    End Function

    ''' <summary>
    ''' Returns the MWSTId linked to a service code in the current company. It gives 0 for
    ''' non-positive codes, no match or a null MWSTId. The id is read from column 1 because
    ''' LeistungenId is selected first.
    ''' </summary>
    Public Function LeistungenMWSTIdLesen(ByVal intLeistungenCode As Integer) As Integer
        LeistungenMWSTIdLesen = 0
        Dim intId As Integer = 0
        If intLeistungenCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenId,MWSTId from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLeistungenCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(1) Then
                        intId = reader1.GetInt32(1)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try
            cmd.Dispose()
            sqlConnection1.Close()
        End If
        LeistungenMWSTIdLesen = intId
    End Function

    ''' <summary>
    ''' Returns the unit text of a service code, read from column 1 after LeistungenId. Non-positive
    ''' codes, no match and null units all give "", and with several matches the last non-null unit
    ''' wins.
    ''' </summary>
    Public Function LeistungenEinheitLesen(ByVal intLeistungenCode As Integer) As String
        LeistungenEinheitLesen = ""
        Dim strEinheit As String = ""
        If intLeistungenCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT LeistungenId,Einheit from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLeistungenCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(1) Then
                        strEinheit = reader1.GetString(1)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try
            cmd.Dispose()
            sqlConnection1.Close()
        End If

        LeistungenEinheitLesen = strEinheit

    End Function

    ''' <summary>
    ''' Returns the Gruppe text of a service code in the current company, with "" for non-positive
    ''' codes, no match or a null group. GetString requires the column to hold character data.
    ''' </summary>
    Public Function LeistungenGruppeLesen(ByVal intLstCode As Integer) As String
        LeistungenGruppeLesen = ""
        Dim strGruppe As String = ""
        If intLstCode > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand()

            Dim sqlSelect As String = "SELECT Gruppe from mLeistungen where FirmaId = @FirmaId "
            sqlSelect += " AND LeistungenCode = @LeistungenCode "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLstCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(0) Then
                        strGruppe = reader1.GetString(0)
                    End If
                Loop

                reader1.Close()
            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try

            sqlConnection1.Close()
            cmd.Dispose()
        End If

        LeistungenGruppeLesen = strGruppe

    End Function


    ''' <summary>
    ''' Translates a VAT code given as text into its MWSTId for the current company. A blank code
    ''' falls back to the id of one dMWST row of the company. A non-numeric code yields 0 through
    ''' the cast handler.
    ''' </summary>
    Public Function MWSTIdLesen(ByVal strMWSTCode As String) As Integer
        MWSTIdLesen = 0
        Dim intId As Integer = 0
        Dim sqlMWSTIdLesen As String

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try
            Dim reader1 As SqlDataReader
            If strMWSTCode.Trim.Length > 0 Then
                sqlMWSTIdLesen = "SELECT MWSTId from dMWST where FirmaId = @FirmaId "
                sqlMWSTIdLesen += " AND MWSTCode =  @MWSTCode "

                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlMWSTIdLesen

                ' CInt rounds fractional numeric text to a whole number, with halves going to the
                ' even neighbour, so the parameter is always an integer.
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' CInt throws for non-numeric text; that InvalidCastException is caught below and
                ' the result stays 0.
                cmd.Parameters.Add("@MWSTCode", SqlDbType.Int, 4, "MWSTCode").Value = CInt(strMWSTCode)

                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    ' Several rows for the same code leave the id of the last one read.
                    intId = reader1.GetInt32(0)
                Loop
            Else
                'Nimm die ID des ersten gefundenen Datensatzes
                sqlMWSTIdLesen = "SELECT MWSTId from dMWST where FirmaId = @FirmaId "

                cmd.Connection = sqlConnection1
                cmd.CommandText = sqlMWSTIdLesen

                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                reader1 = cmd.ExecuteReader()

                ' Exit Do keeps only the first row. Without ORDER BY, SQL Server decides which row
                ' comes first.
                Do While reader1.Read
                    intId = reader1.GetInt32(0)
                    Exit Do
                Loop
            End If

            reader1.Close()

        Catch sqlex As SqlException
            MsgBox(sqlex.Message)
        Catch castex As InvalidCastException
            ' Reached when CInt fails before ExecuteReader, so no reader has been opened at this
            ' point.
            intId = 0
        End Try

        cmd.Dispose()
        sqlConnection1.Close()

        MWSTIdLesen = intId

    End Function

    ''' <summary>
    ''' Returns the year of the end date (BisDatumSatz) of the VAT rate a service code uses,
    ''' provided that rate equals dblSatz. The join goes from mLeistungen.MWSTId to dMWST and is not
    ''' filtered by company. A result of 0 means no matching row or no end date.
    ''' </summary>
    Public Function LesenJahrMWST1(ByVal intLstCode As Integer, ByVal dblSatz As Double) As Integer
        LesenJahrMWST1 = 0
        Dim intJahr As Integer = 0
        Dim strSql As String
        Dim datBis As Date = Nothing

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try
            strSql = "SELECT mLeistungen.LeistungenCode, dMWST.MWSTCode, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz "
            strSql += "FROM mLeistungen INNER JOIN "
            strSql += "dMWST ON mLeistungen.MWSTId = dMWST.MWSTId Where mLeistungen.LeistungenCode = @LeistungenCode AND dMWST.Satz = @Satz "

            cmd.Connection = sqlConnection1
            cmd.CommandText = strSql

            cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLstCode
            ' Satz is compared by float equality, so dblSatz must equal the stored value exactly.
            ' A rate carrying rounding differences finds no row.
            cmd.Parameters.Add("@Satz", SqlDbType.Float, 8, "Satz").Value = dblSatz


            Dim reader1 As SqlDataReader
            reader1 = cmd.ExecuteReader()

            ' A Date of Nothing is DateTime.MinValue and marks "not found yet". The loop stops
            ' after the first row with a non-null end date, and because And does not
            ' short-circuit, Read is still called once per pass before the check.
            Do While reader1.Read And datBis = Nothing
                If Not reader1.IsDBNull(4) Then
                    datBis = reader1.GetDateTime(4)
                End If
            Loop

            If datBis <> Nothing Then
                intJahr = Year(datBis)
            End If

            reader1.Close()
        Catch sqlex As SqlException
            MsgBox(sqlex.Message)
        End Try

        cmd.Dispose()
        sqlConnection1.Close()

        LesenJahrMWST1 = intJahr
    End Function

    ''' <summary>
    ''' Same shape as LesenJahrMWST1 for the second rate columns. Here the query filters only by
    ''' service code, and the year is taken from VonDatumSatz2 (column 3), the start date of the
    ''' second rate. The first row with a non-null start date decides, and 0 means none was found.
    ''' </summary>
    Public Function LesenJahrMWST2(ByVal intLstCode As Integer, ByVal dblSatz As Double) As Integer
        LesenJahrMWST2 = 0
        Dim intJahr As Integer = 0
        Dim strSql As String
        Dim datBis As Date = Nothing

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try
            strSql = "SELECT mLeistungen.LeistungenCode, dMWST.MWSTCode, dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2 "
            strSql += "FROM mLeistungen INNER JOIN "
            strSql += "dMWST ON mLeistungen.MWSTId = dMWST.MWSTId Where mLeistungen.LeistungenCode = @LeistungenCode "

            cmd.Connection = sqlConnection1
            cmd.CommandText = strSql

            cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLstCode

            Dim reader1 As SqlDataReader
            reader1 = cmd.ExecuteReader()

            Do While reader1.Read And datBis = Nothing
                If Not reader1.IsDBNull(3) Then
                    datBis = reader1.GetDateTime(3)
                End If
            Loop

            If datBis <> Nothing Then
                intJahr = Year(datBis)
            End If

            reader1.Close()
        Catch sqlex As SqlException
            MsgBox(sqlex.Message)
        End Try

        cmd.Dispose()
        sqlConnection1.Close()

        LesenJahrMWST2 = intJahr
    End Function

    ''' <summary>
    ''' Returns the LeistungenCode of the last row that strfilter leaves in the first table's
    ''' DefaultView, or 700000 when no row passes. If the filtered view shows codes 700010 and
    ''' 700020 in that order, the result is 700020. The RowFilter stays set on the shared
    ''' DefaultView after return, so anything bound to that view sees the filtered rows.
    ''' </summary>
    Public Function LesenLetzterLstCode(ByVal ds As DataSet, ByVal strfilter As String) As Integer
        LesenLetzterLstCode = 700000
        Dim dw As DataView
        dw = ds.Tables(0).DefaultView
        dw.RowFilter = strfilter
        Dim intC As Integer
        If dw.Count > 0 Then
            For intC = 0 To dw.Count - 1
                ' Each pass overwrites the result, so the view's current sort order decides which
                ' row counts as last.
                LesenLetzterLstCode = dw.Item(intC).Row("LeistungenCode")
            Next
        End If
    End Function

    ''' <summary>
    ''' Maps a currency code text to its WaehrungId in the current company. A blank code skips
    ''' opening the connection and returns 0, and calling Close on that unopened SqlConnection does
    ''' not throw. Here Open sits inside the Try, so a SqlException while connecting is shown like a
    ''' query error.
    ''' </summary>
    Public Function WaehrungIdLesen(ByVal strCode As String) As Integer
        WaehrungIdLesen = 0
        Dim intWaeId As Integer = 0
        Dim sSelect As String
        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        If strCode.Trim.Length > 0 Then
            Try
                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                sSelect = "SELECT WaehrungId,Code from mWaehrung where FirmaId = @FirmaId "
                sSelect += " AND Code = @Code "

                cmd.Connection = sqlConnection1
                cmd.CommandText = sSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' The code is sent as VarChar of size 10 and compared for equality; with several
                ' matches the last id read is returned.
                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = strCode

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    intWaeId = reader1.GetInt32(0)
                Loop

                reader1.Close()

            Catch sqlex As SqlException
                MsgBox(sqlex.Message)
            End Try
        End If
        cmd.Dispose()
        sqlConnection1.Close()
        WaehrungIdLesen = intWaeId

    End Function

    ''' <summary>
    ''' Returns the Code text of a currency id in the current company. It gives "" for ids of zero
    ''' or below, no match or a null code. The connection is opened even when the id check then
    ''' skips the query.
    ''' </summary>
    Public Function WaehrungLesen(ByVal intWaehrungId As Integer) As String
        WaehrungLesen = ""
        Dim strWaehrung As String = ""
        Dim sSelect As String
        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand()

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try

            If intWaehrungId > 0 Then

                sSelect = "SELECT WaehrungId,Code from mWaehrung where FirmaId = @FirmaId "
                sSelect += " AND WaehrungId = @WaehrungId "

                cmd.Connection = sqlConnection1
                cmd.CommandText = sSelect
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId

                Dim reader1 As SqlDataReader
                reader1 = cmd.ExecuteReader()

                Do While reader1.Read
                    If Not reader1.IsDBNull(1) Then
                        strWaehrung = reader1.GetString(1)
                    End If
                Loop

                reader1.Close()

            End If
        Catch sqlex As SqlException
            MsgBox(sqlex.Message)
        End Try

        sqlConnection1.Close()
        cmd.Dispose()
        WaehrungLesen = strWaehrung
    End Function



End Module
