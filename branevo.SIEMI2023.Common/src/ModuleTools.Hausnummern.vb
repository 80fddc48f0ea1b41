' Splits a house number off the street field of address, bank and company rows, and reads the
' currency code of an invoice. Each of the three Update functions streams one table through a
' reader on its own connection. For each row that has a street but an empty number field, it takes
' the last space-separated word as the number when ZahleninString finds a digit in it, then writes
' street and number back through a second connection opened per row. Numbers longer than five
' characters are cut to five and, for addresses and companies, noted in the returned text. All
' database access goes through the shared myConnectionString, which must be set first.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports System.Text
Imports HashEncryption.HashEncryption

Partial Public Module ModuleTools

#Region "Strasse/Hausnummer"
    ''' <summary>
    ''' Returns one line per address whose number had to be cut, naming its Suchschluessel, or an
    ''' empty string when none was cut. Example: Strasse "Bahnhofstrasse 12a" with no Hausnummer
    ''' splits into "Bahnhofstrasse" and "12a"; "12a" holds a digit and is three characters long, so
    ''' the row gets Strasse "Bahnhofstrasse" and Hausnummer "12a".
    ''' </summary>
    Public Function UpdateHausnummern() As String
        UpdateHausnummern = ""
        Dim strSQLString As String
        ' Two connections are needed because myConnection2 stays busy with the open reader for the
        ' whole loop, and a connection with an open SqlDataReader cannot run the UPDATE. Each
        ' update therefore uses myConnection, opened and closed per row.
        Dim myConnection2 As New SqlClient.SqlConnection
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim str As String
        Dim strNr As String
        Dim strStrasse As String
        Dim arrl() As String = Nothing
        Dim lngId As Integer

        Dim strSuchschluessel As String

        myConnection2.ConnectionString = myConnectionString
        myConnection2.Open()

        myConnection.ConnectionString = myConnectionString
        strSQLString = "SELECT AdressenId, Strasse, Hausnummer, Suchschluessel FROM mAdressen "

        Try
            myCommand.CommandText = strSQLString
            myCommand.Connection = myConnection2
            myCommand.CommandType = CommandType.Text
            Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()
            Do While myReader.Read

                ' Reset per row so a NULL column does not carry the previous row's text into this
                ' row's test or update.
                strStrasse = ""
                strNr = ""
                strSuchschluessel = ""

                If Not arrl Is Nothing Then
                    Array.Clear(arrl, 0, arrl.Length)
                End If

                If Not myReader.IsDBNull(0) Then lngId = myReader.GetValue(0)
                If Not myReader.IsDBNull(1) Then strStrasse = myReader.GetString(1)
                If Not myReader.IsDBNull(2) Then strNr = myReader.GetString(2)
                If Not myReader.IsDBNull(3) Then strSuchschluessel = myReader.GetString(3)


                ' Only rows with a positive id, a non-blank street and a blank number are touched,
                ' so rows that already have a number are skipped on later runs. And does not
                ' short-circuit, but every operand is a set string here, so Trim never meets
                ' Nothing.
                If lngId > 0 And strStrasse.Trim.Length > 0 And strNr.Trim.Length = 0 Then
                    'hier kommt der Teil für die Separierung rein.
                    arrl = Split(strStrasse.Trim, " ")
                    ' A street of a single word has no separable number and is skipped without an
                    ' update.
                    If arrl.Length > 1 Then
                        'die letzte stelle prüfen ob die möglicherweise eine Zahl ist
                        strNr = arrl(arrl.Count - 1)
                        ' The street is the trimmed text minus the last word's length. For
                        ' example, "Weg  5" with two spaces splits into "Weg", "" and "5"; Mid
                        ' keeps "Weg  " and Trim gives "Weg".
                        str = Mid(strStrasse.Trim, 1, strStrasse.Trim.Length - strNr.Length)
                        str = Trim(str)
                        If ZahleninString(strNr) Then
                            ' Example: "Hauptstrasse 123456" gives Hausnummer "12345" and adds a
                            ' note line for this address, since the number parameter is sized for
                            ' five characters.
                            If strNr.Length > 5 Then
                                strNr = Mid(strNr, 1, 5)
                                'Funktion, die sich durch die Adressen arbeitet und in der AdressenId die Strasse feststellt und die Strasse und Nummer ermittelt.
                                UpdateHausnummern = UpdateHausnummern & "** Strasse/Hausnummer überprüfen für " & strSuchschluessel & vbNewLine
                            End If
                        Else
                            ' When the last word has no digit, as in "Am Rain", the whole original
                            ' street is kept and the number stays empty; the row is still written
                            ' back with the same street value.
                            str = strStrasse
                            strNr = ""
                        End If

                        ' Parameter names carry the id as a suffix, e.g. @Strasse42 for row 42;
                        ' the values themselves are still passed as parameters and not spliced
                        ' into the SQL text.
                        strSQLString = "Update mAdressen set Strasse = @Strasse" & lngId & ", "
                        strSQLString = strSQLString & "Hausnummer = @Hausnummer" & lngId & " "
                        strSQLString = strSQLString & " Where AdressenId = @AdressenId" & lngId
                        Try
                            Dim myCommand2 As New SqlClient.SqlCommand()
                            myConnection.Open()
                            myCommand2.CommandText = strSQLString
                            myCommand2.Connection = myConnection
                            myCommand2.CommandType = CommandType.Text

                            ' Sizes 30 and 5 bound the text sent for street and number, matching
                            ' the five-character cut above.
                            myCommand2.Parameters.Add("@Strasse" & lngId, SqlDbType.VarChar, 30, "Strasse").Value = str
                            myCommand2.Parameters.Add("@Hausnummer" & lngId, SqlDbType.VarChar, 5, "Hausnummer").Value = strNr
                            myCommand2.Parameters.Add("@AdressenId" & lngId, SqlDbType.Int, 4, "AdressenId").Value = lngId
                            myCommand2.ExecuteNonQuery()
                            myCommand2.Dispose()
                            myConnection.Close()
                        Catch exSQL As DataException
                            MsgBox("Fehler beim Anpassen der Adresse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                            Exit Do
                        End Try
                    End If
                End If
            Loop

            myCommand.Dispose()
            myReader.Close()
        Catch exSQL As DataException
            MsgBox("Fehler beim Aufteilen der Strasse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection2.Close()
    End Function
    ''' <summary>
    ''' Runs the same pass as UpdateHausnummern over dBank's KundenStrasse and KundenHausnummer,
    ''' keyed by BankId. Numbers over five characters are cut without a note, so the result stays
    ''' the empty string set here.
    ''' </summary>
    Public Function UpdateHausnummernBanken() As String
        UpdateHausnummernBanken = ""
        Dim strSQLString As String
        Dim myConnection2 As New SqlClient.SqlConnection
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim str As String
        Dim strNr As String
        Dim strStrasse As String
        Dim arrl() As String = Nothing
        Dim lngId As Integer
        ' Filled from BankNummer for each row but not used in the split or the update.
        Dim strBankNummer As String

        myConnection2.ConnectionString = myConnectionString
        myConnection2.Open()

        myConnection.ConnectionString = myConnectionString
        strSQLString = "SELECT BankId, KundenStrasse, KundenHausnummer, BankNummer FROM dBank "

        Try
            myCommand.CommandText = strSQLString
            myCommand.Connection = myConnection2
            myCommand.CommandType = CommandType.Text
            Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()
            Do While myReader.Read

                strStrasse = ""
                strNr = ""

                If Not arrl Is Nothing Then
                    Array.Clear(arrl, 0, arrl.Length)
                End If

                If Not myReader.IsDBNull(0) Then lngId = myReader.GetValue(0)
                If Not myReader.IsDBNull(1) Then strStrasse = myReader.GetString(1)
                If Not myReader.IsDBNull(2) Then strNr = myReader.GetString(2)
                If Not myReader.IsDBNull(3) Then strBankNummer = myReader.GetString(3)


                ' Uses the same selection rule as for addresses: positive id, non-blank street,
                ' blank number.
                If lngId > 0 And strStrasse.Trim.Length > 0 And strNr.Trim.Length = 0 Then
                    'hier kommt der Teil für die Separierung rein.
                    arrl = Split(strStrasse.Trim, " ")
                    If arrl.Length > 1 Then
                        'die letzte stelle prüfen ob die möglicherweise eine Zahl ist
                        strNr = arrl(arrl.Count - 1)
                        str = Mid(strStrasse.Trim, 1, strStrasse.Trim.Length - strNr.Length)
                        str = Trim(str)
                        If ZahleninString(strNr) Then
                            If strNr.Length > 5 Then
                                strNr = Mid(strNr, 1, 5)
                            End If
                        Else
                            ' A last word without a digit keeps the full street and an empty
                            ' number, and the row is still rewritten.
                            str = strStrasse
                            strNr = ""
                        End If

                        strSQLString = "Update dBank set KundenStrasse = @KundenStrasse" & lngId & ", "
                        strSQLString = strSQLString & "KundenHausnummer = @KundenHausnummer" & lngId & " "
                        strSQLString = strSQLString & " Where BankId = @BankId" & lngId
                        Try
                            Dim myCommand2 As New SqlClient.SqlCommand()
                            myConnection.Open()
                            myCommand2.CommandText = strSQLString
                            myCommand2.Connection = myConnection
                            myCommand2.CommandType = CommandType.Text

                            myCommand2.Parameters.Add("@KundenStrasse" & lngId, SqlDbType.VarChar, 30, "KundenStrasse").Value = str
                            myCommand2.Parameters.Add("@KundenHausnummer" & lngId, SqlDbType.VarChar, 5, "KundenHausnummer").Value = strNr
                            myCommand2.Parameters.Add("@BankId" & lngId, SqlDbType.Int, 4, "BankId").Value = lngId
                            myCommand2.ExecuteNonQuery()
                            myCommand2.Dispose()
                            myConnection.Close()
                        Catch exSQL As DataException
                            MsgBox("Fehler beim Anpassen der Bank Strasse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                            ' Leaves the loop after the message, so the remaining banks stay
                            ' unsplit.
                            Exit Do
                        End Try
                    End If
                End If
            Loop

            myCommand.Dispose()
            myReader.Close()
        Catch exSQL As DataException
            MsgBox("Fehler beim Aufteilen der Bank Strasse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection2.Close()
    End Function
    ''' <summary>
    ''' Runs the same pass over mFirma2012, keyed by Firma2012Id; a number cut to five characters
    ''' adds a note naming the company's FirmaName.
    ''' </summary>
    Public Function UpdateHausnummernFirmen() As String
        UpdateHausnummernFirmen = ""
        Dim strSQLString As String
        Dim myConnection2 As New SqlClient.SqlConnection
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim str As String
        Dim strNr As String
        Dim strStrasse As String
        Dim arrl() As String = Nothing
        Dim lngId As Integer

        Dim strFirmaName As String

        myConnection2.ConnectionString = myConnectionString
        myConnection2.Open()

        myConnection.ConnectionString = myConnectionString
        strSQLString = "SELECT Firma2012Id, Strasse, Hausnummer, FirmaName FROM mFirma2012 "

        Try
            myCommand.CommandText = strSQLString
            myCommand.Connection = myConnection2
            myCommand.CommandType = CommandType.Text
            Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()
            Do While myReader.Read

                strStrasse = ""
                strNr = ""
                strFirmaName = ""

                If Not arrl Is Nothing Then
                    Array.Clear(arrl, 0, arrl.Length)
                End If

                If Not myReader.IsDBNull(0) Then lngId = myReader.GetValue(0)
                If Not myReader.IsDBNull(1) Then strStrasse = myReader.GetString(1)
                If Not myReader.IsDBNull(2) Then strNr = myReader.GetString(2)
                If Not myReader.IsDBNull(3) Then strFirmaName = myReader.GetString(3)


                ' The selection rule, split and update follow the address pass step for step.
                If lngId > 0 And strStrasse.Trim.Length > 0 And strNr.Trim.Length = 0 Then
                    'hier kommt der Teil für die Separierung rein.
                    arrl = Split(strStrasse.Trim, " ")
                    If arrl.Length > 1 Then
                        'die letzte stelle prüfen ob die möglicherweise eine Zahl ist
                        strNr = arrl(arrl.Count - 1)
                        str = Mid(strStrasse.Trim, 1, strStrasse.Trim.Length - strNr.Length)
                        str = Trim(str)
                        If ZahleninString(strNr) Then
                            If strNr.Length > 5 Then
                                strNr = Mid(strNr, 1, 5)
                                UpdateHausnummernFirmen = UpdateHausnummernFirmen & "** Firma Strasse/Hausnummer überprüfen für " & strFirmaName & vbNewLine
                            End If
                        Else
                            str = strStrasse
                            strNr = ""
                        End If

                        strSQLString = "Update mFirma2012 set Strasse = @Strasse" & lngId & ", "
                        strSQLString = strSQLString & "Hausnummer = @Hausnummer" & lngId & " "
                        strSQLString = strSQLString & " Where Firma2012Id = @Firma2012Id" & lngId
                        Try
                            Dim myCommand2 As New SqlClient.SqlCommand()
                            myConnection.Open()
                            myCommand2.CommandText = strSQLString
                            myCommand2.Connection = myConnection
                            myCommand2.CommandType = CommandType.Text

                            myCommand2.Parameters.Add("@Strasse" & lngId, SqlDbType.VarChar, 30, "Strasse").Value = str
                            myCommand2.Parameters.Add("@Hausnummer" & lngId, SqlDbType.VarChar, 5, "Hausnummer").Value = strNr
                            myCommand2.Parameters.Add("@Firma2012Id" & lngId, SqlDbType.Int, 4, "Firma2012Id").Value = lngId
                            myCommand2.ExecuteNonQuery()
                            myCommand2.Dispose()
                            myConnection.Close()
                        Catch exSQL As DataException
                            MsgBox("Fehler beim Anpassen der Firma Strasse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                            ' Leaves the loop after the message, so the remaining companies stay
                            ' unsplit.
                            Exit Do
                        End Try
                    End If
                End If
            Loop

            myCommand.Dispose()
            myReader.Close()
        Catch exSQL As DataException
            MsgBox("Fehler beim Aufteilen der Firma Strasse/Hausnummer: " & exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection2.Close()
    End Function
    ''' <summary>
    ''' Returns True when at least one single character passes IsNumeric. The loop does not stop
    ''' early and the result only ever flips from False to True. Examples: "12a" and "A3" give True,
    ''' "Nord" gives False, and Nothing or blank text gives False.
    ''' </summary>
    Public Function ZahleninString(ByVal strNr As String) As Boolean
        ZahleninString = False
        Dim strMid As String

        If Not strNr Is Nothing Then
            If strNr.Trim.Length > 0 Then
                Dim i As Short
                For i = 1 To strNr.Length
                    strMid = Mid(strNr, i, 1)
                    If IsNumeric(strMid) Then
                        ZahleninString = True
                    End If
                Next
            End If
        End If
    End Function

#End Region

#Region "Fakturen"
    ''' <summary>
    ''' Returns the currency code of invoice lngFakNr. It falls back to gLeitWaehrung when no
    ''' invoice matches, it has no matching currency row, or the code is NULL. If several rows
    ''' match, the last non-NULL code read wins.
    ''' </summary>
    Public Function WaehrungFakturaLesen(ByVal lngFakNr As Long) As String
        WaehrungFakturaLesen = gLeitWaehrung
        Dim strSQLString As String
        Dim myReader As SqlClient.SqlDataReader
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand

        strSQLString = "select mWaehrung.Code from mRechnung inner join mWaehrung on mRechnung.WaehrungId = mWaehrung.WaehrungId where mRechnung.FakturenNummer = @Fakturennummer"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQLString
            myCommand.Parameters.Add("@Fakturennummer", SqlDbType.Int, 8, "Fakturennummer").Value = lngFakNr
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then WaehrungFakturaLesen = myReader.GetString(0)
            Loop
            myReader.Close()
        Catch exc As Exception
            MsgBox("Fehler beim Einlesen des Mitarbeiters der gewhälten Leistung! " & exc.Message, , gSoftware)
        End Try
        myConnection.Close()
    End Function

#End Region


End Module
