' Project, employee, report, language and bank lookups, each of which opens its own SqlConnection
' from myConnectionString, runs one parameterized query and reads a single value back. Each
' function returns a default (0, "", False, "d" or True) when its input is empty or non-positive
' or when no row matches. A SqlException is shown in a message box and the function then returns
' its default, so callers cannot tell a database error from a missing row. Company-scoped queries
' filter on gFirma, which is read from outside these functions. Two string helpers turn a dotted
' group code into a quoted, comma-separated list.
Imports System.Data.SqlClient
Partial Public Module ModuleTools

    ''' <summary>
    ''' Returns RabattLeistungen of the project with the trimmed code within company gFirma, or 0
    ''' when the code is blank, no row matches or the column is NULL.
    ''' </summary>
    Function ProjekteLeistungsrabattLesen(ByVal strProjektCode As String) As Double
        Dim dblResult As Double = 0
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString
        ' Open runs before the Try, so a connection failure is not caught here and reaches the
        ' caller.
        Connection.Open()
        Try
            ' A blank or all-space code skips the query, leaving the result at 0.
            If strProjektCode.Trim.Length > 0 Then


                strSQL = "SELECT RabattLeistungen from mProjekte where FirmaId = @FirmaId "
                strSQL = strSQL & " AND ProjekteCode = @ProjekteCode "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjektCode.Trim
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                ' Every matching row is read and the last non-NULL value wins; a NULL leaves the
                ' previous value in place.
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        ' GetValue returns an Object that is converted implicitly to Double on
                        ' assignment.
                        dblResult = datareader.GetValue(0)
                    End If
                End While
                datareader.Close()

            End If

        Catch ex As SqlException
            ' After the message, execution continues to the cleanup below and the function returns
            ' whatever dblResult holds, usually 0.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        ' Cleanup sits after the Try block rather than in a Finally, so it runs after a handled
        ' SqlException but not after any other exception.
        Command.Dispose()
        Connection.Close() : Connection.Dispose()

        Return dblResult
    End Function
    ''' <summary>
    ''' Returns RabattRechnungen for the project id, not limited to gFirma; ids of 0 or less return
    ''' 0 without a query.
    ''' </summary>
    Function ProjekteRabattLesen(ByVal intProId As Integer) As Double
        Dim dblResult As Double = 0
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString
        Connection.Open()
        Try
            If intProId > 0 Then


                strSQL = "SELECT RabattRechnungen from mProjekte where "
                strSQL = strSQL & " ProjekteId = @ProjekteId "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                ' As above, the last non-NULL row determines the value.
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        dblResult = datareader.GetValue(0)
                    End If
                End While
                datareader.Close()

            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        Command.Dispose()
        Connection.Close() : Connection.Dispose()

        Return dblResult
    End Function
    ''' <summary>
    ''' Reports whether a project is locked by reading its Gesperrt text; a non-positive id counts
    ''' as locked without querying.
    ''' </summary>
    Function ProjektGesperrt(ByVal intProId As Integer) As Boolean

        ProjektGesperrt = False
        ' The string "0" converts to False, so the flag starts out False until a row is read.
        Dim bolResult As Boolean = "0"
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString
        Connection.Open()
        Try
            If intProId > 0 Then


                strSQL = "SELECT Gesperrt from mProjekte where "
                strSQL = strSQL & " ProjekteId = @ProjekteId "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        ' Gesperrt is read with GetString, so the column must hold text. The
                        ' string is then converted into the Boolean bolResult.
                        bolResult = datareader.GetString(0)
                    End If
                End While
                datareader.Close()
            Else
                ' An id of 0 or below returns True, so callers treat a missing project as locked.
                ProjektGesperrt = True
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        Command.Dispose()
        Connection.Close() : Connection.Dispose()

        ' This test runs after the connection is closed and can only switch the result to True; it
        ' never resets the True set for a non-positive id.
        If bolResult = "1" Then
            ProjektGesperrt = True
        End If
    End Function
    ''' <summary>
    ''' Reads the status text of the employee and uses the same locking logic as ProjektGesperrt,
    ''' with non-positive ids treated as locked.
    ''' </summary>
    Function MitarbeiterGesperrt(ByVal intMitId As Integer) As Boolean

        MitarbeiterGesperrt = False
        Dim bolResult As Boolean = "0"
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString
        Connection.Open()
        Try
            If intMitId > 0 Then


                strSQL = "SELECT status from mMitarbeiter where "
                strSQL = strSQL & " MitarbeiterId = @MitarbeiterId "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        ' The status string is converted to Boolean, so a stored "1" becomes True
                        ' and "0" becomes False; text that is not a number or True/False fails the
                        ' conversion.
                        bolResult = datareader.GetString(0)
                    End If
                End While
                datareader.Close()
            Else
                ' A missing employee id counts as locked.
                MitarbeiterGesperrt = True
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        Command.Dispose()
        Connection.Close() : Connection.Dispose()

        If bolResult = "1" Then
            MitarbeiterGesperrt = True
        End If
    End Function

    ''' <summary>
    ''' Builds a quoted list from each non-dot character, prefixed by its 1-based position as two
    ''' digits. For example, "A.B" gives "'01A', '03B'", and an empty string returns "".
    ''' </summary>
    Public Function AdressGruppenReturn(AdressGruppen As String) As String
        Dim strFeld1 As String = AdressGruppen
        Dim strFeld2 As String = ""
        Dim intZaehler As Integer

        For intZaehler = 0 To strFeld1.Length - 1 Step 1
            ' Taking the right-hand Length minus i characters and then the first of them extracts
            ' the character at zero-based index i.
            Dim strDrei As String = Microsoft.VisualBasic.Right(strFeld1, strFeld1.Length - intZaehler)
            strDrei = Microsoft.VisualBasic.Left(strDrei, 1)
            If strDrei <> "." Then
                Dim banana As String
                ' Adding 100 before taking the last two digits pads positions 1 to 9 with a zero.
                ' Position 3 becomes 103 and then "03"; position 100 becomes 200 and then "00".
                banana = Microsoft.VisualBasic.Right(intZaehler + 1 + 100, 2) & strDrei
                strFeld2 = strFeld2 & "'" & banana & "', "

            End If

        Next intZaehler

        ' Trim removes the trailing space and Left drops the final comma, so "'01A', '03B', " ends
        ' as "'01A', '03B'". An input made only of dots yields "".
        If strFeld2.Trim <> "" Then
            AdressGruppenReturn = Microsoft.VisualBasic.Left(strFeld2.Trim, Len(strFeld2.Trim) - 1)
        Else
            AdressGruppenReturn = ""
        End If
    End Function

    ''' <summary>
    ''' Same position-prefix encoding as AdressGruppenReturn. For example, ".X" gives "'02X'".
    ''' </summary>
    Public Function ProjektGruppenReturn(ProjektGruppen As String) As String
        Dim strFeld1 As String = ProjektGruppen
        Dim strFeld2 As String = ""
        Dim intZaehler As Integer

        For intZaehler = 0 To strFeld1.Length - 1 Step 1
            Dim strDrei As String = Microsoft.VisualBasic.Right(strFeld1, strFeld1.Length - intZaehler)
            strDrei = Microsoft.VisualBasic.Left(strDrei, 1)
            If strDrei <> "." Then
                Dim banana As String
                banana = Microsoft.VisualBasic.Right(intZaehler + 1 + 100, 2) & strDrei
                strFeld2 = strFeld2 & "'" & banana & "', "
            End If
        Next intZaehler

        If strFeld2.Trim <> "" Then
            ProjektGruppenReturn = Microsoft.VisualBasic.Left(strFeld2.Trim, Len(strFeld2.Trim) - 1)
        Else
            ProjektGruppenReturn = ""
        End If
    End Function

    ''' <summary>
    ''' Returns the RapporteNummer of the employee's most recent report whose FakturenArt equals
    ''' either given kind, or 0 when none exists.
    ''' </summary>
    Function RapporteNrLesen(ByVal strKurzz As String, ByVal strArt1 As Char, ByVal strArt2 As Char) As Integer
        Dim intRapporteNummer As Integer = 0
        ' The employee id comes from MitarbeiterIdLesen for the short code; a result of 0 or less
        ' skips the query.
        Dim intMitId As Integer = MitarbeiterIdLesen(strKurzz)
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString
        Connection.Open()

        Try
            If intMitId > 0 Then


                strSQL = "SELECT RapporteNummer from mRapporte where MitarbeiterId = @MitarbeiterId "
                'Rapportnummer für gelöschte Spesen und gelöschte V-Spesen wird aufgefüllt. Solange noch Spesen abgerechnet werden, dürfen die alten Spesenkosten noch gelöscht werden
                strSQL = strSQL & " AND (FakturenArt = @FakturenArt1 OR FakturenArt = @FakturenArt2 )"
                ' Sorting by date descending puts the newest report first, which is the only row
                ' read below.
                strSQL = strSQL & " Order by RapporteDatum DESC"

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
                    ' Each Char is sent as a one-character VarChar parameter.
                    .Add("@FakturenArt1", SqlDbType.VarChar, 1, "FakturenArt").Value = strArt1
                    .Add("@FakturenArt2", SqlDbType.VarChar, 1, "FakturenArt").Value = strArt2
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    intRapporteNummer = datareader.GetValue(0)
                    ' Leaves after the first row, so only the newest report's number is used even
                    ' when several match.
                    Exit While
                End While
                datareader.Close()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try

        Command.Dispose()
        Connection.Close()

        RapporteNrLesen = intRapporteNummer
    End Function
    ''' <summary>
    ''' Returns the FakturenArt text of the report, or "" for a non-positive id, no row or NULL.
    ''' </summary>
    Function RapportFakturenArt(ByVal intRapId As Integer) As String
        Dim strResult As String = ""
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString

        Connection.Open()
        Try
            If intRapId > 0 Then
                strSQL = "SELECT FakturenArt from mRapporte where RapporteId = @RapporteId "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRapId
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        strResult = datareader.GetString(0)
                    End If
                End While
                datareader.Close()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        Command.Dispose()
        Connection.Close()

        RapportFakturenArt = strResult
    End Function
    ''' <summary>
    ''' Returns True only when the report's FixSpesen column holds the string "1"; any other value,
    ''' NULL, no row or a non-positive id gives False.
    ''' </summary>
    Function RapportFixSpesen(ByVal intRapId As Integer) As Boolean
        Dim bolResult As Boolean = False
        Dim strSQL As String
        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        Connection.ConnectionString = myConnectionString

        Connection.Open()
        Try
            If intRapId > 0 Then
                strSQL = "SELECT FixSpesen from mRapporte where RapporteId = @RapporteId "

                Command.Connection = Connection
                Command.CommandText = strSQL

                With Command.Parameters
                    .Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRapId
                End With

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        ' GetString requires the column to come back as text.
                        If datareader.GetString(0) = "1" Then
                            bolResult = True
                        End If
                    End If
                End While
                datareader.Close()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        Command.Dispose()
        Connection.Close()

        RapportFixSpesen = bolResult
    End Function
    ''' <summary>
    ''' Maps a language name to its SpracheId; an empty name returns 0 without opening a connection.
    ''' </summary>
    Function SpracheIdLesen(ByVal strSprache As String) As Integer
        Dim intResult As Integer = 0


        If strSprache.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT SpracheId from mSprache Where SpracheName = @SpracheName "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@SpracheName", SqlDbType.VarChar, 20, "SpracheName").Value = strSprache

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    ' GetInt32 needs an int column and cannot handle NULL. When several rows share
                    ' the name, the last one read wins.
                    intResult = datareader.GetInt32(0)
                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()

        End If

        SpracheIdLesen = intResult
    End Function
    ''' <summary>
    ''' Returns the SpracheName for the id, falling back to "d" when no row matches or an
    ''' SqlException occurs.
    ''' </summary>
    Public Function SpracheLesen(intSpracheId As Integer) As String
        ' "d" serves both as the default result and as the value the check below inspects.
        Dim strResult As String = "d"


        ' Because strResult has just been set to "d", this test always passes and the query always
        ' runs, even for id 0.
        If strResult.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT SpracheName from mSprache Where SpracheId = @SpracheId "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    strResult = datareader.GetString(0)
                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()

        End If

        SpracheLesen = strResult
    End Function

    ''' <summary>
    ''' Maps a numeric bank code to BankId across all companies; codes of 0 or less return 0 without
    ''' a query.
    ''' </summary>
    Function BankIdLesen(ByVal intCode As Integer) As Integer
        Dim intResult As Integer = 0


        If intCode > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT BankId from dBank Where BankCode = @BankCode "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@BankCode", SqlDbType.Int, 4, "BankCode").Value = intCode

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    intResult = datareader.GetInt32(0)
                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()

        End If

        BankIdLesen = intResult
    End Function
    ''' <summary>
    ''' Finds the BankId whose BankNummer equals strCode. Unlike BankangabenLesen, this query is not
    ''' limited to gFirma.
    ''' </summary>
    Function BankIdLesenFibu(ByVal strCode As String) As Integer
        Dim intResult As Integer = 0


        ' Blankness is judged on the trimmed code, but the untrimmed value is sent, so " 12" is
        ' searched with its space.
        If strCode.Trim.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            ' Seven columns are selected but only column 0, BankId, is read.
            strSQL = "SELECT BankId, BankCode, BankNummer, Bank, ESR, Konto, BankFlag from dBank Where BankNummer = @BankNummer "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@BankNummer", SqlDbType.VarChar, 20, "BankNummer").Value = strCode

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    intResult = datareader.GetInt32(0)

                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()

        End If

        BankIdLesenFibu = intResult
    End Function
    ''' <summary>
    ''' Returns the Bank text for a bank number within company gFirma, or "" when the number is
    ''' empty, no row matches or Bank is NULL.
    ''' </summary>
    Function BankangabenLesen(ByVal strBankNr As String) As String
        Dim strResult As String = ""


        If strBankNr.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT BankId, BankCode, BankNummer, Bank, ESR, Konto, BankFlag FROM dBank"
            strSQL = strSQL & " where FirmaId = @FirmaId "
            strSQL = strSQL & " AND BankNummer = @BankNummer "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Command.Parameters.Add("@BankNummer", SqlDbType.VarChar, 20, "BankNummer").Value = strBankNr

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    ' Index 3 is the fourth column in the select list, Bank.
                    If Not datareader.IsDBNull(3) Then
                        strResult = datareader.GetString(3)
                    End If

                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()

        End If
        BankangabenLesen = strResult
    End Function

    ''' <summary>
    ''' Returns ESR1 of the company's bank entry whose ESR matches, or "" for an empty input, no row
    ''' or NULL.
    ''' </summary>
    Public Function PostkontoLesen(ByVal strESR As String) As String
        Dim strResult As String = ""


        If strESR.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT ESR1 FROM dBank"
            strSQL = strSQL & " where FirmaId = @FirmaId "
            strSQL = strSQL & " AND ESR = @ESR "

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Command.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = strESR

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        strResult = datareader.GetString(0)
                    End If

                End While

                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            ' Command.Connection is the same object as Connection, so this closes the connection
            ' opened above.
            Command.Connection.Close()

        End If
        PostkontoLesen = strResult
    End Function

    ''' <summary>
    ''' Returns the language name of the address linked to the project, or "" for a non-positive id,
    ''' no link or a NULL name.
    ''' </summary>
    Function SpracheProjektLesen(ByVal intProjekteId As Integer) As String
        Dim strResult As String = ""
        If intProjekteId > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT SpracheName from mSprache"
            ' The subquery must yield at most one SpracheId. If it yields more, SQL Server raises
            ' an error, which ends up in the message box, and "" is returned.
            strSQL = strSQL & " Where spracheId = (Select SpracheId from mAdressen Inner Join mProjekte ON mAdressen.AdressenId = mProjekte.AdressenId Where mProjekte.ProjekteId = @ProjekteId )"

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        strResult = datareader.GetString(0)
                    End If
                End While
                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()
        End If
        SpracheProjektLesen = strResult
    End Function
    ''' <summary>
    ''' Looks up the language of the address whose Suchschluessel matches. A blank key returns "",
    ''' and duplicate keys hit the same single-value subquery rule as SpracheProjektLesen.
    ''' </summary>
    Function SpracheAdresseLesen(ByVal strSuchschluessel As String) As String
        Dim strResult As String = ""
        If strSuchschluessel.Trim.Length > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT SpracheName from mSprache"
            strSQL = strSQL & " Where spracheId = (Select SpracheId from mAdressen where Suchschluessel = @Suchschluessel )"

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchschluessel

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    If Not datareader.IsDBNull(0) Then
                        strResult = datareader.GetString(0)
                    End If
                End While
                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()
        End If
        SpracheAdresseLesen = strResult
    End Function
    ''' <summary>
    ''' Sums Anzahl over the project's reports with FakturenArt 0 whose service code falls in the
    ''' listed ranges, returning 0 for a non-positive id.
    ''' </summary>
    Function OffeneStdLesen(ByVal intProjekteId As Integer) As Double
        Dim dblResult As Double = 0
        If intProjekteId > 0 Then

            Dim strSQL As String
            Dim Connection As New SqlClient.SqlConnection
            Dim Command As New SqlClient.SqlCommand
            strSQL = "SELECT Sum(Anzahl)AS SumAnzahl from mrapporte,mLeistungen"
            strSQL = strSQL & " where ProjekteId = @ProjekteId "
            strSQL = strSQL & " and FakturenArt = 0"
            strSQL = strSQL & " and mrapporte.LeistungenId=mLeistungen.LeistungenId"
            ' BETWEEN is inclusive, so codes 100000, 399999, 900000 and 999999 are all counted.
            strSQL = strSQL & " and ((mLeistungen.LeistungenCode between 100000 and 399999) or (mLeistungen.LeistungenCode between 900000 and 999999))"

            Connection.ConnectionString = myConnectionString
            Connection.Open()

            Try
                Command.Connection = Connection
                Command.CommandText = strSQL

                Command.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
                While datareader.Read()
                    ' SUM over no rows yields one NULL row, which leaves the result at 0.
                    ' GetDouble requires the sum to come back as a float.
                    If Not datareader.IsDBNull(0) Then
                        dblResult = datareader.GetDouble(0)
                    End If
                End While
                datareader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            Command.Dispose()
            Connection.Close()
        End If
        OffeneStdLesen = dblResult
    End Function
    ''' <summary>
    ''' Returns True if any report has FakturenArt 0, optionally limited to a comma-separated list
    ''' of project ids; the default "0" checks all projects.
    ''' </summary>
    Function OffeneLeistungenVorhanden(Optional ByVal strProId As String = "0") As Boolean
        Dim bolResult As Boolean = False
        Dim strSQL As String

        Dim Connection As New SqlClient.SqlConnection
        Dim Command As New SqlClient.SqlCommand

        strSQL = "SELECT LeistungenId from mrapporte "
        strSQL = strSQL & " where FakturenArt = 0 "
        ' Only the exact value "0" or a blank string disables the filter; " 0" is parsed as
        ' project id 0.
        If strProId <> "0" And strProId.Trim.Length > 0 Then
            Dim strIdListe As New List(Of String)
            For Each strId As String In strProId.Split(","c)
                Dim intId As Integer
                ' Each item is trimmed and stripped of single quotes before parsing, so "12, '7',
                ' x" keeps 12 and 7 and skips x.
                If Integer.TryParse(strId.Trim.Trim("'"c), intId) Then
                    ' Parameter names are numbered by list position, so that example yields
                    ' @ProjekteId0 = 12 and @ProjekteId1 = 7, and the clause becomes IN
                    ' (@ProjekteId0, @ProjekteId1).
                    strIdListe.Add("@ProjekteId" & strIdListe.Count)
                    Command.Parameters.Add(strIdListe(strIdListe.Count - 1), SqlDbType.Int).Value = intId
                End If
            Next
            ' When nothing parses, IN (NULL) matches no row, so the function returns False instead
            ' of checking every project.
            If strIdListe.Count = 0 Then strIdListe.Add("NULL")
            strSQL = strSQL & " AND ProjekteId in (" & String.Join(", ", strIdListe) & ") "
        End If

        Connection.ConnectionString = myConnectionString
        Connection.Open()
        Try
            Command.Connection = Connection
            Command.CommandText = strSQL

            Dim datareader As SqlClient.SqlDataReader = Command.ExecuteReader
            ' HasRows is True as soon as one row matches; no row is actually read.
            If datareader.HasRows Then
                bolResult = True
            End If
            datareader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try

        Command.Dispose()
        Connection.Close()

        OffeneLeistungenVorhanden = bolResult
    End Function
End Module
