' Imports a list of service codes and creates employee records for the admin form, writing to
' mLeistungen and mMitarbeiter through myConnectionString. Both paths stamp rows with gFirma and
' gUserId. Both append progress lines to TxtInfo and show failures in message boxes.
' DatenSpeichernLstCode takes one row of text fields, validates it, and then either updates an
' existing service row or inserts a new one, optionally linking it to a service group.
' BtnMitErstellen_Click reads the firm's addresses and calls DatenSpeichernMitarbeiter once per
' usable address, stopping at the first row that is not saved.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports System.Text
Imports System.Security.Cryptography
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports GemBox.Document
Imports Infragistics.Win.UltraWinEditors.UltraListControlBase
Imports Microsoft.Office.Interop

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves one service-code row given as text fields and returns True only when parsing,
    ''' validation and the database write all succeed. By index: 0 code, 1 short name, 2 VAT id, 3
    ''' group, 4 unit, 5 ledger account, 6 factor, 7 internal value, 8 German text, 9 to 16 the
    ''' eight hourly rates, 18 subcategory; index 17 is not read. An array shorter than 19 entries
    ''' raises an index error, which the Catch reports as a read failure.
    ''' </summary>
    Private Function DatenSpeichernLstCode(ByVal arrLstCode As String()) As Boolean
        Dim strSQL As String
        ' The timestamp is kept as text in the current culture and is reused as UpdatedDate in
        ' both the UPDATE literal and the INSERT parameter.
        Dim strAktuell As String = System.DateTime.Now()
        Dim boolOK As Boolean = True

        Dim intLeistungenId As Integer
        Dim intMWSTId As Integer = 1
        Dim intLstCodeNr As Integer = 0
        Dim intFibuKtoNr As Integer = 0
        Dim intLeistungsGruppeId As Integer = 0
        Dim intLeistungenIdBez As Integer
        Dim strKurzbez As String = ""
        Dim strGruppe As String = ""
        Dim strEinheit As String = ""
        Dim strDeutsch As String = ""
        Dim strSubCat As String = ""
        Dim strLstCodeBez As String
        Dim dblFaktor As Double = 0
        Dim dblIntern As Double = 0
        Dim dblStundenAnsatz1 As Double = 0
        Dim dblStundenAnsatz2 As Double = 0
        Dim dblStundenAnsatz3 As Double = 0
        Dim dblStundenAnsatz4 As Double = 0
        Dim dblStundenAnsatz5 As Double = 0
        Dim dblStundenAnsatz6 As Double = 0
        Dim dblStundenAnsatz7 As Double = 0
        Dim dblStundenAnsatz8 As Double = 0
        Cursor.Current = Cursors.AppStarting
        Try
            ' A non-numeric field leaves its default of zero. Numeric text is converted
            ' implicitly, so a value too large for Integer throws and is handled by the Catch
            ' below.
            If IsNumeric(arrLstCode(0)) = True Then intLstCodeNr = arrLstCode(0)
            ' Mid cuts each text to its column width (50, 1, 4, 100 and 50 characters), matching
            ' the VarChar sizes declared for the parameters; a 60-character short name keeps its
            ' first 50.
            strKurzbez = Mid(arrLstCode(1), 1, 50)
            If IsNumeric(arrLstCode(2)) = True Then
                intMWSTId = arrLstCode(2)
            Else
                ' Only a non-numeric VAT field falls back to 4; a numeric 0 is turned into 1 a few
                ' lines below.
                intMWSTId = 4 'default
            End If
            strGruppe = Mid(arrLstCode(3), 1, 1)
            strEinheit = Mid(arrLstCode(4), 1, 4)
            If IsNumeric(arrLstCode(5)) = True Then intFibuKtoNr = arrLstCode(5)
            If IsNumeric(arrLstCode(6)) = True Then dblFaktor = arrLstCode(6)
            If IsNumeric(arrLstCode(7)) = True Then dblIntern = arrLstCode(7)
            strDeutsch = Mid(arrLstCode(8), 1, 100)
            If IsNumeric(arrLstCode(9)) = True Then dblStundenAnsatz1 = arrLstCode(9)
            If IsNumeric(arrLstCode(10)) = True Then dblStundenAnsatz2 = arrLstCode(10)
            If IsNumeric(arrLstCode(11)) = True Then dblStundenAnsatz3 = arrLstCode(11)
            If IsNumeric(arrLstCode(12)) = True Then dblStundenAnsatz4 = arrLstCode(12)
            If IsNumeric(arrLstCode(13)) = True Then dblStundenAnsatz5 = arrLstCode(13)
            If IsNumeric(arrLstCode(14)) = True Then dblStundenAnsatz6 = arrLstCode(14)
            If IsNumeric(arrLstCode(15)) = True Then dblStundenAnsatz7 = arrLstCode(15)
            If IsNumeric(arrLstCode(16)) = True Then dblStundenAnsatz8 = arrLstCode(16)
            strSubCat = Mid(arrLstCode(18), 1, 50)

            ' Worked cases: an empty VAT field gives 4, "0" gives 1, and "12" passes parsing but
            ' fails the range check of 1 to 10.
            If intMWSTId = 0 Then intMWSTId = 1
            ' The checks run in order and only the first failure is reported. A code of 0 or
            ' 1000000 is rejected, and a short name made only of spaces shows the same code
            ' message.
            If intLstCodeNr < 1 Or intLstCodeNr > 999999 Then
                MsgBox("LeistungenCode " & intLstCodeNr & " ungültig!", MsgBoxStyle.Critical, "SIEMI")
                boolOK = False
            ElseIf strKurzbez.Trim.Length = 0 Then
                MsgBox("LeistungenCode " & intLstCodeNr & " ungültig!", MsgBoxStyle.Critical, "SIEMI")
                boolOK = False
            ElseIf intMWSTId < 1 Or intMWSTId > 10 Then
                MsgBox("MWSTId " & intMWSTId & " ungültig!", MsgBoxStyle.Critical, "SIEMI")
                boolOK = False
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Einlesen der Leistungen! ", MsgBoxStyle.Critical, "SIEMI")
            boolOK = False
        End Try

        ' The group is requested before the row is saved. A result of 0 is only logged, and the
        ' service is still saved without a group.
        If boolOK = True AndAlso strSubCat.Trim.Length > 0 Then
            intLeistungsGruppeId = LeistungsgruppeErstellen(strSubCat)
            If intLeistungsGruppeId = 0 Then
                TxtInfo.Text = TxtInfo.Text & "Leistungsgruppe " & strSubCat & " wurde nicht erstellt!" & vbNewLine
            End If

        End If

        If boolOK = True Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            Dim myCommandLeistungenId As New SqlClient.SqlCommand
            ' Two lookups decide which row is touched: the id that already carries this code, and
            ' the id of the row whose short name matches. The name lookup yields a code, which is
            ' resolved to an id again; a non-numeric result counts as no match.
            intLeistungenId = ModuleTools.LeistungenIdLesen(intLstCodeNr)
            strLstCodeBez = ModuleTools.LeistungenCodeBezLesen(strKurzbez)
            If IsNumeric(strLstCodeBez) = True Then
                intLeistungenIdBez = ModuleTools.LeistungenIdLesen(strLstCodeBez)
            Else
                intLeistungenIdBez = 0
                'Leistungen nicht vorhanden (Mutation nicht möglich)
            End If
            'eigener Code oder fremder Code (Bezeichnung) Daten gefunden

            If (intLeistungenId > 0 And intLeistungenIdBez = intLeistungenId) Then
                'Existiert -> soll mutiert werden (mit eigenem Code)
            ElseIf (intLeistungenId > 0 And intLeistungenIdBez = 0) Then
                'smerge Daten vom fremden Code übernehmen
            ElseIf (intLeistungenId = 0 And intLeistungenIdBez > 0) Then
                ' The name match is adopted only when the code itself is unknown. That row is then
                ' updated and receives the new code. When both ids exist but differ, the code's
                ' own row wins: if code 500 gives id 7 and the name gives id 9, row 7 is updated.
                intLeistungenId = intLeistungenIdBez
            End If
            ' A positive id means an UPDATE of that row; zero means an INSERT with the new code.
            If intLeistungenId > 0 Then
                'MUTATION !!!!!
                strSQL = "UPDATE mLeistungen Set "
                ' Numeric values are concatenated into the statement text, while the four text
                ' columns go through parameters.
                strSQL = strSQL & " LeistungenCode = " & intLstCodeNr & ","
                strSQL = strSQL & " FirmaId = " & gFirma & "," 'im FrmAdmin gehört die Adresse zur eigen Firma, 
                strSQL = strSQL & " MWSTId = " & intMWSTId & ","
                strSQL = strSQL & " Bezeichnung = @Bezeichnung,"
                strSQL = strSQL & " Einheit = @Einheit,"
                strSQL = strSQL & " Gruppe = @Gruppe,"
                strSQL = strSQL & " FibuKonto = " & intFibuKtoNr & ","
                ' InvariantCulture keeps the point as decimal separator. Under a comma culture,
                ' 12.5 would become "12,5", which SQL reads as two separate items in the SET list.
                strSQL = strSQL & " Faktor = " & dblFaktor.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " Intern = " & dblIntern.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " Deutsch = @Deutsch,"
                strSQL = strSQL & " StundenAnsatz1 = " & dblStundenAnsatz1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz2 = " & dblStundenAnsatz2.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz3 = " & dblStundenAnsatz3.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz4 = " & dblStundenAnsatz4.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz5 = " & dblStundenAnsatz5.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz6 = " & dblStundenAnsatz6.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz7 = " & dblStundenAnsatz7.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " StundenAnsatz8 = " & dblStundenAnsatz8.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                strSQL = strSQL & " UpdatedBy = " & gUserId & ","
                ' The timestamp goes into the text as a quoted literal in the client culture's
                ' format, so the server has to parse that format.
                strSQL = strSQL & " UpdatedDate = '" & strAktuell & "',"
                ' An update always resets Status and Gesperrt to '0', whatever they held before.
                strSQL = strSQL & " Status = '0', "
                strSQL = strSQL & " Gesperrt = '0' "
                strSQL = strSQL & " Where LeistungenId = " & intLeistungenId
                ' The parameters cover only the four text columns named in the UPDATE text.
                myCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = strKurzbez
                myCommand.Parameters.Add("@Einheit", SqlDbType.VarChar, 4, "Einheit").Value = strEinheit
                myCommand.Parameters.Add("@Gruppe", SqlDbType.VarChar, 1, "Gruppe").Value = strGruppe
                myCommand.Parameters.Add("@Deutsch", SqlDbType.VarChar, 100, "Deutsch").Value = strDeutsch
                Try
                    myConnection.ConnectionString = myConnectionString
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    myCommand.ExecuteNonQuery()
                    boolOK = True

                    myConnection.Close()
                    TxtInfo.Text = TxtInfo.Text & "- Leistungscode " & intLstCodeNr & " mutiert" & vbNewLine

                Catch ex As Exception
                    ' Closing here as well as in the Try keeps the connection from staying open
                    ' when the statement fails.
                    myConnection.Close()
                    MsgBox("Fehler beim Updaten der Leistungen! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    ' The log line records id, code and short name, so a failed row can be traced
                    ' after a long import.
                    TxtInfo.Text = TxtInfo.Text & ">> Fehler beim Updaten der LeistungenId " & intLeistungenId & " LeistungsCode " & intLstCodeNr & " Bezeichnung " & strKurzbez & "!" & vbNewLine
                    boolOK = False
                End Try
            Else
                'neue Leistungen mit Code = intLstCodeNr
                strSQL = "INSERT INTO mLeistungen (LeistungenCode, FirmaId, MWSTId, Bezeichnung, Gruppe, Einheit, FibuKonto, Faktor, Intern, Deutsch, Gesperrt, "
                strSQL = strSQL & " StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, StundenAnsatz8, StundenAnsatzNr, "
                strSQL = strSQL & " UpdatedBy, UpdatedDate, Status) "
                strSQL = strSQL & " VALUES (@LeistungenCode, @FirmaId, @MWSTId, @Bezeichnung, @Gruppe, @Einheit, @FibuKonto, @Faktor, @Intern, @Deutsch, @Gesperrt, "
                strSQL = strSQL & " @StundenAnsatz1, @StundenAnsatz2, @StundenAnsatz3, @StundenAnsatz4, @StundenAnsatz5, @StundenAnsatz6, @StundenAnsatz7, @StundenAnsatz8, @StundenAnsatzNr, "
                strSQL = strSQL & " @UpdatedBy, @UpdatedDate, @Status)"
                With myCommand
                    ' The INSERT passes every column as a parameter. StundenAnsatzNr starts at 0,
                    ' and Gesperrt and Status start at '0'.
                    .Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intLstCodeNr
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = intMWSTId
                    .Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = strKurzbez
                    .Parameters.Add("@Gruppe", SqlDbType.VarChar, 1, "Gruppe").Value = strGruppe
                    .Parameters.Add("@Einheit", SqlDbType.VarChar, 4, "Einheit").Value = strEinheit
                    .Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "Fibukonto").Value = intFibuKtoNr
                    .Parameters.Add("@Faktor", SqlDbType.Float, 8, "Faktor").Value = dblFaktor
                    .Parameters.Add("@Intern", SqlDbType.Float, 8, "Intern").Value = dblIntern
                    .Parameters.Add("@Deutsch", SqlDbType.VarChar, 100, "Deutsch").Value = strDeutsch
                    .Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"
                    .Parameters.Add("@StundenAnsatz1", SqlDbType.Float, 8, "StundenAnsatz1").Value = dblStundenAnsatz1
                    .Parameters.Add("@StundenAnsatz2", SqlDbType.Float, 8, "StundenAnsatz2").Value = dblStundenAnsatz2
                    .Parameters.Add("@StundenAnsatz3", SqlDbType.Float, 8, "StundenAnsatz3").Value = dblStundenAnsatz3
                    .Parameters.Add("@StundenAnsatz4", SqlDbType.Float, 8, "StundenAnsatz4").Value = dblStundenAnsatz4
                    .Parameters.Add("@StundenAnsatz5", SqlDbType.Float, 8, "StundenAnsatz5").Value = dblStundenAnsatz5
                    .Parameters.Add("@StundenAnsatz6", SqlDbType.Float, 8, "StundenAnsatz6").Value = dblStundenAnsatz6
                    .Parameters.Add("@StundenAnsatz7", SqlDbType.Float, 8, "StundenAnsatz7").Value = dblStundenAnsatz7
                    .Parameters.Add("@StundenAnsatz8", SqlDbType.Float, 8, "StundenAnsatz8").Value = dblStundenAnsatz8
                    .Parameters.Add("@StundenAnsatzNr", SqlDbType.Int, 4, "StundenAnsatzNr").Value = 0
                    .Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    ' The timestamp string is converted by the provider to the SmallDateTime
                    ' parameter type.
                    .Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = strAktuell
                    .Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"
                End With
                Try
                    myConnection.ConnectionString = myConnectionString
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    myCommand.ExecuteNonQuery()
                    boolOK = True
                    myConnection.Close()
                    TxtInfo.Text = TxtInfo.Text & "- Leistung " & intLstCodeNr & " " & strKurzbez & " erstellt" & vbNewLine

                Catch ex As Exception
                    myConnection.Close()
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung 1!")
                    TxtInfo.Text = TxtInfo.Text & ">> Fehler beim Erstellen der Leistung " & intLstCodeNr & vbNewLine
                    boolOK = False
                End Try
            End If
            ' The INSERT does not return the new id, so the id is read back by code before linking
            ' it to the group. This step does not look at boolOK, so it follows either branch.
            If intLeistungsGruppeId > 0 And intLstCodeNr > 0 Then
                intLeistungenId = ModuleTools.LeistungenIdLesen(intLstCodeNr)
                LeistungenInLeistungsgruppeEinfuegen(intLeistungsGruppeId, intLeistungenId)
            End If
        End If
        ' Returns the result of the last stage reached: parsing and validation, then the update or
        ' insert.
        DatenSpeichernLstCode = boolOK
    End Function

    ''' <summary>
    ''' Creates employee records from every address of this firm with FAdressenId set, in Suchschluessel order.
    ''' The run stops at the first address that fails, and an employee that already exists counts as
    ''' a failure.
    ''' </summary>
    Private Sub BtnMitErstellen_Click(sender As Object, e As EventArgs) Handles BtnMitErstellen.Click
        Dim intAdressenId As Integer
        Dim strKurzbez As String
        Dim strSuchschluessel As String
        Dim intZaehler As Integer = 0
        Dim intAbtId As Integer
        Dim strBemerkung As String
        Dim strSQL As String
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myDReader As SqlDataReader

        Try
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            ' Only addresses of the current firm with FAdressenId set are read, ordered by
            ' Suchschluessel, so the log follows that order and the stop point is predictable.
            strSQL = "SELECT AdressenId, Suchschluessel, Kurzadresse, Bemerkung1 FROM mAdressen where not (FAdressenId is NULL) and FirmaId = @FirmaId Order by Suchschluessel"
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The reader keeps myConnection busy for the whole loop. DatenSpeichernMitarbeiter
            ' therefore opens its own connections, because a connection with an open reader cannot
            ' run other commands unless multiple active result sets are enabled.
            myDReader = myCommand.ExecuteReader
            If myDReader.HasRows = True Then
                Do While myDReader.Read
                    ' Values are reset for every row so that a NULL column does not carry over the
                    ' previous row's value.
                    intAdressenId = 0
                    strKurzbez = ""
                    strBemerkung = ""
                    strSuchschluessel = ""
                    If Not myDReader.IsDBNull(0) Then intAdressenId = myDReader.GetValue(0)
                    If Not myDReader.IsDBNull(1) Then strSuchschluessel = (myDReader.GetString(1))
                    If Not myDReader.IsDBNull(2) Then strKurzbez = (myDReader.GetString(2))
                    If Not myDReader.IsDBNull(3) Then strBemerkung = (myDReader.GetString(3))
                    ' Rows without an id or with a blank Kurzadresse are skipped; they are neither
                    ' counted nor stop the run.
                    If intAdressenId > 0 And strKurzbez.Trim.Length > 0 Then

                        ' The department is looked up from the Bemerkung1 text of the address.
                        intAbtId = ModuleTools.AbteilungIdLesen(strBemerkung)
                        ' The counter grows only after a successful insert, so the total equals
                        ' the number of employees created before any stop.
                        If DatenSpeichernMitarbeiter(intAdressenId, strSuchschluessel, strKurzbez, intAbtId) = False Then Exit Do
                        intZaehler = intZaehler + 1
                    End If
                Loop
            Else
                ' With no matching addresses, this message appears and the total below still
                ' reports 0.
                MsgBox("Keine Mitarbeiteradressen vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            End If
            myDReader.Close()
            myConnection.Close()
            TxtInfo.Text = TxtInfo.Text & "Total " & intZaehler & " Mitarbetier übernommen!" & vbNewLine
        Catch ex As SqlException
            myConnection.Close()
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a new employee row was inserted. An existing Kurzzeichen or a failed
    ''' insert returns False. One connection runs the duplicate lookup and a second one runs the
    ''' insert.
    ''' </summary>
    Private Function DatenSpeichernMitarbeiter(ByVal intAdressenId As Integer, ByVal strSuchschluessel As String, ByVal strKurzz As String, ByVal intAbtId As Integer) As Boolean
        Dim strSQL, strSQLAbt As String
        Dim oConnection As New SqlConnection 'Für Mitarbeiter und Adressen
        Dim aConnection As New SqlConnection
        Dim aCommand As New SqlCommand
        Dim oCommand As New SqlCommand
        Dim bool As Boolean = True
        Dim strAktuell As String = System.DateTime.Now()
        Dim intI As Integer
        Try
            oConnection.ConnectionString = myConnectionString
            oConnection.Open()
            strSQL = "SELECT MitarbeiterId, Kurzzeichen from mMitarbeiter where Kurzzeichen = @Kurzzeichen "
            oCommand.Connection = oConnection
            oCommand.CommandText = strSQL
            ' The duplicate check only holds if lookup and insert normalise the sign the same way.
            ' Here both upper-case, trim and keep the first 6 characters.
            oCommand.Parameters.AddWithValue("@Kurzzeichen", Mid(strKurzz.ToUpper.Trim, 1, 6))
            ' ExecuteScalar returns the MitarbeiterId of the first match, or Nothing when none
            ' exists. Nothing compares as 0 in this late-bound comparison, so the insert branch
            ' runs.
            If oCommand.ExecuteScalar > 0 Then
                TxtInfo.Text = TxtInfo.Text & ">> Mitarbeiter " & strKurzz & " mit Adresse " & strSuchschluessel & " bereits vorhanden!" & vbNewLine
                bool = False
            Else
                aConnection.ConnectionString = myConnectionString
                aConnection.Open()
                strSQLAbt = "Insert Into mMitarbeiter (AdressenId, Kurzzeichen, FirmaId, AbteilungId, StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, StundenAnsatz8, "
                strSQLAbt = strSQLAbt & "UpdatedBy, UpdatedDate, Status)"
                ' intI is never assigned and stays 0, so every parameter name ends in 0, such as
                ' @AdressenId0. The same suffix is used in the text and in Parameters.Add, so the
                ' names match.
                strSQLAbt = strSQLAbt & " Values (@AdressenId" & intI & ", @Kurzzeichen" & intI & " ,@FirmaId" & intI & ",@AbteilungId" & intI & ","
                strSQLAbt = strSQLAbt & " @StundenAnsatz1" & intI & ", @StundenAnsatz2" & intI & ", @StundenAnsatz3" & intI & ", @StundenAnsatz4" & intI & ", @StundenAnsatz5" & intI & ", @StundenAnsatz6" & intI & ", @StundenAnsatz7" & intI & ", @StundenAnsatz8" & intI & ", "
                strSQLAbt = strSQLAbt & " @UpdatedBy" & intI & ",@UpdatedDate" & intI & ",@Status" & intI & ")"
                Try
                    With aCommand
                        .Connection = aConnection
                        .CommandText = strSQLAbt
                        .Parameters.Add("@AdressenId" & intI, SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                        .Parameters.Add("@Kurzzeichen" & intI, SqlDbType.VarChar, 6, "Kurzzeichen").Value = Mid(strKurzz.ToUpper.Trim, 1, 6)
                        .Parameters.Add("@FirmaId" & intI, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        .Parameters.Add("@AbteilungId" & intI, SqlDbType.Int, 4, "AbteilungId").Value = intAbtId
                        ' All eight hourly rates of a new employee start at 1.
                        .Parameters.Add("@StundenAnsatz1" & intI, SqlDbType.Float, 8, "StundenAnsatz1").Value = 1
                        .Parameters.Add("@StundenAnsatz2" & intI, SqlDbType.Float, 8, "StundenAnsatz2").Value = 1
                        .Parameters.Add("@StundenAnsatz3" & intI, SqlDbType.Float, 8, "StundenAnsatz3").Value = 1
                        .Parameters.Add("@StundenAnsatz4" & intI, SqlDbType.Float, 8, "StundenAnsatz4").Value = 1
                        .Parameters.Add("@StundenAnsatz5" & intI, SqlDbType.Float, 8, "Stun    denAnsatz5").Value = 1
                        .Parameters.Add("@StundenAnsatz6" & intI, SqlDbType.Float, 8, "StundenAnsatz6").Value = 1
                        .Parameters.Add("@StundenAnsatz7" & intI, SqlDbType.Float, 8, "StundenAnsatz7").Value = 1
                        .Parameters.Add("@StundenAnsatz8" & intI, SqlDbType.Float, 8, "StundenAnsatz8").Value = 1
                        .Parameters.Add("@Updatedby" & intI, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        ' The timestamp string is handed to a DateTime parameter and converted by
                        ' the provider.
                        .Parameters.Add("@UpdatedDate" & intI, SqlDbType.DateTime, 8, "UpdatedDate").Value = strAktuell
                        .Parameters.Add("@Status" & intI, SqlDbType.VarChar, 1, "Status").Value = "0"
                        .ExecuteNonQuery()
                    End With
                Catch ex As SqlException
                    MsgBox("Fehler beim Erstellen des Mitarbeiters " & strSuchschluessel & " :" & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    MsgBox("Erstellung wird abgebrochen!", MsgBoxStyle.Critical, "SIEMI")
                    bool = False
                End Try

                ' The insert command and its connection are released on both the success path and
                ' the SqlException path.
                aCommand.Dispose()
                aConnection.Close()
            End If
            oCommand.Dispose()
            oConnection.Close()
        Catch ex As DataException
            bool = False
        End Try
        DatenSpeichernMitarbeiter = bool
    End Function
End Class
