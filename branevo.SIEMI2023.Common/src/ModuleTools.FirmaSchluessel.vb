' Provides shared helpers for a larger program: matching project addresses and projects against
' position-coded group strings, single-value lookups in SQL Server tables, building hashed firm
' key strings, and maintaining the login list in mLogin. Every database helper opens its own
' SqlConnection from the module-level myConnectionString and usually filters by the current firm
' in gFirma. A SqlException is shown in a MsgBox and then swallowed, so callers receive the
' default value ("", 0 or False) instead of an exception. AddressGroupRetrival turns a group
' pattern into quoted position tokens, and GruppenText compares those tokens.
' BenutzerLoginListeEin and BenutzerLoginListeAus add and remove the same mLogin rows, keyed by
' firm, user name and product. The key functions depend only on their arguments, so any change to
' the text they assemble changes every key they produce.
Imports System.Data.SqlClient

Partial Public Module ModuleTools

    ''' <summary>
    ''' Liefert den Gruppentext abhängig von den Projektgruppen
    ''' </summary>
    ''' <param name="arrProAddId">Projektadressen Id</param>
    ''' <param name="arrGruppen">Projektgruppen als Array mit Grupen Id</param>
    ''' <param name="strGruppen">Projekte abhängige gruppen (Suchkriterien)</param>
    ''' <param name="bolOder">Nur eine der Gruppen muss erfüllt sein</param>
    ''' <returns>ProjektadressenId's durch Komma getrennt</returns>
    Public Function GruppenText(arrProAddId() As Integer, arrGruppen() As String, strGruppen As String, bolOder As Boolean) As String
        ' arrGruppen and arrProAddId are parallel arrays: the group string at index i belongs to
        ' the address id at index i, so arrProAddId must have at least as many elements as the
        ' loop visits. Both the criterion and each group string are turned into position tokens by
        ' AddressGroupRetrival, and matching counts how many criterion tokens also appear among
        ' the entry's tokens.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim arrA As String
        Dim arrG() As String
        Dim strT() As String
        Dim intTreffer As Integer

        GruppenText = ""
        ' Splitting on ", " undoes the separator that AddressGroupRetrival puts between tokens.
        ' For example, criterion "A.B" gives {"'01A'", "'03B'"}. An empty or all-dot criterion
        ' yields one empty token that no real token equals, so nothing is selected in either mode.
        arrG = Split(AddressGroupRetrival(strGruppen.Trim), ", ")
        For i = LBound(arrGruppen) To UBound(arrGruppen) - 1
            arrA = AddressGroupRetrival(arrGruppen(i).Trim)
            intTreffer = 0
            ' An entry whose group string is empty or all dots gives no tokens, so it is skipped
            ' and never selected.
            If arrA IsNot "" Then
                strT = Split(arrA, ", ")
                For j = LBound(arrG) To UBound(arrG)
                    For k = LBound(strT) To UBound(strT)
                        ' Exit For leaves only the inner k loop. Each criterion token therefore
                        ' adds at most one hit, and intTreffer can never exceed the number of
                        ' criterion tokens.
                        If arrG(j) = strT(k) Then
                            intTreffer += 1
                            Exit For
                        End If
                    Next
                Next

                ' An entry is selected when every criterion token was found (AND mode) or, with
                ' bolOder, when at least one was found. Example: criterion "A.B" and entry "A.C"
                ' give tokens '01A' and '03C'. That is one hit out of two, so the entry is
                ' rejected in AND mode and accepted with bolOder.
                If intTreffer = UBound(arrG) + 1 Or (bolOder And (intTreffer > 0)) Then
                    GruppenText = GruppenText & arrProAddId(i) & ","
                End If
            End If
        Next

        ' Removes the trailing comma added after each selected id, so "12,15," becomes "12,15".
        ' When nothing matched, the result stays "".
        If GruppenText IsNot "" Then
            GruppenText = Left(GruppenText, Len(GruppenText) - 1)
        Else
            GruppenText = ""
        End If

    End Function

    ''' <summary>
    ''' Prüft, ob ein Projekt zu den Projektgruppen passt
    ''' </summary>
    ''' <param name="strProjekteCode">Projektcode</param>
    ''' <returns>True, falls die Projektgruppen des Projekts zu den Gruppen passen</returns>
    Public Function ProjektInGruppe(strProjekteCode As String, strGruppen As String) As Boolean
        Dim strPGruppen As String = ""
        Dim strSql As String
        Dim bolAntwort As Boolean
        Dim i As Integer

        ' Reads the project's group string for the current firm and then compares it character by
        ' character with strGruppen. A blank project code returns False before any connection is
        ' opened.
        If strProjekteCode.Trim.Length > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand

            strSql = "SELECT ProjekteGruppen from mProjekte"
            strSql += " where ProjekteCode = @ProjekteCode and FirmaId = @FirmaId "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4,
                                            "FirmaId").Value = gFirma
                mySqlCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50,
                                            "ProjekteCode").Value = strProjekteCode
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    ' If several rows match, the last non-null value read wins. After a
                    ' SqlException the message is shown and strPGruppen stays "", which makes the
                    ' result False.
                    If Not myReader.IsDBNull(0) Then strPGruppen = myReader.GetString(0)
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        Else
            ProjektInGruppe = False
            Exit Function
        End If

        ' A "." in strGruppen is a wildcard, and every other character must equal the character at
        ' the same position in the project's string. Example: ".B" matches "AB" and "XB" but not
        ' "A", because Mid beyond the end returns "" and that cannot equal "B". A blank strGruppen
        ' runs no iterations, so the result is True whenever the project has any group string.
        If strPGruppen IsNot "" Then
            bolAntwort = True
            For i = 1 To strGruppen.Trim.Length
                If Not Mid(strGruppen, i, 1) = "." Then
                    If Not Mid(strPGruppen, i, 1) = Mid(strGruppen, i, 1) Then
                        bolAntwort = False
                        Exit For
                    End If
                End If
            Next
        Else
            bolAntwort = False
        End If

        ProjektInGruppe = bolAntwort

    End Function

    ''' <summary>
    ''' Liefert Adressgruppen als String ('T01', 'T01', ...) Komma als Seperator
    ''' </summary>
    Public Function AddressGroupRetrival(AddressGroup As String) As String
        Dim i As Integer
        Dim strG As String
        Dim strC As String
        Dim arrSearch As String

        ' Encodes a positional group string as quoted tokens, each a two-digit 1-based position
        ' followed by the letter there, and skips dots. Example: "A.B" becomes "'01A', '03B'".
        ' GruppenText compares these tokens, so the same letter at different positions never
        ' counts as a match.
        strG = AddressGroup

        AddressGroupRetrival = ""
        For i = 0 To strG.Length - 1
            ' Right followed by Left(…, 1) picks the character at zero-based index i.
            strC = Right(strG, strG.Length - i)
            strC = Left(strC, 1)
            'in erste prüfen, ob es sich um eine Adress-Gruppe handelt:
            If Not strC = "." Then
                ' Adding 100 and keeping the last two digits zero-pads the position: position 3
                ' gives "103", which becomes "03". Only the last two digits survive, so position
                ' 100 gives "00".
                arrSearch = (Right(CStr(i + 1 + 100), 2) + strC)
                AddressGroupRetrival = AddressGroupRetrival + "'" & arrSearch & "', "
            End If
        Next

        If AddressGroupRetrival.Trim IsNot "" Then
            ' Trim removes the space of the final ", " and Left then drops its comma. Empty or
            ' all-dot input yields "".
            AddressGroupRetrival = Left(AddressGroupRetrival.Trim, Len(AddressGroupRetrival.Trim) - 1)
        Else
            AddressGroupRetrival = ""
        End If

    End Function

    ''' <summary>
    ''' Liefert zur Faktura-Nr den Projekt-Code
    ''' </summary>
    ''' <param name="strFakNr">FakturaNummer</param>
    ''' <returns>ProjektCode</returns>
    Public Function LesenProjektZuFakturaNr(ByVal strFakNr As String) As String
        Dim strSql As String
        LesenProjektZuFakturaNr = ""
        ' Returns the code of the project that the invoice with this number belongs to, by joining
        ' mRechnung to mProjekte. Blank input returns "" without querying.
        If strFakNr.Trim.Length > 0 Then
            ' CInt raises InvalidCastException for a non-numeric string. This happens before the
            ' connection opens and outside the Try, so callers must pass digits only.
            Dim intFakNr As Integer = CInt(strFakNr)
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand
            strSql = "SELECT mProjekte.ProjekteCode, mRechnung.FakturenNummer "
            strSql += " from mProjekte Inner Join mRechnung On mProjekte.ProjekteId = mRechnung.ProjekteId"
            strSql += " Where mRechnung.FakturenNummer = @FakturenNummer "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4,
                                            "FakturenNummer").Value = intFakNr
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    ' The last non-null ProjekteCode read wins, and "" remains when there is no
                    ' row. GetString needs the column to be text. FakturenNummer is selected but
                    ' never read.
                    If Not myReader.IsDBNull(0) Then LesenProjektZuFakturaNr = myReader.GetString(0)
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()

        End If

    End Function

    ''' <summary>
    ''' Liefert zur Faktura-Nr den Projekt-Id
    ''' </summary>
    ''' <param name="intFakNr">Faktura-Nr als Integer</param>
    ''' <returns>ProjektId</returns>
    Public Function LesenProjektIdZuFakturaNr(ByVal intFakNr As Integer) As Integer
        Dim strSql As String
        LesenProjektIdZuFakturaNr = 0
        ' An invoice number of zero or below returns 0 without querying.
        If intFakNr > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand
            strSql = "SELECT mProjekte.ProjekteId, mRechnung.FakturenNummer "
            strSql += " from mProjekte Inner Join mRechnung On mProjekte.ProjekteId = mRechnung.ProjekteId"
            strSql += " Where mRechnung.FakturenNummer = @FakturenNummer "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4,
                                            "FakturenNummer").Value = intFakNr
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    ' GetValue followed by CInt accepts any integer column type. The result stays
                    ' 0 when no row matches or after a SqlException.
                    If Not myReader.IsDBNull(0) Then LesenProjektIdZuFakturaNr = CInt(myReader.GetValue(0))
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If

    End Function

    ''' <summary>
    ''' Berechnung des 'Firma Schlüssel'
    ''' </summary>
    ''' <param name="strFirma">Firma-Kurzbezeichnung</param>
    ''' <param name="bolFrist">Firma-Frist-Vereinbahrung</param>
    ''' <returns>128-Bit Hash</returns>
    Public Function FncFirmaSchluessel(strFirma As String, bolFrist As Boolean, intGRNA As Integer, intGRJU As Integer) As String
        Dim hashEnc As HashEncryption_Namespace.HashEncryption
        Dim hashString As String
        Dim i As Integer
        Dim intLen As Integer
        Dim strText As String
        Dim strFristSt2 As String
        Dim strGRNA As String
        Dim strGRJU As String

        ' Builds a plain text from the period flag, the two group counts and the firm
        ' abbreviation, passes it to HashEncryption.Convert2ByteArray and renders the bytes with
        ' BitConverter.ToString as uppercase hex pairs joined by hyphens. Every literal and its
        ' order are part of the key, so a stored key only matches if the text is rebuilt exactly
        ' the same way.
        hashEnc = New HashEncryption_Namespace.HashEncryption

        If bolFrist Then strFristSt2 = "Fr" Else strFristSt2 = "FF"
        ' The count goes through CStr and CDbl, gets 1000 added and is converted back with CStr.
        ' So 5 gives "1005" and 0 gives "1000", while a negative count falls below the base: -2
        ' gives "998".
        strGRNA = CStr(1000 + CDbl(CStr(intGRNA)))
        strGRJU = CStr(1000 + CDbl(CStr(intGRJU)))
        intLen = strFirma.Trim.Length
        ' Without a period agreement and with both counts zero, the text is only the firm part.
        ' The condition that guards the suffix is the negation of this one, so the prefix and the
        ' suffix always appear together or not at all.
        If bolFrist = False And intGRNA = 0 And intGRJU = 0 Then
            strText = ""
        Else
            strText = strFristSt2 & strGRJU
        End If

        ' Positions 1, 3, 4, 7 and 8 add only a fixed letter, so the firm's own characters there
        ' do not affect the key. Every other position adds its number followed by its character.
        ' Example: "ABCDE" gives "S2BIE5E". With bolFrist True, intGRJU 2 and intGRNA 3, the full
        ' text is "Fr1002S2BIE5E1003".
        For i = 1 To intLen
            Select Case i
                Case 1
                    strText = strText & "S"
                Case 3
                    strText = strText & "I"
                Case 4
                    strText = strText & "E"
                Case 7
                    strText = strText & "M"
                Case 8
                    strText = strText & "I"
                Case Else
                    strText = strText & CStr(i) & Mid(strFirma, i, 1)
            End Select
        Next

        If (bolFrist = False And intGRNA = 0 And intGRJU = 0) = False Then strText = strText & strGRNA

        ' Only the hex rendering of the bytes is returned, not the text.
        hashString = BitConverter.ToString(hashEnc.Convert2ByteArray(strText))

        FncFirmaSchluessel = hashString

    End Function
    ''' <summary>
    ''' Berechnung des 'Firma Schlüssel'
    ''' </summary>
    ''' <param name="strFirma">Firma-Kurzbezeichnung</param>
    ''' <param name="bolFrist">Firma-Frist-Vereinbahrung</param>
    ''' <returns>128-Bit Hash</returns>
    Public Function FncFirmaSchluessel90(strFirma As String, bolFrist As Boolean, intGRNA As Integer, intGRJU As Integer, bolSpez As Boolean, intSIEMI As Integer, intPlaetzeNA As Integer, intPlaetzeJU As Integer) As String
        Dim hashEnc As HashEncryption_Namespace.HashEncryption
        Dim hashString As String
        Dim i As Integer
        Dim intLen As Integer
        Dim strText As String
        Dim strFristSt2 As String
        Dim strGRNA As String
        Dim strGRJU As String
        Dim strSIEMI As String
        Dim strSpez As String

        hashEnc = New HashEncryption_Namespace.HashEncryption

        ' Uses the same firm-part scheme as FncFirmaSchluessel, but the prefix (period flag, JU
        ' block, intSIEMI block) and the suffix (NA block, special flag) are always present. Zero
        ' counts do not drop them. intSIEMI 12 gives "1012".
        strSIEMI = CStr(1000 + CDbl(CStr(intSIEMI)))
        If bolFrist Then strFristSt2 = "Fr" Else strFristSt2 = "FF"
        ' The Integer from CInt is stored in a String by implicit conversion. A seat code follows:
        ' 100 plus the seat count when it is positive, otherwise "101". Zero seats and one seat
        ' therefore encode the same. Example: intGRNA 3 with 5 seats gives "1003105".
        strGRNA = CInt(1000 + intGRNA)
        If intPlaetzeNA > 0 Then strGRNA = strGRNA & CInt(100 + intPlaetzeNA) Else strGRNA = strGRNA & "101"
        strGRJU = CInt(1000 + intGRJU)
        If intPlaetzeJU > 0 Then strGRJU = strGRJU & CInt(100 + intPlaetzeJU) Else strGRJU = strGRJU & "101"
        If bolSpez Then strSpez = "Spe" Else strSpez = "Spf"
        intLen = strFirma.Trim.Length

        ' Example: bolFrist False, intGRJU 1 with no JU seats and intSIEMI 12 give the prefix "FF"
        ' & "1001101" & "1012" = "FF10011011012".
        strText = strFristSt2 & strGRJU & strSIEMI
        For i = 1 To intLen
            Select Case i
                Case 1
                    strText = strText & "S"
                Case 3
                    strText = strText & "I"
                Case 4
                    strText = strText & "E"
                Case 7
                    strText = strText & "M"
                Case 8
                    strText = strText & "I"
                Case Else
                    strText = strText & CStr(i) & Mid(strFirma, i, 1)
            End Select
        Next
        ' The NA block and then "Spe" or "Spf" close the text after the firm part.
        strText = strText + strGRNA + strSpez

        hashString = BitConverter.ToString(hashEnc.Convert2ByteArray(strText))

        FncFirmaSchluessel90 = hashString

    End Function
    ''' <summary>
    ''' Berechnung des 'Firma Schlüssel'
    ''' </summary>
    ''' <param name="strFirma">Firma-Kurzbezeichnung</param>
    ''' <param name="bolFrist">Firma-Frist-Vereinbahrung</param>
    ''' <returns>128-Bit Hash</returns>
    Public Function FncFirmaSchluesselNeu(strFirma As String, bolFrist As Boolean, intGRNA As Integer, intGRJU As Integer,
                                          bolSpez As Boolean, intSIEMI As Integer, intPlaetzeNA As Integer, intPlaetzeJU As Integer,
                                          bolVST As Boolean, bolPend As Boolean, bolOption4 As Boolean, intLinie As Integer, strJahr As String,
                                          intSchnittstelle As Integer) As String
        Dim hashEnc As HashEncryption_Namespace.HashEncryption
        Dim hashString As String
        Dim i As Integer
        Dim intLen As Integer
        Dim strText As String
        Dim strFristSt2 As String
        Dim strGRNA As String
        Dim strGRJU As String
        Dim strSIEMI As String
        Dim strSpez As String
        Dim strVST As String
        Dim strOption4 As String


        ' Extends the layout of FncFirmaSchluessel90 with the VST flag, the option-4 flag, the
        ' line number and the year, and from year 2023 on also the interface number. Because
        ' strJahr changes the bases and a literal, the same inputs give different keys in
        ' different years. CInt(strJahr) raises InvalidCastException when strJahr is not numeric.
        hashEnc = New HashEncryption_Namespace.HashEncryption

        '<AB> Änderung 2022 auf 2023:
        'Vorwert für Firmenverschlüsselung wird geändert:
        'Vorwert 1000 Addition aus Mitarbeiteranzahl wird zu Vorwert 9000
        If CInt(strJahr) >= 2023 Then
            ' Example: intSIEMI 20 gives "9020" from 2023 on and "1020" for earlier years.
            strSIEMI = CStr(9000 + CDbl(CStr(intSIEMI)))
        Else '<AE>
            strSIEMI = CStr(1000 + CDbl(CStr(intSIEMI)))
        End If
        If bolFrist Then strFristSt2 = "Fr" Else strFristSt2 = "FF"

        If bolVST Then strVST = "VS" Else strVST = "vT"
        intLen = strFirma.Trim.Length
        If bolOption4 Then strOption4 = "O4" Else strOption4 = "o4"

        '<AB> Änderung 2022 auf 2023:
        'Vorwert für Firmenverschlüsselung wird geändert:
        'Vorwert 2200 für Gruppe Nänerarbeiten wird Vorwert 2220
        If CInt(strJahr) >= 2023 Then
            strGRNA = CInt(2220 + intGRNA)
        Else '<AE>
            strGRNA = CInt(2200 + intGRNA)
        End If
        ' Same seat code as in FncFirmaSchluessel90. Example: intGRNA 2 with 4 seats gives
        ' "2222104" from 2023 on and "2202104" before.
        If intPlaetzeNA > 0 Then strGRNA = strGRNA & CInt(100 + intPlaetzeNA) Else strGRNA = strGRNA & "101"

        '<AB> Änderung 2022 auf 2023:
        'Vorwert für Firmenverschlüsselung wird geändert:
        'Vorwert 2100 für Gruppe JU wird Vorwert 2110
        If CInt(strJahr) >= 2023 Then
            strGRJU = CInt(2110 + intGRJU)
        Else '<AE>
            strGRJU = CInt(2100 + intGRJU)
        End If
        ' Example: intGRJU 1 with no JU seats gives "2111101" from 2023 on and "2101101" before.
        If intPlaetzeJU > 0 Then strGRJU = strGRJU & CInt(100 + intPlaetzeJU) Else strGRJU = strGRJU & "101"
        If bolSpez Then strSpez = "Spe" Else strSpez = "Spf"

        If strJahr >= "2023" Then
            ' An interface value of -1 is encoded as 0, so -1 and 0 yield the same key. The
            ' parameter is passed ByVal, so the caller's variable is unchanged. Example from 2023
            ' on: "FF" & "2111101" & "9020" & "0".
            If intSchnittstelle = -1 Then
                intSchnittstelle = 0
            End If
            strText = strFristSt2 & strGRJU & strSIEMI & CStr(intSchnittstelle)
        Else
            strText = strFristSt2 & strGRJU & strSIEMI
        End If

        For i = 1 To intLen
            Select Case i
                Case 1
                    strText = strText & "S"
                Case 3
                    strText = strText & "I"
                Case 4
                    strText = strText & "E"
                Case 7
                    strText = strText & "M"
                Case 8
                    strText = strText & "I"
                Case Else
                    strText = strText & CStr(i) & Mid(strFirma, i, 1)
            End Select
        Next
        If strJahr >= "2023" Then  '2023: eingefügt um Faktura-Nr. Listen aus dem Archiv, fixe Einbindung eines SI1
            ' Apart from the year itself, the two suffixes differ only in the literal "ok" versus
            ' "BN". intLinie goes in through CStr without padding, and strJahr is appended exactly
            ' as passed. Example: "2222104" & "Spe" & "ok" & "vT" & "PP" & "O4" & "1" & "2023".
            strText = strText + strGRNA + strSpez + "ok" + strVST + "PP" + strOption4 + CStr(intLinie) + strJahr
        Else
            strText = strText + strGRNA + strSpez + "BN" + strVST + "PP" + strOption4 + CStr(intLinie) + strJahr
        End If

        hashString = BitConverter.ToString(hashEnc.Convert2ByteArray(strText))

        FncFirmaSchluesselNeu = hashString

    End Function
    ''' <summary>
    ''' Checken ob in der Loginliste eingetragen
    ''' </summary>
    ''' <param name="strProdukt">Produktcode</param>
    ''' <returns>true falls bereits vorhanden ansonst false</returns>
    Public Function BenutzerLoginListeEin(strProdukt As String) As Boolean
        Dim intCntE As Int16 = 0
        Dim bolErlaubt As Boolean = False
        Dim bolAntwort As Boolean = False
        Dim bolNeu As Boolean = True
        Dim strSql As String
        Dim intMAId As Integer

        ' Registers the current user and employee for strProdukt in mLogin unless a row of the
        ' same firm and product already names that user or employee. Returns True only when such a
        ' row blocked the entry. It returns False after a successful insert, when gUserId is not
        ' positive (no database access), or after a SqlException in the lookup.
        If gUserId > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand
            Dim mySqlReader As SqlDataReader

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            'Prüfung, ferografica Version < 3.5.4.001-5 (28.08.2014), 
            'mLogin noch kein Feld Produkt (Spalte in Tabelle hat) 
            'gültig für System-ur'tax und Online-ur'tax:
            strSql = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mLogin' and COLUMN_NAME='Produkt'"
            ' The schema query returns a row only if mLogin already has a Produkt column. If the
            ' query itself fails, the connection is reopened and the column is assumed to exist,
            ' so no ALTER is attempted.
            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                Dim mySqlReaderH As SqlDataReader = mySqlCommand.ExecuteReader
                If mySqlReaderH.HasRows Then
                    bolNeu = False
                End If
                mySqlReaderH.Close()
                mySqlCommand.Dispose()
            Catch ex As SqlException
                mySqlConnection.Close()
                mySqlConnection.Open()
                bolNeu = False
            End Try

            'Spalte Produkt in Tabelle mLogin anlegen:
            If bolNeu Then
                ' A failing ALTER is ignored. If the column is still missing, the following SELECT
                ' raises a SqlException, which is reported by the outer handler.
                strSql = "ALTER TABLE mLogin ADD Produkt VARCHAR(10) null"
                Try
                    mySqlCommand.Connection = mySqlConnection
                    mySqlCommand.CommandText = strSql
                    mySqlCommand.ExecuteNonQuery()
                    mySqlCommand.Dispose()
                Catch ex As SqlException
                End Try
            End If

            ' The employee id for the short code gKurzz serves both as a duplicate criterion and
            ' as the value inserted.
            intMAId = MitarbeiterIdLesen(gKurzz)

            strSql = "SELECT MitarbeiterId, BenutzerName, Produkt from mLogin "
            strSql += " Where FirmaId = @FirmaId "
            strSql += " AND Produkt = @Produkt "
            Try
                bolErlaubt = True
                bolAntwort = False
                intCntE = 1
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@Produkt", SqlDbType.VarChar, 10,
                                               "Produkt").Value = strProdukt
                mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4,
                                               "FirmaId").Value = gFirma
                mySqlReader = mySqlCommand.ExecuteReader
                If mySqlReader.HasRows Then
                    ' Every matching row is checked, and each hit shows its own message box.
                    ' Because of ElseIf, a row that matches both the user name and the employee
                    ' shows only the user message.
                    While mySqlReader.Read
                        intCntE += 1
                        If mySqlReader.GetString(1) = gBenutzerName Then
                            MsgBox("Benutzer " & gBenutzerName & " bereits eingeloggt!", MsgBoxStyle.Critical)
                            bolAntwort = True
                            bolErlaubt = False
                        ElseIf mySqlReader.GetValue(0) = intMAId Then
                            MsgBox("Mitarbeiter " & gKurzz & " bereits eingeloggt!", MsgBoxStyle.Critical)
                            bolAntwort = True
                            bolErlaubt = False
                        End If
                    End While
                Else
                    ' With no rows for this firm and product, the login is always allowed.
                    bolErlaubt = True
                End If
                mySqlCommand.Dispose()
                mySqlReader.Close()

                ' bolErlaubt is still True only if no row matched the user name or the employee.
                If bolErlaubt Then
                    strSql = "Insert Into mLogin (FirmaId,MitarbeiterId,BenutzerName,StartZeit,Produkt)"
                    strSql += " Values (@FirmaId2,@MitarbeiterId,@BenutzerName,@StartZeit,@Produkt2) "
                    mySqlCommand.Connection = mySqlConnection
                    mySqlCommand.CommandText = strSql
                    ' The INSERT reuses the command object whose Parameters collection already
                    ' holds @FirmaId and @Produkt from the SELECT, so it binds its values under
                    ' the new names @FirmaId2 and @Produkt2.
                    mySqlCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4,
                                                "FirmaId").Value = gFirma
                    mySqlCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4,
                                                "MitarbeiterId").Value = intMAId
                    mySqlCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50,
                                                "BenutzerName").Value = gBenutzerName
                    mySqlCommand.Parameters.Add("@StartZeit", SqlDbType.DateTime, 8,
                                                "StartZeit").Value = Now
                    mySqlCommand.Parameters.Add("@Produkt2", SqlDbType.VarChar, 10,
                                              "Produkt").Value = strProdukt

                    mySqlCommand.ExecuteNonQuery()
                    mySqlCommand.Dispose()
                End If
            Catch ex As SqlException
                ' After a failure no insert follows. bolAntwort keeps whatever the rows read so
                ' far set, so an error before any blocking row returns False.
                MsgBox("Fehler beim Lesen/Speichern in Login-Liste: " & ex.Message,
                       MsgBoxStyle.Critical, "TAX SOFTware Fehlermeldung")
                bolErlaubt = False
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If
        '--Fälle:
        ' 1. Neuer Benutzer, erlaubt ----> Schreiben, False
        ' 2. Identischer Benutzer, verboten ----> kein Schreiben, True
        ' 3. Verschiedene Benutzer, derselbe Mitarbeiter, verboten ---> kein Schreiben, True
        If bolAntwort Then
            BenutzerLoginListeEin = True
        Else
            BenutzerLoginListeEin = False
        End If
    End Function

    ''' <summary>
    ''' Löschen in der Loginliste
    ''' </summary>
    ''' <param name="strProdukt">Produktcode</param>
    ''' <param name="strBenutzerName">Benutzername</param>
    ''' <returns>immer False</returns>
    Public Function BenutzerLoginListeAus(strProdukt As String, strBenutzerName As String) As Boolean
        Dim strSql As String
        Dim bolAntwort As Boolean = False

        ' The guard tests the global gBenutzerName, but the rows deleted are those of the
        ' strBenutzerName argument, which may be a different user.
        If gBenutzerName.Trim.Length > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand

            'bolAntwort als Übergabewert in den Einsprung-Arbeitsmodulen nutzen: 'False=Okay, True = Annulieren

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            '13.04.09 falls im offenen Zustand das Programm beendet wird. Drucker und Benutzer absagen. 
            strSql = "DELETE from mLogin "
            ' With a positive gFirma, only that firm's rows for the user and product are deleted.
            ' Otherwise the user's rows for the product are deleted in every firm. The parameter
            ' block below repeats this test, so the SQL text and the parameters stay in step.
            If gFirma > 0 Then
                strSql += " Where FirmaId = @FirmaId AND "
                strSql += " BenutzerName =  @BenutzerName AND "
                strSql += " Produkt = @Produkt "
            Else
                strSql += " Where BenutzerName = @BenutzerName AND "
                strSql += " Produkt = @Produkt "
            End If
            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                If gFirma > 0 Then
                    mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4,
                                                                 "FirmaId").Value = gFirma
                End If
                mySqlCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50,
                                            "BenutzerName").Value = strBenutzerName
                mySqlCommand.Parameters.Add("@Produkt", SqlDbType.VarChar, 10,
                                            "Produkt").Value = strProdukt
                mySqlCommand.ExecuteNonQuery()

            Catch ex As SqlException
                MsgBox("Fehler beim Löschen aus der Login-Liste: " & ex.Message,
                       MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
            mySqlConnection.Dispose()
        End If

        BenutzerLoginListeAus = bolAntwort

    End Function

    ''' <summary>
    ''' Liefert OrtId zu dPost
    ''' </summary>
    ''' <param name="strOrt">Ort</param>
    ''' <param name="strPLZ">PLZ</param>
    ''' <returns>OrtId</returns>
    Public Function OrtIdLesen(strOrt As String, strPLZ As String) As Integer
        Dim strSql As String
        OrtIdLesen = 0

        ' Both Ort and PLZ must match exactly. Only an empty Ort skips the query, so an empty PLZ
        ' is still looked up. The last row read supplies the id, and 0 remains when no row matches
        ' or after a SqlException.
        If strOrt.Length > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand

            strSql = "SELECT Id from dPost "
            strSql += " Where Ort = @Ort "
            strSql += " and PLZ = @PLZ "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40,
                                           "Ort").Value = strOrt
                mySqlCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10,
                                            "PLZ").Value = strPLZ
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    ' GetInt32 needs Id to be an int column. An InvalidCastException is not caught
                    ' by the SqlException handler.
                    OrtIdLesen = myReader.GetInt32(0)
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Lesen von dPost:" & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If

    End Function

    ''' <summary>
    ''' Liefert Text in Abhängigkeit von Konservencode
    ''' </summary>
    ''' <param name="strCode">Temlate-Code</param>
    ''' <returns>Text in Konserve</returns>
    Public Function TextKonserveLesen(strCode As String) As String
        Dim strSql As String
        TextKonserveLesen = ""

        ' Returns the template text stored under this code for the current firm. An empty code, a
        ' missing row, a NULL text or a SqlException all give "". If several rows match, the last
        ' non-null one wins.
        If strCode.Length > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand

            strSql = "SELECT Text from mTextKonserven "
            strSql += " Where Code = @Code "
            strSql += " and FirmaId = @FirmaId "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4,
                                            "FirmaId").Value = gFirma
                mySqlCommand.Parameters.Add("@Code", SqlDbType.VarChar, 10,
                                            "Code").Value = strCode
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    If Not myReader.IsDBNull(0) Then TextKonserveLesen = myReader.GetString(0)
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Lesen von mTextKonserven:" & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If

    End Function

    ''' <summary>
    ''' Liefert den Id zum Text in Konservencode
    ''' </summary>
    ''' <param name="strCode">Konservencode</param>
    ''' <returns>TextKonservenId</returns>
    Public Function TextKonserveIdLesen(strCode As String) As Integer
        Dim strSql As String
        TextKonserveIdLesen = 0

        ' Uses the same Code and FirmaId filter as TextKonserveLesen. The result is 0 when the
        ' code is empty, no row matches, the id is NULL, or a SqlException occurs. CInt over
        ' GetValue accepts any integer column type.
        If strCode.Length > 0 Then
            Dim mySqlConnection = New SqlConnection
            Dim mySqlCommand = New SqlCommand

            strSql = "SELECT TextKonservenId from mTextKonserven "
            strSql += " Where Code = @Code "
            strSql += " and FirmaId = @FirmaId "

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = strSql
                mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4,
                                            "FirmaId").Value = gFirma
                mySqlCommand.Parameters.Add("@Code", SqlDbType.VarChar, 10,
                                            "Code").Value = strCode
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader()
                While myReader.Read
                    If Not myReader.IsDBNull(0) Then TextKonserveIdLesen = CInt(myReader.GetValue(0))
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Lesen von mTextKonserven:" & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If

    End Function

    ''' <summary>
    ''' Umwandeln von cDate in String TT.MM.JJJJ
    ''' </summary>
    ''' <param name="dteDatum">Datum als cDate</param>
    ''' <returns>String TT.MM.JJJJ</returns>
    Public Function DatumInTTMMJJ(dteDatum As Date) As String
        Dim intT As Integer
        Dim intM As Integer
        Dim intJ As Integer

        ' Day and month are zero-padded to two digits, while the year is written by CStr without
        ' padding. For example, day 3 gives "03" and month 11 stays "11", producing "03.11."
        ' followed by the year digits.
        Dim vStr_Date As String = "01.01.1900"
        If IsDate(dteDatum) Then
            intJ = Year(dteDatum)
            intM = Month(dteDatum)
            intT = DateAndTime.Day(dteDatum)
            If intT < 10 Then
                vStr_Date = "0" + CStr(intT)
            Else
                vStr_Date = CStr(intT)
            End If

            If intM < 10 Then
                vStr_Date = vStr_Date + ".0" + CStr(intM)
            Else
                vStr_Date = vStr_Date + "." + CStr(intM)
            End If
            vStr_Date = vStr_Date + "." + CStr(intJ)
        End If

        DatumInTTMMJJ = vStr_Date

    End Function

End Module
