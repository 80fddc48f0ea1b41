' Reads single values about projects, addresses and bank records from SQL Server. Each function
' opens its own connection, runs one parameterised query, closes the connection and returns. Most
' queries filter on the global gFirma, and all of them take the connection string from
' ModuleVariablen, so both must be set before any call. Each reader loop overwrites its result
' once per row, so when several rows match the last row read wins, except where codes are joined.
' A SqlException inside the Try is shown in a message box and the default is returned; errors
' while opening the connection reach the caller.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Reflection '20240112
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports branevo.SIEMI2023.TableAdapters

Partial Public Module ModuleTools
#Region "ProjekteTabFunktionen"

    ''' <summary>
    ''' Returns the LeistungenGruppenId of a project. It returns 0 for an id of 0 or below, for a
    ''' missing row or for a null column. Unlike most lookups here, the query does not filter on
    ''' gFirma, so the id alone selects the row.
    ''' </summary>
    Public Function ProjekteLstGruppenIdLesen(ByVal intProjekteId As Integer) As Integer
        ProjekteLstGruppenIdLesen = 0
        If intProjekteId <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        Dim lstid As Integer = 0
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        ' The connection is opened before the Try, so a failure to open is not handled by the
        ' Catch below and propagates to the caller.
        SqlConnection1.Open()
        Try

            ' Without an ORDER BY or a company filter, several rows with this id would each
            ' overwrite lstid in turn.
            strSelect = "SELECT LeistungenGruppenId from mProjekte where ProjekteId = @ProjekteId "
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect
            SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read()
                If SqlDataReader1.IsDBNull(0) = False Then
                    ' GetValue returns Object; storing it in the Integer relies on implicit
                    ' conversion.
                    lstid = SqlDataReader1.GetValue(0)
                End If
            End While
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
        Return lstid
    End Function

    ''' <summary>
    ''' Returns True when a project of the current company exists with the given code, or with the
    ''' given number when the code is blank. The code takes priority: ("P1", "123") searches only by
    ''' code. If both are blank, it returns False without querying.
    ''' </summary>
    Public Function ProjekteCodeOK(ByVal strCode As String, ByVal strNummer As String) As Boolean
        ProjekteCodeOK = False
        If strCode.Trim.Length <= 0 And strNummer.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            If strCode.Trim.Length > 0 Then
                strSelect = "SELECT ProjekteId from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteCode = @ProjekteCode "
            Else
                strSelect = "SELECT ProjekteId from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteNummer = @ProjekteNummer "
            End If
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect
            ' All three parameters are added although the SQL text uses only two of them, so the
            ' same parameter block serves both query forms.
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlCommand1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode
            ' The number is sent as VarChar of size 14 and the code as size 50, the same sizes
            ' used by the other lookups in this module.
            SqlCommand1.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = strNummer

            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read()
                If SqlDataReader1.IsDBNull(0) = False Then
                    ' Any matching row with a non-null ProjekteId sets the result. The loop still
                    ' reads all rows to the end.
                    ProjekteCodeOK = True
                End If
            End While
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()


    End Function
    ''' <summary>
    ''' Looks up the currency id of the project with this code in the current company. A blank code
    ''' returns 0 at once and skips the fallback below.
    ''' </summary>
    Public Function ProjekteWaehrungIdLesen(ByVal strCode As String) As Integer
        ProjekteWaehrungIdLesen = 0
        If strCode.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try

            ' ProjekteId is selected but never read; only column 1, WaehrungId, feeds the result.
            strSelect = "SELECT ProjekteId, WaehrungId from mProjekte where FirmaId = @FirmaId "
            strSelect = strSelect & " AND ProjekteCode = @ProjekteCode "
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlCommand1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode
            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read()
                If SqlDataReader1.IsDBNull(1) = False Then
                    ProjekteWaehrungIdLesen = SqlDataReader1.GetInt32(1)
                End If
            End While
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
        ' The fallback applies when the result is still 0 at this point: no project matched, the
        ' currency column was null or 0, or a SqlException occurred. The id then comes from
        ' WaehrungIdLesen for gLeitWaehrung.
        If ProjekteWaehrungIdLesen = 0 Then
            ProjekteWaehrungIdLesen = WaehrungIdLesen(gLeitWaehrung)
        End If
    End Function
    ''' <summary>
    ''' Returns the IBAN stored in dBank for an ESR value; the query is not restricted to the
    ''' current company. Nothing or empty input returns "" without opening a connection.
    ''' </summary>
    Public Function IBANlesen(ByVal strESR As String) As String
        IBANlesen = ""
        If strESR Is Nothing Then Exit Function
        If strESR.Length = 0 Then Exit Function
        Dim strSelect As String
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        strSelect = "SELECT IBAN from dBank Where ESR = @ESR "
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect
            ' The ESR is sent as VarChar of size 20.
            SqlCommand1.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = strESR
            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read()
                If SqlDataReader1.IsDBNull(0) = False Then
                    IBANlesen = SqlDataReader1.GetString(0)
                Else
                    ' A matching row with a null IBAN gives this fixed text, while no matching row
                    ' leaves "". A caller can therefore tell a missing row from a row without an
                    ' IBAN.
                    IBANlesen = "CHI00 0000 0000 0000 0000 0"
                End If
            End While
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Works like IBANlesen but reads the UID column of dBank. An empty or unmatched ESR gives "",
    ''' and a null UID gives the fixed text below.
    ''' </summary>
    Public Function UIDlesen(ByVal strESR As String) As String
        UIDlesen = ""
        If strESR Is Nothing Then Exit Function
        If strESR.Length = 0 Then Exit Function
        Dim strSelect As String
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        strSelect = "SELECT UID from dBank Where ESR = @ESR "
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect
            SqlCommand1.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = strESR
            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read()
                If SqlDataReader1.IsDBNull(0) = False Then
                    UIDlesen = SqlDataReader1.GetString(0)
                Else
                    UIDlesen = "CHE-000.000.000"
                End If
            End While
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Returns the ProjekteNummer of a project in the current company. A positive intProId selects
    ''' by id and the code is then ignored; otherwise the code selects. ("", 0) returns "" without
    ''' opening a connection.
    ''' </summary>
    Public Function ProjekteNummerLesen(ByVal strCode As String, Optional ByVal intProId As Integer = 0) As String
        'Wenn intProId gefüllt, dieses verwenden!!
        ProjekteNummerLesen = ""
        ' strCode is trimmed before intProId is checked, so strCode must not be Nothing even when
        ' an id is passed.
        If strCode.Trim.Length <= 0 Then
            If intProId <= 0 Then Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            ' A blank code with an id of 0 or below has already exited above, so this condition
            ' always holds here.
            If strCode.Trim.Length > 0 Or intProId > 0 Then
                strSelect = "SELECT ProjekteCode,ProjekteNummer from mProjekte where FirmaId = @FirmaId "
                If intProId > 0 Then
                    strSelect = strSelect & " AND ProjekteId = @ProjekteId "
                Else
                    strSelect = strSelect & " AND ProjekteCode = @Code "
                End If
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect
                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If intProId > 0 Then
                    SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                Else
                    SqlCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode
                End If

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    ' Column 1 is ProjekteNummer. A null number leaves the result at "".
                    If SqlDataReader1.IsDBNull(1) = False Then
                        ProjekteNummerLesen = SqlDataReader1.GetString(1)
                    End If
                End While
                SqlDataReader1.Close()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Returns the ProjekteGruppen string of the project with this code in the current company. For
    ''' a blank code, no match, a null column or a SqlException, it returns the value of
    ''' LeereProjektgruppe().
    ''' </summary>
    Public Function ProjekteGruppeLesen(ByVal strCode As String) As String
        ProjekteGruppeLesen = LeereProjektgruppe()
        If strCode.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()

        Try
            If strCode.Trim.Length > 0 Then
                strSelect = "SELECT ProjekteCode,ProjekteGruppen from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteCode = @ProjekteCode "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect
                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(1) = False Then
                        ProjekteGruppeLesen = SqlDataReader1.GetString(1)
                    End If
                End While
                SqlDataReader1.Close()

            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Same pattern as ProjekteGruppeLesen for addresses: it matches Suchschluessel and returns
    ''' AdressenGruppen, or LeereAdressgruppe() by default.
    ''' </summary>
    Public Function AdressenGruppeLesen(ByVal strCode As String) As String
        AdressenGruppeLesen = LeereAdressgruppe()
        If strCode.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()

        Try
            If strCode.Trim.Length > 0 Then
                strSelect = "SELECT Suchschluessel,AdressenGruppen from mAdressen where FirmaId = @FirmaId "
                strSelect = strSelect & " AND Suchschluessel = @Suchschluessel "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect
                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strCode

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(1) = False Then
                        AdressenGruppeLesen = SqlDataReader1.GetString(1)
                    End If
                End While
                SqlDataReader1.Close()

            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Counts addresses whose AdressenGruppen string has a given character at a given position.
    ''' strCode holds a two-character position followed by the group character. For example, "05A"
    ''' counts rows where character 5 of Adressengruppen is "A". The count covers all companies
    ''' because no FirmaId filter is applied.
    ''' </summary>
    Public Function AnzahlAdressenProGruppe(ByVal strCode As String) As Integer
        AnzahlAdressenProGruppe = 0
        If strCode.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand

        ' Mid is 1-based: characters 1–2 give the position and character 3 gives the group, so
        ' anything after the third character is ignored.
        Dim tmpString As String = Mid(strCode, 1, 2)
        Dim tmpGruppe As String = Mid(strCode, 3, 1)
        ' Input such as "A5X" stops here because "A5" is not numeric. "05" or "05 " stops at the
        ' next check because the trimmed group character is empty. Both cases return 0.
        If IsNumeric(tmpString) = False Then Exit Function
        If tmpGruppe.Trim.Length <> 1 Then Exit Function

        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()

        Try
            If strCode.Trim.Length > 0 Then
                strSelect = "Select Count(AdressenId) from mAdressen where SubString(Adressengruppen,@Position,1) = @Gruppe"
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect
                ' SQL SUBSTRING is also 1-based, so the number taken from strCode addresses the
                ' same position that a Mid call would.
                SqlCommand1.Parameters.Add("@Position", SqlDbType.Int, 4).Value = CInt(tmpString)
                SqlCommand1.Parameters.Add("@Gruppe", SqlDbType.VarChar, 1).Value = tmpGruppe

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ' COUNT without GROUP BY returns exactly one non-null row, so this loop
                        ' runs once. A position beyond the string length simply matches nothing
                        ' and gives 0.
                        AnzahlAdressenProGruppe = SqlDataReader1.GetValue(0)
                    End If
                End While
                SqlDataReader1.Close()

            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Project version of AnzahlAdressenProGruppe. For example, "12B" counts projects whose
    ''' Projektegruppen has "B" at position 12, again across all companies.
    ''' </summary>
    Public Function AnzahlProjekteProGruppe(ByVal strCode As String) As Integer
        AnzahlProjekteProGruppe = 0
        If strCode.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand

        Dim tmpString As String = Mid(strCode, 1, 2)
        Dim tmpGruppe As String = Mid(strCode, 3, 1)
        If IsNumeric(tmpString) = False Then Exit Function
        If tmpGruppe.Trim.Length <> 1 Then Exit Function

        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()

        Try
            If strCode.Trim.Length > 0 Then
                ' Same query shape as the address count, with mProjekte and the Projektegruppen
                ' column in place of the address table.
                strSelect = "Select Count(ProjekteId) from mProjekte where SubString(Projektegruppen,@Position,1) = @Gruppe"
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect
                SqlCommand1.Parameters.Add("@Position", SqlDbType.Int, 4).Value = CInt(tmpString)
                SqlCommand1.Parameters.Add("@Gruppe", SqlDbType.VarChar, 1).Value = tmpGruppe

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        AnzahlProjekteProGruppe = SqlDataReader1.GetValue(0)
                    End If
                End While
                SqlDataReader1.Close()

            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()
        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Reverse of ProjekteNummerLesen: finds the ProjekteCode for a ProjekteNummer within the
    ''' current company. It returns "" for a blank number, no match or a null code.
    ''' </summary>
    Public Function ProjekteCodeLesen(ByVal strNummer As String) As String
        'Projektecode mit ProjekteNummer lesen
        ProjekteCodeLesen = ""
        If strNummer.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            ' The blank number has already exited above, so this check always passes.
            If strNummer.Trim.Length > 0 Then
                strSelect = "SELECT ProjekteCode,ProjekteNummer from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteNummer = @ProjekteNummer "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = strNummer

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ProjekteCodeLesen = SqlDataReader1.GetString(0)
                    End If
                End While
                SqlDataReader1.Close()

            End If
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Returns the code of a project in the current company whose ProjekteCode contains strLike
    ''' anywhere. With several matches the last row read wins. There is no ORDER BY, so the server
    ''' decides which row that is.
    ''' </summary>
    Public Function ProjekteCodeLesenLike(ByVal strLike As String) As String
        'Projektecode mit LIKE lesen
        ProjekteCodeLesenLike = ""
        If strLike.Trim.Length <= 0 Then
            Exit Function
        End If
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try

            strSelect = "SELECT ProjekteCode,ProjekteNummer from mProjekte where FirmaId = @FirmaId "
            strSelect = strSelect & " AND ProjekteCode like @Like"
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = strSelect

            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The input is wrapped in % on both sides, so "12" matches both "A12" and "120". Any %
            ' or _ inside strLike also acts as a LIKE wildcard. No size is given, so the parameter
            ' size comes from the value.
            SqlCommand1.Parameters.Add("@Like", SqlDbType.VarChar).Value = "%" & strLike & "%"

            Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
            While SqlDataReader1.Read
                If SqlDataReader1.IsDBNull(0) = False Then
                    ProjekteCodeLesenLike = SqlDataReader1.GetString(0)
                End If
            End While
            SqlDataReader1.Close()


        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()


        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Returns the ProjekteCode for a project id within the current company. An id of 0 or below
    ''' still opens and closes a connection but returns "".
    ''' </summary>
    Public Function ProjekteCodeLesenVonId(ByVal intProjekteId As Integer) As String
        'Projektecode mit ProjekteId lesen
        ProjekteCodeLesenVonId = ""
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try

            If intProjekteId > 0 Then
                strSelect = "SELECT ProjekteCode,ProjekteNummer from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteId = @ProjekteId "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ProjekteCodeLesenVonId = SqlDataReader1.GetString(0)
                    End If
                End While
                SqlDataReader1.Close()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
        SqlCommand1.Dispose()
    End Function
    ''' <summary>
    ''' Collects the codes of all projects of the current company that are linked to one address,
    ''' joined with ";". For example, three projects give "P1;P2;P3". No match, or an id of 0 or
    ''' below, returns "".
    ''' </summary>
    Public Function ProjekteCodeLesenVonAdressenId(ByVal intAdressenId As Integer) As String
        'Projektecode mit AdressenId lesen
        ProjekteCodeLesenVonAdressenId = ""
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try

            If intAdressenId > 0 Then
                strSelect = "SELECT ProjekteCode,ProjekteNummer from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND AdressenId = @AdressenId "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ' The separator is added only once the result already holds non-blank
                        ' text, so the first code gets no leading ";".
                        If ProjekteCodeLesenVonAdressenId.Trim.Length > 0 Then
                            ProjekteCodeLesenVonAdressenId = ProjekteCodeLesenVonAdressenId & ";" & SqlDataReader1.GetString(0)
                        Else
                            ProjekteCodeLesenVonAdressenId = SqlDataReader1.GetString(0)
                        End If
                    End If
                End While
                SqlDataReader1.Close()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Returns True only when MWSTBerechnen of the project is exactly the string "1". A null or
    ''' other value, no matching row, or an id of 0 or below all give False.
    ''' </summary>
    Public Function ProjekteLesenAusland(ByVal intProjekteId As Integer) As Boolean
        ' Feld MWSTBerechnen lesen. Wenn "1" dann mit Schweiz MWST berechnen
        ProjekteLesenAusland = False
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try

            If intProjekteId > 0 Then
                ' ProjekteCode is selected but not read; only column 1 decides the result.
                strSelect = "SELECT ProjekteCode,MWSTBerechnen from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteId = @ProjekteId "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(1) Then
                        ProjekteLesenAusland = False
                    ElseIf SqlDataReader1.GetString(1) = "1" Then
                        ProjekteLesenAusland = True
                    Else
                        ProjekteLesenAusland = False
                    End If
                End While
                SqlDataReader1.Close()
                SqlCommand1.Dispose()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
    End Function
    ''' <summary>
    ''' Turns the project's Versandart into display text: 1 becomes "E-Mail". Every other outcome
    ''' becomes "Post": 0, any other value, null, no row, an id of 0 or below, or a SqlException.
    ''' </summary>
    Public Function LesenProjektVersandart(ByVal intProjekteId As Integer) As String
        'Versandart 0 = Post, 1 = E-Mail
        Dim intTMP As Integer = 0
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            If intProjekteId > 0 Then
                strSelect = "Select Versandart from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteId = @ProjekteId "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ' GetValue is converted implicitly to Integer, so the column must hold a
                        ' value that converts to a whole number.
                        intTMP = SqlDataReader1.GetValue(0)
                    Else
                        intTMP = 0
                    End If
                End While
                SqlDataReader1.Close()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
        SqlConnection1.Dispose()
        ' The text is chosen after the connection is closed, so intTMP keeps its initial 0
        ' whenever the query did not run or found nothing.
        If intTMP = 1 Then
            LesenProjektVersandart = "E-Mail"
        Else
            LesenProjektVersandart = "Post"
        End If
    End Function
    ''' <summary>
    ''' Builds a remark text for a project from two columns. strCode "Fak" selects Bemerkungen5 and
    ''' 6; any other value selects Bemerkungen3 and 4. Null or whitespace-only columns are skipped.
    ''' </summary>
    Public Function LesenBemerkungenProjekt(ByVal intProjekteId As Integer, ByVal strCode As String) As String
        LesenBemerkungenProjekt = ""
        Dim strSelect As String

        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SqlConnection1.Open()
        Try
            If intProjekteId > 0 Then
                ' strCode only picks between two fixed column lists and is never placed in the SQL
                ' text or sent as a parameter.
                If strCode = "Fak" Then
                    strSelect = "SELECT Bemerkungen5, Bemerkungen6"
                Else
                    strSelect = "SELECT Bemerkungen3, Bemerkungen4"
                End If
                strSelect = strSelect & " from mProjekte where FirmaId = @FirmaId "
                strSelect = strSelect & " AND ProjekteId = @ProjekteId "
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = strSelect

                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
                While SqlDataReader1.Read
                    If SqlDataReader1.IsDBNull(0) = False Then
                        ' The first column replaces the result instead of appending to it, so with
                        ' several rows only the last row's first remark remains.
                        If SqlDataReader1.GetString(0).Trim.Length > 0 Then LesenBemerkungenProjekt = SqlDataReader1.GetString(0)
                    End If
                    If SqlDataReader1.IsDBNull(1) = False Then
                        ' The second remark always gets the " / " prefix, even when the first is
                        ' empty: ("", "B") gives " / B", ("A", "B") gives "A / B" and ("A", "")
                        ' gives "A".
                        If SqlDataReader1.GetString(1).Trim.Length > 0 Then LesenBemerkungenProjekt = LesenBemerkungenProjekt & " / " & SqlDataReader1.GetString(1)
                    End If
                End While
                SqlDataReader1.Close()
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        SqlCommand1.Dispose()

        SqlConnection1.Close()
        SqlConnection1.Dispose()
    End Function
#End Region

End Module

'//end module
