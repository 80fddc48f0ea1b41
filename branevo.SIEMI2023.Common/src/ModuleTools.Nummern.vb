' Validates IBAN check digits with mod-97 arithmetic and reads invoice balances, highest or next
' numbers, and address-group lookups from SQL Server. PruefenIBAN turns the IBAN into a long digit
' string and passes it to ModDecimal. Every database function creates and opens its own
' SqlConnection from the shared myConnectionString and runs one parameterised query. On an
' SqlException it shows a MsgBox and returns its default or partly built value instead of
' rethrowing. The person-account and address functions filter by the shared firm id gFirma, and
' LesenAdressenGruppen calls LesenAdressenGruppenBez once for each group character.
Imports System.Data.SqlClient

Partial Public Module ModuleTools


    ''' <summary>
    ''' Empty or blank input counts as valid, so an unfilled field passes. Trimmed lengths below 10
    ''' or above 42 fail before any arithmetic. Otherwise the first four characters move to the end,
    ''' letters become two-digit numbers, and the resulting number must leave remainder 1 modulo 97.
    ''' That digit string must fit in a Decimal (about 28 digits). A longer one makes CDec throw,
    ''' and the function then returns False.
    ''' </summary>
    Public Function PruefenIBAN(ByVal strIban As String) As Boolean

        ' prüft die IBAN-Nummer

        Dim strBuchstabe As String
        Dim strCode As String
        Dim strIbanTemp As String
        Dim i As Short

        strCode = ""
        Try ' Bank-Daten überprüfen

            ' The length checks use the trimmed input, so surrounding spaces neither make a blank
            ' value fail nor count towards the 10 to 42 limits.
            If strIban.Trim.Length = 0 Then
                PruefenIBAN = True
                Exit Function
            ElseIf strIban.Trim.Length > 42 Or strIban.Trim.Length < 10 Then
                PruefenIBAN = False
                Exit Function
            End If

            ' verschiebe die ersten 4 Zeichen nach hinten

            strIbanTemp = Mid(strIban, 5, strIban.Trim.Length - 4) & Mid(strIban, 1, 4)

            ' The rotation above puts the four leading characters behind the rest, so the country
            ' code and check digits come last in the number built below.
            If strIbanTemp Is Nothing Then

                PruefenIBAN = False
                Exit Function

            Else

                ' übertrage die Bankverbindung
                For i = 1 To strIbanTemp.Trim.Length + 1
                    ' The loop runs one step past the trimmed length; Mid past the end returns an
                    ' empty string, which is neither numeric nor a listed letter, so that extra
                    ' step adds nothing. Any other non-alphanumeric character, such as an inner
                    ' space, is also dropped without error.
                    strBuchstabe = Mid(strIbanTemp, i, 1)
                    If IsNumeric(strBuchstabe) Then
                        strCode = strCode & strBuchstabe
                    Else

                        ' Letters map A=10 through Z=35 and lower case is folded by UCase. For
                        ' example, "CH" contributes "1217", so each letter adds two digits to
                        ' strCode.
                        Select Case UCase(strBuchstabe)
                            Case "A" : strCode = strCode & "10"
                            Case "B" : strCode = strCode & "11"
                            Case "C" : strCode = strCode & "12"
                            Case "D" : strCode = strCode & "13"
                            Case "E" : strCode = strCode & "14"
                            Case "F" : strCode = strCode & "15"
                            Case "G" : strCode = strCode & "16"
                            Case "H" : strCode = strCode & "17"
                            Case "I" : strCode = strCode & "18"
                            Case "J" : strCode = strCode & "19"
                            Case "K" : strCode = strCode & "20"
                            Case "L" : strCode = strCode & "21"
                            Case "M" : strCode = strCode & "22"
                            Case "N" : strCode = strCode & "23"
                            Case "O" : strCode = strCode & "24"
                            Case "P" : strCode = strCode & "25"
                            Case "Q" : strCode = strCode & "26"
                            Case "R" : strCode = strCode & "27"
                            Case "S" : strCode = strCode & "28"
                            Case "T" : strCode = strCode & "29"
                            Case "U" : strCode = strCode & "30"
                            Case "V" : strCode = strCode & "31"
                            Case "W" : strCode = strCode & "32"
                            Case "X" : strCode = strCode & "33"
                            Case "Y" : strCode = strCode & "34"
                            Case "Z" : strCode = strCode & "35"
                        End Select

                    End If

                Next

                ' prüfe die Bankverbindung
                If ModDecimal(CDec(strCode), 97) = 1 Then
                    ' The check passes only when the remainder computed by ModDecimal is exactly
                    ' 1.
                    PruefenIBAN = True
                Else
                    PruefenIBAN = False
                End If

            End If

        Catch sql_excp As SqlException
            MsgBox("Fehler in der IBAN-Nr.!", MsgBoxStyle.Critical, "TAX SOFTware")
            PruefenIBAN = False
        Catch cast_excp As InvalidCastException
            ' CDec raises this when strCode is empty, for example with ten characters of which
            ' none is a digit or letter.
            PruefenIBAN = False
        Catch ovf_excp As OverflowException
            PruefenIBAN = False
        End Try

    End Function
    ''' <summary>
    ''' Computes a non-negative remainder for Decimal values too large for integer Mod, using a
    ''' rounded quotient and then shifting a negative remainder up by the divisor.
    ''' </summary>
    Public Function ModDecimal(Dividend As Decimal, Divisor As Integer) As Decimal

        ' Modulo-Rechnung

        If Divisor = 0 Then
            ' For a positive divisor every real result lies between 0 and Divisor-1, so -1 marks
            ' the zero-divisor case.
            Return -1
        Else
            Dim Remainder As Decimal
            ' Math.Round may round the quotient up. For example, 150 / 97 = 1.546 rounds to 2 and
            ' gives 150 - 194 = -44, while 100 / 97 rounds to 1 and gives 3 directly.
            Remainder = (Dividend - CDec(Divisor) * Math.Round(Dividend / Divisor))
            If Remainder < 0 Then
                ' This corrects the rounded-up case: -44 + 97 = 53, which is 150 mod 97. A
                ' negative dividend such as -3 gives -3 + 97 = 94.
                Remainder = CDec(Divisor) + Remainder
            End If
            Return Remainder
        End If

    End Function

    ''' <summary>
    ''' Returns the signed sum of all invoice amounts of one project. Credit notes reduce it and
    ''' every other invoice type adds to it. If the query fails, the sum reached so far is returned.
    ''' </summary>
    Public Function SaldoFakturen(intProId As Integer) As Double

        ' berechnet das Saldo des Kunden

        Dim sel_sql As String
        Dim sel_cmd As New SqlCommand
        Dim sel_reader As SqlDataReader
        Dim dblSaldo As Double
        Dim dblFakturaBetrag As Double
        Dim strFakArt As String
        Dim myConnection As New SqlConnection()

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        ' Only column 4 (Betrag) and column 14 (FakturenArt) are read below, so reordering the
        ' select list breaks the index-based reads.
        sel_sql = "SELECT A.FakturenId, A.FakturenDatum, A.FakturenNummer, A.FakturenText, A.FakturenBetrag as Betrag, 0 as Zahlung, 0 as Saldo, B.Code, A.FakturenBetragFW as BetragFW,"
        sel_sql &= " A.MWSTB1,A.MWSTB2,A.MWSTB3, A.Kommentar, A.WaehrungId, A.FakturenArt "
        sel_sql &= " From  ( mRechnung A left outer Join mWaehrung B on A.WaehrungId = B.WaehrungId ) "
        sel_sql &= " Where A.ProjekteId = @ProjekteId "
        sel_sql &= " Order by A.FakturenNummer "

        Try

            dblSaldo = 0

            sel_cmd.Connection = myConnection
            sel_cmd.CommandText = sel_sql

            ' The project filter is passed as a parameter, so intProId never becomes part of the
            ' SQL text.
            sel_cmd.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId

            sel_reader = sel_cmd.ExecuteReader()
            Do While sel_reader.Read

                ' A NULL type becomes "0" and falls through to the final Else, which adds the
                ' amount like a normal invoice.
                If sel_reader.IsDBNull(14) Then
                    strFakArt = "0"
                Else
                    strFakArt = sel_reader.GetString(14)
                End If

                ' GetDouble does no conversion, so FakturenBetrag must come back as a SQL float.
                dblFakturaBetrag = sel_reader.GetDouble(4)

                If strFakArt = "1" Or strFakArt = "2" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "3" Then ' Gutschrift
                    ' Type "3" subtracts the absolute amount, so a credit note lowers the balance
                    ' whether it is stored as 30 or -30. Example: 100 (type 1), 30 (type 3) and 20
                    ' (NULL type) give 100 - 30 + 20 = 90.
                    dblSaldo = dblSaldo - Math.Abs(dblFakturaBetrag)
                ElseIf strFakArt = "4" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "5" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "6" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                Else
                    dblSaldo = dblSaldo + dblFakturaBetrag

                End If

            Loop

            sel_reader.Close()


        Catch sql_excp As SqlException

            ' After this message the function still returns dblSaldo, which holds whatever was
            ' summed before the failure.
            MsgBox("Fehler beim Einlesen der offenen Rechnungen: " & sql_excp.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

        End Try

        ' Cleanup runs after the Try in both the success and the SqlException case.
        sel_cmd.Dispose()
        myConnection.Close()

        SaldoFakturen = dblSaldo

    End Function
    ''' <summary>
    ''' Applies the same type rules as SaldoFakturen, filtered by invoice number instead of project.
    ''' All rows sharing that number are summed, and 0 is returned when none match.
    ''' </summary>
    Public Function SaldoFaktura(intFakNr As Long) As Double

        ' berechnet das Saldo einer bestimmten Rechnung

        Dim sel_sql As String
        Dim sel_cmd As New SqlCommand
        Dim sel_reader As SqlDataReader
        Dim dblSaldo As Double
        Dim dblFakturaBetrag As Double
        Dim strFakArt As String
        Dim myConnection As New SqlConnection()

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        sel_sql = "SELECT A.FakturenId, A.FakturenDatum, A.FakturenNummer, A.FakturenText, A.FakturenBetrag as Betrag, 0 as Zahlung, 0 as Saldo, B.Code, A.FakturenBetragFW as BetragFW,"
        sel_sql &= " A.MWSTB1,A.MWSTB2,A.MWSTB3, A.Kommentar, A.WaehrungId, A.FakturenArt "
        sel_sql &= " From  ( mRechnung A left outer Join mWaehrung B on A.WaehrungId = B.WaehrungId ) "
        sel_sql &= " Where A.FakturenNummer = @FakturenNummer "
        sel_sql &= " Order by A.FakturenNummer "

        Try

            dblSaldo = 0

            sel_cmd.Connection = myConnection
            sel_cmd.CommandText = sel_sql

            ' The Long argument is sent as a SQL int parameter, so it must lie within the 32-bit
            ' range.
            sel_cmd.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

            sel_reader = sel_cmd.ExecuteReader()
            Do While sel_reader.Read

                If sel_reader.IsDBNull(14) Then
                    strFakArt = "0"
                Else
                    strFakArt = sel_reader.GetString(14)
                End If

                dblFakturaBetrag = sel_reader.GetDouble(4)

                If strFakArt = "1" Or strFakArt = "2" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "3" Then ' Gutschrift
                    dblSaldo = dblSaldo - Math.Abs(dblFakturaBetrag)
                ElseIf strFakArt = "4" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "5" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                ElseIf strFakArt = "6" Then
                    dblSaldo = dblSaldo + dblFakturaBetrag
                Else
                    dblSaldo = dblSaldo + dblFakturaBetrag

                End If

            Loop

            sel_reader.Close()


        Catch sql_excp As SqlException

            MsgBox("Fehler beim Einlesen der offenen Rechnungen: " & sql_excp.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

        End Try

        sel_cmd.Dispose()
        myConnection.Close()

        SaldoFaktura = dblSaldo

    End Function
    ''' <summary>
    ''' Returns the highest FakturenNummer in mRechnung across all rows, or 0 when the table is
    ''' empty or the query fails.
    ''' </summary>
    Public Function LetzteRechnungsNummer() As Long

        ' liest die letzte Rechnungs-Nr.

        Dim luLetzteRechnungsNummer As Long = 0
        Dim strSelect As String
        Dim sel_cmd As New SqlCommand
        Dim sel_reader As SqlDataReader
        Dim myConnection As New SqlConnection()

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        ' SQL Server sorts NULL lowest, so a descending TOP 1 yields NULL only if every invoice
        ' number is NULL. The IsDBNull check then leaves the result at 0.
        strSelect = "SELECT Top 1 FakturenNummer "
        strSelect &= " From  mRechnung Order by FakturenNummer DESC"

        Try

            sel_cmd.Connection = myConnection
            sel_cmd.CommandText = strSelect


            sel_reader = sel_cmd.ExecuteReader()
            Do While sel_reader.Read
                If Not sel_reader.IsDBNull(0) Then
                    ' GetValue returns an Object that is converted implicitly to Long on
                    ' assignment.
                    luLetzteRechnungsNummer = sel_reader.GetValue(0)
                    Exit Do
                End If
            Loop

            sel_reader.Close()

        Catch sql_excp As SqlException

            MsgBox("Fehler beim Einlesen der letzten Rechnung: " & sql_excp.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

        End Try

        sel_cmd.Dispose()
        myConnection.Close()

        LetzteRechnungsNummer = luLetzteRechnungsNummer

    End Function
    ''' <summary>
    ''' Returns the highest PersonenKonto of the current firm plus 1, so a firm without accounts
    ''' gets 1. It returns 0 when the query fails before any row is read.
    ''' </summary>
    Public Function LesenNaechstePKNr() As Integer

        ' liest die nächste Personenkonto-Nummer

        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim strCmd As String
        Dim intLetztePersonenkontoNr As Integer = 0

        strCmd = "Select PersonenKonto From mProjekte where "
        strCmd &= "FirmaID = @FirmaId" & " Order By PersonenKonto DESC"

        cnn.ConnectionString = myConnectionString

        cnn.Open()
        Try
            cmd.Connection = cnn
            cmd.CommandText = strCmd

            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            reader = cmd.ExecuteReader()
            ' Rows arrive highest first, so the first non-NULL value is the maximum and the loop
            ' stops there. GetInt32 requires an int column.
            Do While reader.Read
                If Not reader.IsDBNull(0) Then
                    intLetztePersonenkontoNr = reader.GetInt32(0)
                    Exit Do
                End If
            Loop

            If intLetztePersonenkontoNr = 9999999999 Then
                MsgBox("Höchste Kunden-Nr. erreicht!", MsgBoxStyle.Exclamation, "SIEMI")
            Else
                ' Example: if the highest existing account is 1005, the next number returned is
                ' 1006.
                intLetztePersonenkontoNr = intLetztePersonenkontoNr + 1
            End If

            reader.Close()

        Catch sql_excp As SqlException
            ' The increment is skipped when an exception occurs, so the caller gets 0 or the
            ' unincremented value.
            MsgBox(sql_excp.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        cmd.Dispose()
        cnn.Close()

        LesenNaechstePKNr = intLetztePersonenkontoNr

    End Function
    ''' <summary>
    ''' Despite its comment, this returns the PersonenKonto of the given project within the current
    ''' firm, not a maximum. It returns 0 when the project is missing, its value is NULL, or the
    ''' query fails.
    ''' </summary>
    Public Function LesenPKNr(intProjekteID As Integer) As Integer

        ' liest die letzte Personenkonto-Nummer

        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim strCmd As String
        Dim intLetztePersonenkontoNr As Integer = 0

        strCmd = "Select PersonenKonto From mProjekte where "
        strCmd &= "FirmaID = @FirmaId" & " AND ProjekteId = @ProjekteId "

        cnn.ConnectionString = myConnectionString
        cnn.Open()
        Try

            cmd.Connection = cnn
            cmd.CommandText = strCmd

            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            cmd.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteID

            reader = cmd.ExecuteReader()
            Do While reader.Read
                If Not reader.IsDBNull(0) Then
                    intLetztePersonenkontoNr = reader.GetInt32(0)
                    Exit Do
                End If
            Loop

            reader.Close()

        Catch ex As DataException
            ' DataException is caught as well as SqlException, and both leave the result at 0 or
            ' the value already read.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        Catch sql_excp As SqlException
            MsgBox(sql_excp.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        cmd.Dispose()
        cnn.Close()

        LesenPKNr = intLetztePersonenkontoNr

    End Function
    ''' <summary>
    ''' FAdressenId is read as text, and the first non-NULL id, ordered by length and then text
    ''' descending, decides the result. A numeric id gives that number plus 1, while a non-numeric
    ''' id or no rows gives 1.
    ''' The number is returned as a string, and a result of 0 or below comes back as "0".
    ''' </summary>
    Public Function LesenNaechsteAdressId() As String

        ' liest die Adress-Nr.

        Dim intLetzteAdressNr As Integer = 0
        Dim strCmd As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand

        strCmd = "Select FAdressenId From mAdressen where "
        ' Sorting by length first makes numeric text compare as numbers. For ids "7", "99" and
        ' "100", the order is "100", "99", "7", so the result is "101" rather than "100" losing to
        ' "99" in a plain text sort.
        strCmd &= "FirmaID = @FirmaId" & " Order By LEN(FAdressenId) DESC, FAdressenId DESC"

        cnn.ConnectionString = myConnectionString
        cnn.Open()

        Try
            cmd.Connection = cnn
            cmd.CommandText = strCmd

            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader = cmd.ExecuteReader()
            Do While reader.Read
                If Not reader.IsDBNull(0) Then
                    If IsNumeric(reader.GetString(0)) Then
                        ' CInt converts the numeric text. Only the first non-NULL row in sort
                        ' order is inspected, and every branch then leaves the loop.
                        intLetzteAdressNr = CInt(reader.GetString(0))
                        Exit Do
                    Else
                        intLetzteAdressNr = 0
                        Exit Do
                    End If
                End If
            Loop
            If intLetzteAdressNr = 9999999999 Then
                MsgBox("Höchste Adress-ID erreicht!", MsgBoxStyle.Exclamation, "SIEMI")
            Else
                intLetzteAdressNr = intLetzteAdressNr + 1
            End If
            reader.Close()
        Catch sql_excp As SqlException
            MsgBox(sql_excp.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        cmd.Dispose()
        cnn.Close()

        If intLetzteAdressNr > 0 Then
            ' The Integer is converted implicitly to the String return type.
            LesenNaechsteAdressId = intLetzteAdressNr
        Else
            LesenNaechsteAdressId = 0
        End If

    End Function
    ''' <summary>
    ''' Returns the largest positive RapporteId without adding 1. It returns 1 when no positive id
    ''' exists or the query fails before a row is read.
    ''' </summary>
    Public Function LesenLetzteRapporteID() As Integer

        ' liest den letzen Rapporte-Eintrag

        Dim strSelect As String
        Dim reader As SqlDataReader
        Dim sel_cmd As New SqlCommand
        Dim intRapporteID As Integer = 1
        Dim cnn As New SqlConnection

        strSelect = "select top 1 RapporteId from mRapporte where RapporteId > 0 Order by RapporteId DESC"

        cnn.ConnectionString = myConnectionString
        cnn.Open()

        Try
            sel_cmd.Connection = cnn
            sel_cmd.CommandText = strSelect

            reader = sel_cmd.ExecuteReader()
            Do While reader.Read
                If Not reader.IsDBNull(0) Then
                    intRapporteID = reader.GetValue(0)
                End If
            Loop

            reader.Close()
        Catch sql_excp As SqlException
            MsgBox("Fehler beim Einlesen der letzten RapporteId! " & sql_excp.Message)
        End Try

        sel_cmd.Dispose()
        cnn.Close()

        LesenLetzteRapporteID = intRapporteID

    End Function
    ''' <summary>
    ''' Treats strAdrGru as a position mask: each character that is not "." at position i becomes a
    ''' group code made of the two-digit position and the character, and the code's description is
    ''' looked up. With bolOhneCode the descriptions are joined by ";". Otherwise the lines "code
    ''' description" are joined by vbCr.
    ''' </summary>
    Public Function LesenAdressenGruppen(strAdrGru As String, Optional bolOhneCode As Boolean = False) As String

        Dim strBuchstabe As String
        Dim strCode As String
        Dim strBez As String
        Dim strText As String
        Dim i As Short

        strText = ""
        If strAdrGru.Length > 0 Then
            For i = 1 To strAdrGru.Length
                strBuchstabe = Mid(strAdrGru, i, 1)
                If strBuchstabe <> "." Then
                    ' Positions below 10 get a leading zero, so "A.C" yields the codes "01A" and
                    ' "03C". Position 10 onwards yields "10x" and so on.
                    If i < 10 Then
                        strCode = "0" & i & strBuchstabe
                    Else
                        strCode = i & strBuchstabe
                    End If
                    ' This makes one database round trip for each non-dot character.
                    strBez = LesenAdressenGruppenBez(strCode)
                    If bolOhneCode Then
                        ' The separator is added only once strText holds non-blank text, so
                        ' leading empty descriptions do not produce leading ";" characters.
                        If strText.Trim.Length = 0 Then
                            strText = strText & strBez
                        Else
                            strText = strText & ";" & strBez
                        End If
                    Else
                        If strText.Trim.Length = 0 Then
                            strText = strText & strCode & " " & strBez
                        Else
                            ' Example without bolOhneCode: "A.C" gives "01A " plus its
                            ' description, then vbCr, then "03C " plus its description.
                            strText = strText & vbCr & strCode & " " & strBez
                        End If
                    End If

                End If
            Next
        End If

        LesenAdressenGruppen = strText

    End Function
    ''' <summary>
    ''' Looks up the Beschreibung for a group code and returns an empty string for empty input or
    ''' when nothing matches. No connection is opened when the input is empty.
    ''' </summary>
    Public Function LesenAdressenGruppenBez(strSuche As String) As String

        Dim strBez As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim strCmd As String

        strBez = ""
        If strSuche.Length > 0 Then

            strCmd = "SELECT Beschreibung from mAdressenGruppen Where Code = @Code "

            cnn.ConnectionString = myConnectionString
            cnn.Open()
            Try
                cmd.Connection = cnn
                cmd.CommandText = strCmd

                ' The code is sent as VarChar(3), matching the three-character codes built by
                ' LesenAdressenGruppen.
                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strSuche


                reader = cmd.ExecuteReader()
                Do While reader.Read
                    If Not IsDBNull(reader.Item(0)) Then
                        ' If several rows share the code, the last one read wins.
                        strBez = reader.GetString(0)
                    End If
                Loop

                reader.Close()

            Catch sql_excp As SqlException
                MsgBox(sql_excp.Message)
            End Try

            cmd.Dispose()
            cnn.Close()
        End If

        LesenAdressenGruppenBez = strBez

    End Function
    ''' <summary>
    ''' Performs the reverse lookup from description to code. It returns an empty string for empty
    ''' input or no match, and the last matching row wins.
    ''' </summary>
    Public Function LesenAdressenGruppenCode(strSuche As String) As String

        Dim strCode As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim strCmd As String

        strCode = ""
        If strSuche.Length > 0 Then

            strCmd = "SELECT Code from mAdressenGruppen Where Beschreibung = @Beschreibung "

            cnn.ConnectionString = myConnectionString
            cnn.Open()
            Try
                cmd.Connection = cnn
                cmd.CommandText = strCmd

                ' The description is sent as VarChar(50).
                cmd.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 50, "Beschreibung").Value = strSuche


                reader = cmd.ExecuteReader()
                Do While reader.Read
                    If Not IsDBNull(reader.Item(0)) Then
                        strCode = reader.GetString(0)
                    End If
                Loop

                reader.Close()

            Catch sql_excp As SqlException
                MsgBox(sql_excp.Message)
            End Try

            cmd.Dispose()
            cnn.Close()
        End If

        LesenAdressenGruppenCode = strCode

    End Function
    ''' <summary>
    ''' Returns the AdressenGruppenId for a code as a string. It returns an empty string for empty
    ''' input, no match, or a caught DataException or SqlException.
    ''' </summary>
    Public Function LesenAdressenGruppenId(strSuche As String) As String

        Dim strCode As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim strCmd As String

        strCode = ""
        If strSuche.Length > 0 Then

            strCmd = "SELECT AdressenGruppenId from mAdressenGruppen Where Code = @Code "

            cnn.ConnectionString = myConnectionString
            cnn.Open()
            Try
                cmd.Connection = cnn
                cmd.CommandText = strCmd

                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strSuche


                reader = cmd.ExecuteReader()
                Do While reader.Read
                    If Not IsDBNull(reader.Item(0)) Then
                        ' GetValue returns an Object that is converted implicitly to String, so a
                        ' numeric id comes back as its text form.
                        strCode = reader.GetValue(0)
                    End If
                Loop

                reader.Close()

            Catch ex As DataException
                MsgBox(ex.Message)
            Catch sql_excp As SqlException
                MsgBox(sql_excp.Message)
            End Try

            cmd.Dispose()
            cnn.Close()
        End If

        LesenAdressenGruppenId = strCode

    End Function

End Module
