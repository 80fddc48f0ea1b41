' Collects database helpers for project, report and invoice dates, a pending-item lookup,
' report-template path resolution, a null-value cleanup and a check-digit appender. Every database
' helper opens its own SqlConnection from the shared myConnectionString, binds typed parameters,
' reads through a reader or scalar and closes the connection on the normal path, so calls carry no
' state between them. The date readers fall back to a fixed default when no row matches. They show
' a message box on SqlException instead of rethrowing. GetAuswertung also refreshes the global
' gstrHauptPfad as a side effect.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DocumentFormat.OpenXml.Bibliography
Imports combit.Reporting

Partial Module ModuleTools


    ''' <summary>
    ''' Returns the earliest RapporteDatum among the project's FakturenArt '0' report rows inside
    ''' the inclusive date range. TOP 1 with ORDER BY date, then LeistungenCode, picks the earliest
    ''' date and, on ties, the lowest code. With no matching row the result stays
    ''' gBeginnGeschaeftsJahr. With bolVerr set, a first row whose code is 900000 or higher yields
    ''' DateTime.MinValue instead of its date.
    ''' </summary>
    Public Function ErsteLeistungProjektLesen(intProId As Integer, bolVerr As Boolean, dtvonDatum As Date, dtbisDatum As Date) As Date
        Dim strSQL As String
        Dim dt As DateTime
        Dim intLeistenCode As Integer
        dt = gBeginnGeschaeftsJahr

        ' The inner join with mLeistungen supplies the code and drops report rows whose
        ' LeistungenId has no match.
        strSQL = "SELECT TOP 1 mRapporte.RapporteDatum, mLeistungen.LeistungenCode, mRapporte.LeistungenFaktor FROM mRapporte inner join mLeistungen on mRapporte.LeistungenId=mLeistungen.LeistungenId WHERE mRapporte.FakturenArt = '0' AND mRapporte.ProjekteId = @ProjekteId "
        strSQL = strSQL & " AND mRapporte.RapporteDatum >= @vonDatum "
        strSQL = strSQL & " AND mRapporte.RapporteDatum <= @bisDatum "
        ' Excludes rows whose absolute Anzahl is 0.01 or less or whose factor is not positive; for
        ' example, Anzahl -0.005 is dropped while -2 passes.
        If bolVerr Then
            strSQL = strSQL & " And ABS(mRapporte.Anzahl) > 0.01 And mRapporte.LeistungenFaktor > 0"
        End If
        strSQL = strSQL & " Order by mRapporte.RapporteDatum Asc, mLeistungen.LeistungenCode Asc"
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        ' Open runs outside the Try, so a failed connection raises to the caller instead of
        ' showing the message box.
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
            myCommand.Parameters.Add("@vonDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtvonDatum
            myCommand.Parameters.Add("@bisDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtbisDatum
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            ' TOP 1 allows at most one pass; an empty result skips the loop and leaves dt at its
            ' default.
            While myReader.Read()
                ' A null code becomes 999999, which lands in the 900000-and-up branch below, so
                ' with bolVerr such a row returns MinValue.
                If myReader.IsDBNull(1) Then
                    intLeistenCode = 999999       ' wenn Code leer, als interne Leistung betrachten
                Else
                    intLeistenCode = CInt(myReader.GetValue(1))
                End If
                If myReader.IsDBNull(0) Then
                    ' A null date yields today's date whatever bolVerr is.
                    dt = Today.Date
                Else
                    If bolVerr Then
                        ' Worked case with bolVerr: code 1200 returns the row's date, while code
                        ' 950000 returns DateTime.MinValue.
                        If intLeistenCode < 900000 Then
                            dt = myReader.GetDateTime(0)
                        Else
                            dt = System.DateTime.MinValue
                        End If
                    Else
                        dt = myReader.GetDateTime(0)
                    End If
                End If
            End While
            myReader.Close()
        Catch Excp As SqlException
            MsgBox("Fehler beim Einlesen der ältesten offenen Leistung! " & Excp.Message)
        End Try
        ' Cleanup follows the Try, so it runs both on success and after a caught SqlException.
        myCommand.Dispose()
        myConnection.Close()

        ErsteLeistungProjektLesen = dt

    End Function

    ''' <summary>
    ''' Returns the latest RapporteDatum for the project, limited to FakturenArt '0' rows when
    ''' bolOffen is True. The result is DateTime.MinValue when no row matches or the date is null.
    ''' </summary>
    Public Function LetzterRapportEintrag(intProId As Integer, bolOffen As Boolean) As Date
        Dim strSQL As String
        Dim dt As Date
        dt = System.DateTime.MinValue

        If bolOffen Then
            strSQL = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE  FakturenArt = '0' AND ProjekteId = @ProjekteId Order by RapporteDatum Desc"
        Else
            strSQL = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE  ProjekteId = @ProjekteId Order by RapporteDatum Desc"
        End If

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            While myReader.Read()
                If myReader.IsDBNull(0) Then
                    dt = System.DateTime.MinValue
                Else
                    dt = myReader.GetDateTime(0)
                End If
            End While
            myReader.Close()
        Catch Excp As SqlException
            MsgBox("Fehler beim Einlesen der ältesten offenen Leistung! " & Excp.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()

        LetzterRapportEintrag = dt

    End Function

    ''' <summary>
    ''' Returns the earliest RapporteDatum among report rows with FakturenArt '1' and the given
    ''' FakturenNummer. The result is gBeginnGeschaeftsJahr when none exists and today's date when
    ''' the found date is null.
    ''' </summary>
    Public Function ErsteLeistungRechnung(intFakNr As Long) As Date
        Dim strSQL As String
        Dim dt As DateTime
        dt = gBeginnGeschaeftsJahr

        strSQL = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE  FakturenArt = '1' AND FakturenNummer = @FakturenNummer Order by RapporteDatum Asc"

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            While myReader.Read()
                If myReader.IsDBNull(0) Then
                    dt = Today.Date
                Else
                    dt = myReader.GetDateTime(0)
                End If
            End While
            myReader.Close()
        Catch Excp As SqlException
            MsgBox("Fehler beim Einlesen der ersten fakturierten Leistung! " & Excp.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()

        ErsteLeistungRechnung = dt

    End Function


    ''' <summary>
    ''' Returns the FakturenDatum of the project's newest invoice with FakturenArt 1 or 2. When no
    ''' invoice exists or its date is null, it returns the fixed date held in dtDefault.
    ''' </summary>
    Public Function LetzteRechnungProjektLesen(intProId As Integer) As Date
        Dim strSQL As String
        Dim dtDefault As Date
        Dim dt As Date
        ' The string literal is implicitly converted to Date, and the same value serves as both
        ' the no-row and the null-date result.
        dtDefault = "01.01.1900"
        dt = dtDefault

        strSQL = "select top 1 FakturenDatum, FakturenNummer from mRechnung where (FakturenArt=1 or FakturenArt=2) AND ProjekteId = @ProjekteId Order by FakturenDatum DESC"

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            While myReader.Read()
                If myReader.IsDBNull(0) Then
                    dt = dtDefault
                Else
                    dt = myReader.GetDateTime(0)
                End If
            End While
            myReader.Close()
        Catch Excp As SqlException
            MsgBox("Fehler beim Einlesen der letzten Rechnung! " & Excp.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()

        LetzteRechnungProjektLesen = dt

    End Function

    ''' <summary>
    ''' Resolves a report file path by trying candidates in order and returning the first that
    ''' exists. With bolEZ, the first candidate is the Vorlagen folder one level above the main
    ''' document path. Next comes an Auswertungen folder two levels above it, then the LL folder for
    ''' gSoftware under common application data. If none exists, a warning is shown and the last
    ''' candidate is returned anyway.
    ''' </summary>
    Public Function GetAuswertung(strAuswertung As String, Optional bolEZ As Boolean = False) As String
        Dim strPfad As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Branevo AG\" & gSoftware & "\LL\"
        Dim strFile As String = ""
        Dim strPathArray() As String
        Dim i As Short

        ' Refreshes the global main path as a side effect, so later readers of gstrHauptPfad see
        ' this value.
        gstrHauptPfad = LesenPfadDokumente()		' Hauptverzeichnis
        ' Rebuilding from split segments drops trailing levels. For C:\A\B the first loop yields
        ' C:\A\ and the second C:\. For C:\A\B\, the trailing backslash leaves an empty last
        ' segment, giving C:\A\B\ and C:\A\.
        strPathArray = Split(gstrHauptPfad, "\")
        For i = 0 To strPathArray.Length - 2
            strFile = strFile & strPathArray(i) & "\"
        Next i

        If bolEZ Then
            strFile = strFile & "Vorlagen\" & strAuswertung
            If System.IO.File.Exists(strFile) Then
                GetAuswertung = strFile
                ' GoTo weiter jumps past the remaining candidates to the function end and keeps
                ' the value already assigned.
                GoTo weiter
            End If
        End If

        ' The reset is needed because strFile still holds the one-level-up prefix or the Vorlagen
        ' candidate.
        strFile = ""
        For i = 0 To strPathArray.Length - 3
            strFile = strFile & strPathArray(i) & "\"
        Next i
        strFile = strFile & "Auswertungen\" & strAuswertung
        If System.IO.File.Exists(strFile) Then
            GetAuswertung = strFile
            GoTo weiter
        End If

        strFile = strPfad & strAuswertung
        If System.IO.File.Exists(strFile) Then
            GetAuswertung = strFile
            GoTo weiter
        End If

        ' Reached only when every candidate is missing; the message names the LL path, which is
        ' then returned, so callers may receive a path that does not exist.
        MsgBox("Auswertung " & strFile & " nicht vorhanden!", vbExclamation, "SIEMI")
        GetAuswertung = strFile
weiter:
    End Function

    ''' <summary>
    ''' Looks up pending-item rows that match every supplied field and returns the highest matching
    ''' PendenzenListeId. It returns 0 when nothing matches or the query raises a SqlException. Date
    ''' arguments equal to the default Date value count as not set and do not restrict the match.
    ''' </summary>
    Public Function PendenzIdNeuLesen(intPendArtId As Integer, intMitarbeiterId As Integer, intProjekteId As Integer, strBem As String, strPrioritaet As String,
                                      dtEingang As Date, dtErfasst As Date, dtFrist As Date, dtErledigt As Date, dtFristIntern As Date,
                                      strKommentar As String, intVerantId As Integer, intUserId As Integer, strUpdatedDate As String) As Integer
        Dim strSQL As String
        Dim intPendenzId As Integer
        Dim myIdOld As Integer
        Dim i As Integer
        myIdOld = 0
        i = 0

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            strSQL = "SELECT PendenzenListeId from mPendenzenListe where PendenzArtenId = @PendenzArtenId "
            strSQL = strSQL & " AND MitarbeiterId = @MitarbeiterId "
            strSQL = strSQL & " AND ProjekteId = @ProjekteId "
            strSQL = strSQL & " AND Bemerkung = @Bemerkung "
            strSQL = strSQL & " AND Prioritaet = @Prioritaet "
            ' Each optional date adds its condition here and its parameter below under the same
            ' test. The two blocks must stay in step, or the command refers to an undeclared
            ' parameter or carries an extra one.
            If dtEingang <> #12:00:00 AM# Then
                strSQL = strSQL & " AND DatumEingang = @DatumEingang "
            End If
            If dtErfasst <> #12:00:00 AM# Then
                strSQL = strSQL & " AND DatumErfassung = @DatumErfassung "
            End If
            If dtFrist <> #12:00:00 AM# Then
                strSQL = strSQL & " AND DatumFrist = @DatumFrist "
            End If
            If dtErledigt <> #12:00:00 AM# Then
                strSQL = strSQL & " AND DatumErledigt = @DatumErledigt "
            End If
            If dtFristIntern <> #12:00:00 AM# Then
                strSQL = strSQL & " AND FristIntern = @FristIntern "
            End If
            strSQL = strSQL & " AND Kommentar = @Kommentar "
            strSQL = strSQL & " AND VerantwortlicherId = @VerantwortlicherId "
            strSQL = strSQL & " AND UpdatedBy = @Updatedby "
            strSQL = strSQL & " AND UpdatedDate = @UpdatedDate "

            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId").Value = intPendArtId
            myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            myCommand.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 1000, "Bemerkung").Value = strBem
            myCommand.Parameters.Add("@Prioritaet", SqlDbType.VarChar, 3, "Prioritaet").Value = strPrioritaet
            If dtEingang <> #12:00:00 AM# Then
                myCommand.Parameters.Add("@DatumEingang", SqlDbType.DateTime, 8, "DatumEingang").Value = dtEingang
            End If
            If dtErfasst <> #12:00:00 AM# Then
                myCommand.Parameters.Add("@DatumErfassung", SqlDbType.DateTime, 8, "DatumErfassung").Value = dtErfasst
            End If
            If dtFrist <> #12:00:00 AM# Then
                myCommand.Parameters.Add("@DatumFrist", SqlDbType.DateTime, 8, "DatumFrist").Value = dtFrist
            End If
            If dtErledigt <> #12:00:00 AM# Then
                myCommand.Parameters.Add("@DatumErledigt", SqlDbType.DateTime, 8, "DatumErledigt").Value = dtErledigt
            End If
            If dtFristIntern <> #12:00:00 AM# Then
                myCommand.Parameters.Add("@FristIntern", SqlDbType.DateTime, 8, "FristIntern").Value = dtFristIntern
            End If
            myCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 1000, "Kommentar").Value = strKommentar
            myCommand.Parameters.Add("@VerantwortlicherId", SqlDbType.Int, 4, "VerantwortlicherId").Value = intVerantId
            myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = intUserId
            ' UpdatedDate arrives as a string and is bound to a DateTime parameter, so it must
            ' convert when the command runs. The equality match succeeds only when it equals the
            ' stored value exactly.
            myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            ' Counts matches and keeps the largest id, so with several identical rows the largest
            ' id wins.
            myIdOld = 0
            While myReader.Read()
                intPendenzId = CInt(myReader.GetValue(0))
                If intPendenzId > myIdOld Then
                    myIdOld = intPendenzId
                End If
                i = i + 1
            End While
            myReader.Close()
        Catch Excp As SqlException
            MsgBox(Excp.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()

        ' The warning appears only at three or more matches; with two matches the larger id is
        ' returned without notice.
        If i > 2 Then
            MsgBox("Leistung nicht eindeutig! " & vbCr & "Bitte Anhänge kontrollieren!", MsgBoxStyle.Critical, "SIEMI")
        End If

        PendenzIdNeuLesen = myIdOld

    End Function


    ' Die NULL-Werte in der Projekttabelle auf Null setzen
    Sub DefaultWerteSetzen()
        ' Sends three UPDATE statements as one batch through a single ExecuteNonQuery. Rows that
        ' are already non-null are untouched, so repeated calls change nothing further.
        Dim strSQL As String
        Dim myCommand As New SqlCommand
        Dim myConnection As New SqlConnection

        Cursor.Current = Cursors.AppStarting

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        strSQL = "Update mProjekte set PersonenKonto=0 where PersonenKonto is Null "
        strSQL = strSQL & "Update mProjekte set FibuKonto=0 where FibuKonto is Null "
        ' FAdressenId in mAdressen receives an empty string, unlike the two mProjekte columns,
        ' which receive 0.
        strSQL = strSQL & "update mAdressen set FAdressenId='' where FAdressenId is Null "

        Try
            myCommand.CommandText = strSQL
            myCommand.Connection = myConnection
            myCommand.CommandType = CommandType.Text
            myCommand.ExecuteNonQuery()
            myCommand.Dispose()
        Catch Excp As SqlException
            MsgBox("Fehler beim Setzen der Defaultwerte! " & Excp.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            myCommand.Dispose()
            myConnection.Close()
            Exit Sub
        End Try
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Returns True when at least one mRechnung row with this number and FakturenArt '1' or '2'
    ''' exists. Without a Catch, database errors reach the caller, while Finally still disposes the
    ''' command and closes the connection.
    ''' </summary>
    Public Function RechnungsDetailVorhanden(intFakturenNumber As Integer) As Boolean
        Dim strSQL As String
        Dim myCommand1 As New SqlCommand
        Dim myConnection As New SqlConnection
        RechnungsDetailVorhanden = False

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
        strSQL = "select Count(*) From mRechnung where FakturenNummer = @FakturenNummer and ( FakturenArt = '1' or FakturenArt = '2') "
        myCommand1.Connection = myConnection
        myCommand1.CommandText = strSQL
        myCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakturenNumber
        ' ExecuteScalar returns the count as an Object, and the comparison with 0 relies on
        ' late-bound conversion.
        If myCommand1.ExecuteScalar > 0 Then
            RechnungsDetailVorhanden = True
        End If
        Finally
        myCommand1.Dispose()
        myConnection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds a field list from the matching invoice row: ProjekteId, FakturenBetrag, then the VAT
    ''' amount columns, each ending in ';' and left empty when null. If several rows match, the
    ''' first assignment in each pass resets the text, so only the last row remains.
    ''' </summary>
    Public Function RechnungsDetailLesen(intFakturenNumber As Integer) As String
        Dim strSQL As String
        RechnungsDetailLesen = ""
        Dim myCommand1 As New SqlCommand
        Dim myConnection As New SqlConnection

        ' Verbindung zur Datenbank herstellen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
        strSQL = "Select ProjekteId,FakturenBetrag, mwstb1, mwstb2, mwstb6, mwstb7, mwstb9 From mRechnung where FakturenNummer = @FakturenNummer and ( FakturenArt = '1' or FakturenArt = '2') "
        myCommand1.Connection = myConnection
        myCommand1.CommandText = strSQL
        myCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakturenNumber
        Dim myReader As SqlDataReader = myCommand1.ExecuteReader()
        While myReader.Read()
            ' ProjekteId lesen
            If Not myReader.IsDBNull(0) Then
                ' Example: ProjekteId 17, amount 250.5 and null VAT columns give 17;250.5;;;;;
                ' with numbers formatted by CStr under the current culture.
                RechnungsDetailLesen = CStr(myReader.GetInt32(0)) & ";"
            Else
                RechnungsDetailLesen = ";"
            End If
            ' FakturenBetrag lesen
            If Not myReader.IsDBNull(1) Then
                RechnungsDetailLesen = RechnungsDetailLesen & CStr(myReader.GetValue(1)) & ";"
            Else
                RechnungsDetailLesen = RechnungsDetailLesen & ";"
            End If
            ' mwstb1 lesen
            If Not myReader.IsDBNull(2) Then
                RechnungsDetailLesen = RechnungsDetailLesen & CStr(myReader.GetValue(2)) & ";"
            Else
                RechnungsDetailLesen = RechnungsDetailLesen & ";"
            End If
            ' mwstb2 lesen
            If Not myReader.IsDBNull(3) Then
                RechnungsDetailLesen = RechnungsDetailLesen & CStr(myReader.GetValue(3)) & ";"
            Else
                RechnungsDetailLesen = RechnungsDetailLesen & ";"
            End If
            ' mwstb6 lesen
            If Not myReader.IsDBNull(4) Then
                RechnungsDetailLesen = RechnungsDetailLesen & CStr(myReader.GetValue(4)) & ";"
            Else
                RechnungsDetailLesen = RechnungsDetailLesen & ";"
            End If
            ' mwstb7 lesen
            If Not myReader.IsDBNull(5) Then
                RechnungsDetailLesen = RechnungsDetailLesen & CStr(myReader.GetValue(5)) & ";"
            Else
                RechnungsDetailLesen = RechnungsDetailLesen & ";"
            End If
        End While
        myReader.Close()
        Finally
        myConnection.Close()
        myCommand1.Dispose()
        End Try
        ' Any read row leaves at least ';' in the text, so this check fires only when no row
        ' matched and yields the same layout with all fields empty.
        If RechnungsDetailLesen.Trim.Length = 0 Then
            RechnungsDetailLesen = ";;;;;;"
        End If
    End Function

    ''' <summary>
    ''' Appends one check digit to a trimmed digit string. A carry digit strS starts at 0, and for
    ''' each character the carry and the digit form a two-digit number from 0 to 99. The table maps
    ''' that number to the next carry. The final carry c becomes the check digit (10 − c) mod 10.
    ''' </summary>
    Public Function StringMitPruefziffer(ByVal strESR As String) As String
        Dim strS, strC As String
        Dim intD As Short
        Dim i As Short

        strS = "0"
        strC = ""
        ' Trimming comes first, so leading and trailing blanks are neither processed nor returned.
        strESR = strESR.Trim
        For i = 1 To strESR.Length
            ' Concatenating carry and digit builds the table index; for example, carry 7 and digit
            ' 3 give 73. A letter makes CInt throw, and an empty input skips the loop and returns
            ' just 0.
            intD = CInt(strS & Mid(strESR, i, 1))
            ' Übertrag bestimmen
            Select Case intD
                Case 0
                    strS = "0"
                Case 1
                    strS = "9"
                Case 2
                    strS = "4"
                Case 3
                    strS = "6"
                Case 4
                    strS = "8"
                Case 5
                    strS = "2"
                Case 6
                    strS = "7"
                Case 7
                    strS = "1"
                Case 8
                    strS = "3"
                Case 9
                    strS = "5"
                Case 10
                    strS = "9"
                Case 11
                    strS = "4"
                Case 12
                    strS = "6"
                Case 13
                    strS = "8"
                Case 14
                    strS = "2"
                Case 15
                    strS = "7"
                Case 16
                    strS = "1"
                Case 17
                    strS = "3"
                Case 18
                    strS = "5"
                Case 19
                    strS = "0"
                Case 20
                    strS = "4"
                Case 21
                    strS = "6"
                Case 22
                    strS = "8"
                Case 23
                    strS = "2"
                Case 24
                    strS = "7"
                Case 25
                    strS = "1"
                Case 26
                    strS = "3"
                Case 27
                    strS = "5"
                Case 28
                    strS = "0"
                Case 29
                    strS = "9"
                Case 30
                    strS = "6"
                Case 31
                    strS = "8"
                Case 32
                    strS = "2"
                Case 33
                    strS = "7"
                Case 34
                    strS = "1"
                Case 35
                    strS = "3"
                Case 36
                    strS = "5"
                Case 37
                    strS = "0"
                Case 38
                    strS = "9"
                Case 39
                    strS = "4"
                Case 40
                    strS = "8"
                Case 41
                    strS = "2"
                Case 42
                    strS = "7"
                Case 43
                    strS = "1"
                Case 44
                    strS = "3"
                Case 45
                    strS = "5"
                Case 46
                    strS = "0"
                Case 47
                    strS = "9"
                Case 48
                    strS = "4"
                Case 49
                    strS = "6"
                Case 50
                    strS = "2"
                Case 51
                    strS = "7"
                Case 52
                    strS = "1"
                Case 53
                    strS = "3"
                Case 54
                    strS = "5"
                Case 55
                    strS = "0"
                Case 56
                    strS = "9"
                Case 57
                    strS = "4"
                Case 58
                    strS = "6"
                Case 59
                    strS = "8"
                Case 60
                    strS = "7"
                Case 61
                    strS = "1"
                Case 62
                    strS = "3"
                Case 63
                    strS = "5"
                Case 64
                    strS = "0"
                Case 65
                    strS = "9"
                Case 66
                    strS = "4"
                Case 67
                    strS = "6"
                Case 68
                    strS = "8"
                Case 69
                    strS = "2"
                Case 70
                    strS = "1"
                Case 71
                    strS = "3"
                Case 72
                    strS = "5"
                Case 73
                    strS = "0"
                Case 74
                    strS = "9"
                Case 75
                    strS = "4"
                Case 76
                    strS = "6"
                Case 77
                    strS = "8"
                Case 78
                    strS = "2"
                Case 79
                    strS = "7"
                Case 80
                    strS = "3"
                Case 81
                    strS = "5"
                Case 82
                    strS = "0"
                Case 83
                    strS = "9"
                Case 84
                    strS = "4"
                Case 85
                    strS = "6"
                Case 86
                    strS = "8"
                Case 87
                    strS = "2"
                Case 88
                    strS = "7"
                Case 89
                    strS = "1"
                Case 90
                    strS = "5"
                Case 91
                    strS = "0"
                Case 92
                    strS = "9"
                Case 93
                    strS = "4"
                Case 94
                    strS = "6"
                Case 95
                    strS = "8"
                Case 96
                    strS = "2"
                Case 97
                    strS = "7"
                Case 98
                    strS = "1"
                Case 99
                    strS = "3"
            End Select
        Next i
        ' Maps the final carry c to (10 − c) mod 10, so carry 0 gives 0 and carry 3 gives 7. Trace
        ' for input 1: index 01 gives carry 9, check digit 1 and result 11.
        Select Case CInt(strS)
            Case 0
                strC = "0"
            Case 1
                strC = "9"
            Case 2
                strC = "8"
            Case 3
                strC = "7"
            Case 4
                strC = "6"
            Case 5
                strC = "5"
            Case 6
                strC = "4"
            Case 7
                strC = "3"
            Case 8
                strC = "2"
            Case 9
                strC = "1"
        End Select
        StringMitPruefziffer = strESR & strC
    End Function


End Module
