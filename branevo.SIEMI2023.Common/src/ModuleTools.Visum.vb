' Reads and updates report approvals ("Visum") and employee approval dates in SQL Server, proposes
' the next report number, decides whether a report may still be edited, looks up menu names, and
' sets up the German spell checker. Each database routine opens its own SqlConnection from
' myConnectionString, runs one SqlCommand, shows any SqlException in a MsgBox instead of passing
' it on, and then closes the connection. Behaviour also depends on global settings such as
' gJJJJKW, gRapNrVorschlag, gKW, gStatus and gWoerterbuchAus. SpeichernVisum1 calls
' LesenVisum1Ende for each employee before it updates that employee.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.IO
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit

Partial Public Module ModuleTools


#Region "Rapporte"

    ''' <summary>
    ''' Runs the caller's strSQL and collects the first column of every row into an id list. It then
    ''' sets Visum1 on those mRapporte rows to 1 when intVisum is 1, and to 0 for any other value.
    ''' Example: rows 5, 8 and 12 build "5,8,12," and then the update "where RapporteId in
    ''' (5,8,12)". If the query returns no rows, no update is run.
    ''' </summary>
    Public Sub RapporteVisieren(ByVal strSQL As String, ByVal intVisum As Integer)
        Dim strReturn As String = ""

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader


        myConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so a failure to connect goes to the caller
        ' without a message box.
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL

            myReader = myCommand.ExecuteReader

            While myReader.Read
                strReturn = strReturn + CStr(myReader.GetValue(0)) + ","
            End While

            ' The reader must be closed before the same connection runs the update, because a
            ' connection with an open data reader cannot run another command.
            myReader.Close()

            If strReturn.Length > 0 Then
                ' Removes the trailing comma left by the loop, so the IN list is valid.
                strReturn = Left(strReturn, strReturn.Length - 1)

                If intVisum = 1 Then
                    strSQL = "Update mRapporte Set Visum1 = 1 " & _
                             "where RapporteId in (" + strReturn + ")"
                Else
                    strSQL = "Update mRapporte Set Visum1 = 0 " & _
                             "where RapporteId in (" + strReturn + ")"
                End If

                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL

                myCommand.ExecuteNonQuery()
            End If


        Catch SqlEx As SqlClient.SqlException
            ' If an SqlException occurs during the read or the update, the message is shown and
            ' execution continues to the cleanup below.
            MsgBox("Fehler beim Updaten des Visums!" & SqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        myConnection.Close()
        myCommand.Dispose()
    End Sub

    ''' <summary>
    ''' strMitarbeiter is a comma-separated list of MitarbeiterId values, for example "3,7". For
    ''' each id, DatumVisum1 is set to dtDatum only when the stored date is earlier or NULL. A
    ''' stored date later than dtDatum stays unchanged, so the approval date can only move forward.
    ''' </summary>
    Public Sub SpeichernVisum1(ByVal strMitarbeiter As String, ByVal dtDatum As Date)
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand

        Dim strSQL As String
        Dim strarrMit() As String
        Dim intMitarbeiterId As Integer

        strarrMit = Split(strMitarbeiter, ",")

        If strarrMit.Length > 0 Then
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
            For intCount = 0 To strarrMit.Length - 1
                ' CInt converts each piece of the split list, so every piece must be numeric. A
                ' conversion error is not an SqlException and leaves the loop through the Finally
                ' block.
                intMitarbeiterId = CInt(strarrMit(intCount))
                'Kontrolle ob von Einem schon ein Visum vorhanden ist: Bei vorhandenem Visum keine Speicherung des aktuellen Datums!
                LesenVisum1Ende("", intMitarbeiterId)

                Try
                    ' The WHERE clause does the real guard against overwriting a later date. Both
                    ' date parameters carry the same dtDatum value.
                    strSQL = "Update mMitarbeiter Set DatumVisum1 = @DatumVisum1 " & _
                             "where MitarbeiterId = @MitarbeiterId  and (DatumVisum1 < @DatumVisum1B or DatumVisum1 is NULL) "

                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    ' The same command object is reused in every loop pass, so the old parameters
                    ' must be cleared. Otherwise adding the same names again would fail.
                    myCommand.Parameters.Clear()
                    myCommand.Parameters.Add("@DatumVisum1", SqlDbType.DateTime, 8, "DatumVisum1").Value = dtDatum
                    myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    myCommand.Parameters.Add("@DatumVisum1B", SqlDbType.DateTime, 8, "DatumVisum1").Value = dtDatum

                    myCommand.ExecuteNonQuery()
                Catch SqlEx As SqlClient.SqlException
                    ' An error for one employee shows a message, and the loop goes on with the
                    ' next id.
                    MsgBox("Fehler beim Speichern des Visums im Mitarbeiter!" & SqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
            Next
            Finally
                ' Finally closes the connection even when a non-SQL exception leaves the loop. The
                ' later Close on an already closed SqlConnection has no effect.
                myConnection.Close()
            End Try

        End If

        myCommand.Dispose()
        myConnection.Close()

    End Sub

    ''' <summary>
    ''' Builds the proposed report number. Only when gJJJJKW is True does gRapNrVorschlag choose a
    ''' date-based format: 1 gives year, month and day; 2 gives year and week number gKW; 3 gives
    ''' year and month. Any other value, or gJJJJKW False, uses RapporteNrLesen. Example for mode 1
    ''' in month 3 on day 9: the year followed by "03" and "09".
    ''' </summary>
    Public Function RapportNummerSetzen(ByVal strKurzz As String) As Integer
        Dim strRapNr As String

        'gRapNrVorschlag = (0 = gelesene RapNr, 1 = JJJJMMTT mit gelesener RapNr, 2 = JJJJKW mit gelesener RapNr, 3 = JJJJMM mit gelesener RapNr)
        If gJJJJKW = True Then
            If gRapNrVorschlag = 0 Then
                strRapNr = RapporteNrLesen(strKurzz, "0"c, "1"c)
            ElseIf gRapNrVorschlag = 1 Then
                strRapNr = Year(Now)
                If Month(Date.Today) < 10 Then
                    strRapNr = strRapNr & "0" & Month(Date.Today)
                Else
                    strRapNr = strRapNr & Month(Date.Today)
                End If
                If DateAndTime.Day(Date.Today) < 10 Then
                    strRapNr = strRapNr & "0" & DateAndTime.Day(Date.Today)
                Else
                    strRapNr = strRapNr & DateAndTime.Day(Date.Today)
                End If
            ElseIf gRapNrVorschlag = 2 Then
                ' The week number is padded to two digits, so week 7 gives the year followed by
                ' "07" and week 12 gives the year followed by "12".
                If gKW < 10 Then
                    strRapNr = Year(Now) & "0" & gKW
                Else
                    strRapNr = Year(Now) & gKW
                End If
            ElseIf gRapNrVorschlag = 3 Then
                If Month(Date.Today) < 10 Then
                    strRapNr = Year(Now) & "0" & Month(Date.Today)
                Else
                    strRapNr = Year(Now) & Month(Date.Today)
                End If
            Else
                strRapNr = RapporteNrLesen(strKurzz, "0"c, "1"c)
            End If
        Else
            strRapNr = RapporteNrLesen(strKurzz, "0"c, "1"c)
        End If

        ' A result of "0" or a blank result becomes "1", so the proposal starts at 1.
        If strRapNr = "0" Or strRapNr.Trim = "" Then
            strRapNr = "1"
        End If

        ' The String is converted implicitly to the Integer return type, so strRapNr must hold
        ' numeric text. An eight-digit year-month-day value is still below Int32.MaxValue.
        Return strRapNr

    End Function

    ''' <summary>
    ''' Returns True only when all five checks pass for report intRapNr: employee status, project
    ''' lock, service lock, approval, and not a down-payment entry. boAkonto starts True and the
    ''' other four start False. If the inner joins find no row, the result is False and no message
    ''' is shown.
    ''' </summary>
    Public Function DatenMutierenOK(ByVal intRapNr As Integer) As Boolean
        'Rückgabewert: out = True = OK

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        Dim strSQL As String
        Dim boMitarb As Boolean = False
        Dim boProjekt As Boolean = False
        Dim boLeist As Boolean = False
        Dim boVisum As Boolean = False
        Dim boAkonto As Boolean = True


        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try

            strSQL = "Select mMitarbeiter.Status, mProjekte.Gesperrt, mLeistungen.Gesperrt, mRapporte.Visum1, mRapporte.FakturenArt from mRapporte  "
            strSQL = strSQL & " inner join mMitarbeiter on mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId "
            strSQL = strSQL & " inner join mProjekte on mRapporte.ProjekteId = mProjekte.ProjekteId "
            strSQL = strSQL & " inner join mLeistungen on mRapporte.LeistungenId = mLeistungen.LeistungenId "
            strSQL = strSQL & " where RapporteId = @RapporteId "

            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRapNr

            ' The inner joins return a row only when the report's employee, project and service
            ' all exist.
            myReader = myCommand.ExecuteReader

            While myReader.Read
                '4.3.6.2 Test Status Mitarbeiter
                If myReader.IsDBNull(0) = False Then
                    ' A status of "0" counts as active. Any other non-null value blocks editing
                    ' and shows its own message. A NULL status leaves boMitarb False.
                    If myReader.GetString(0) = "0" Then
                        boMitarb = True
                    Else
                        MsgBox("Mitarbeiter ist gesperrt und kann nicht angepasst werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                End If
                'Test Projekt gesperrt = 0, JA/NEIN = False/True
                If myReader.IsDBNull(1) = False Then
                    If myReader.GetString(1) = "0" Then
                        boProjekt = True
                    Else
                        MsgBox(gProjektBezeichnungEZ & " ist gesperrt und kann nicht angepasst werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                End If
                'Test Leistung gesperrt = 0
                If myReader.IsDBNull(2) = False Then
                    If myReader.GetString(2) = "0" Then
                        boLeist = True
                    Else
                        MsgBox("Leistung ist gesperrt und kann nicht angepasst werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                End If
                'Test Visum1 = JA/NEIN = True/False
                If myReader.IsDBNull(3) = False Then
                    'User = Sachbearbeiter, kein Admin (<7)
                    If myReader.GetBoolean(3) = False Or gStatus < 7 Then
                        ' The check passes when the report is not yet approved or when gStatus is
                        ' below 7. Example: gStatus 5 with Visum1 True passes, while gStatus 7
                        ' with Visum1 True is refused.
                        boVisum = True
                    Else
                        MsgBox("Leistung ist abgegeben und kann nicht angepasst werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                Else
                    ' A NULL Visum1 is treated as not approved.
                    boVisum = True
                End If

                'Test ob Akontorechnung: Nicht wählen zur Uebernahme
                If myReader.IsDBNull(4) = False Then
                    'Wenn nicht Akontorechnung
                    If myReader.GetString(4) <> "2" Then
                        boAkonto = True
                    Else
                        ' FakturenArt "2" marks the entry as not selectable. A NULL FakturenArt is
                        ' allowed.
                        boAkonto = False
                        MsgBox("Der Eintrag zur Akontorechnung kann nicht gewählt werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                Else
                    boAkonto = True
                End If
            End While

            myReader.Close()

        Catch SqlEx As SqlClient.SqlException
            ' After an SqlException, the flags keep the values they had reached, so the result is
            ' False unless every check had already passed.
            MsgBox(SqlEx.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        ' Every failed check has already shown its own message box, so one report can produce
        ' several messages before False is returned.
        If boMitarb = True And boProjekt = True And boLeist = True And boVisum = True And boAkonto = True Then
            DatenMutierenOK = True
        Else
            DatenMutierenOK = False
        End If

    End Function

    ''' <summary>
    ''' Reads mMitarbeiter.DatumVisum1, looking up by Kurzzeichen when strKurzz is not blank and by
    ''' MitarbeiterId otherwise. The result is the default Date value when neither key is given,
    ''' when no row matches, when the column is NULL, or when an SqlException occurs.
    ''' </summary>
    Public Function LesenVisum1Ende(ByVal strKurzz As String, ByVal intMitId As Integer) As Date
        Dim dtVisum1Ende As Date = Nothing

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        Dim strSQL As String

        ' strKurzz must not be Nothing, because Trim is called on it. A non-blank strKurzz takes
        ' precedence over intMitId.
        If strKurzz.Trim.Length > 0 Or intMitId > 0 Then

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                strSQL = "Select DatumVisum1 from mMitarbeiter  "
                If strKurzz.Trim.Length > 0 Then
                    strSQL = strSQL & " where Kurzzeichen = @Kurzzeichen "
                Else
                    strSQL = strSQL & " where MitarbeiterId = @MitarbeiterId "
                End If

                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                If strKurzz.Trim.Length > 0 Then
                    ' The parameter is declared as VarChar with size 6, matching how Kurzzeichen
                    ' is compared in the query.
                    myCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz

                Else
                    myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId

                End If

                myReader = myCommand.ExecuteReader

                ' If several employees share the same Kurzzeichen, the date from the last row read
                ' is returned.
                While myReader.Read
                    If myReader.IsDBNull(0) = False Then
                        If IsDate(myReader.GetDateTime(0)) = True Then
                            dtVisum1Ende = myReader.GetDateTime(0)
                        End If
                    End If
                End While

                myReader.Close()

            Catch SqlEx As SqlClient.SqlException
                MsgBox(SqlEx.Message)
            End Try

        End If

        ' This cleanup also runs when no lookup key was given. Closing a connection that was never
        ' opened is allowed.
        myCommand.Dispose()
        myConnection.Close()

        Return dtVisum1Ende

    End Function

    ''' <summary>
    ''' Returns MenuName from mMenu2 for intMenuId. It returns an empty string when the id is zero
    ''' or negative, when no row matches, when the column is NULL, or after an SqlException.
    ''' </summary>
    Public Function LesenMenuName(ByVal intMenuId As Integer) As String
        Dim strMenuName As String = ""

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        Dim strSQL As String

        If intMenuId > 0 Then

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Try
                strSQL = "Select MenuName from mMenu2 "
                strSQL = strSQL & " where MenuId = @MenuId "

                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@MenuId", SqlDbType.Int, 4, "MenuId").Value = intMenuId


                myReader = myCommand.ExecuteReader

                While myReader.Read
                    If myReader.IsDBNull(0) = False Then
                        ' If several rows match, the value from the last row read is kept.
                        strMenuName = myReader.GetString(0)
                    End If
                End While

                myReader.Close()

            Catch SqlEx As SqlClient.SqlException
                MsgBox(SqlEx.Message)
            End Try

        End If

        myCommand.Dispose()
        myConnection.Close()

        Return strMenuName

    End Function

#End Region

    '#Spellchecker
    Public Sub UltraSpellChecker_deutsch(ByVal UltraSpellCheckerSIEMI As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker)

        ' Loads the document path into the global gstrHauptPfad. The value "C:\" is treated as no
        ' document path set, as the message says, and stops before any spell-checker setup.
        gstrHauptPfad = LesenPfadDokumente()
        If gstrHauptPfad = "C:\" Then
            MsgBox("Bitte Dokumentenpfad in Firma bearbeiten angeben! Ohne den Datenpfad können keine neuen Wörter ins Wörterbuch aufgenommen werden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        Try

            ' The file name is appended without a separator, so gstrHauptPfad must end with a
            ' backslash. New words the user adds are stored in this user dictionary.
            UltraSpellCheckerSIEMI.UserDictionary = gstrHauptPfad + "SIEMI_Woerterbuch.dic"

            ' The main German dictionary is expected in the BIN folder under gPfadAnwendung.
            UltraSpellCheckerSIEMI.Dictionary = gPfadAnwendung & "BIN\de-german-v2-whole.dict"

            UltraSpellCheckerSIEMI.SpellOptions.LanguageParser = Infragistics.Win.UltraWinSpellChecker.LanguageType.German

            ' Customizer is reached through the Resources type rather than through the passed
            ' control. The replaced dialog texts therefore apply to every spell-check dialog in
            ' the process, not only this control.
            With Infragistics.Win.UltraWinSpellChecker.Resources.Customizer
                .SetCustomizedString("LS_SpellCheckForm", "Wörterbuch")
                .SetCustomizedString("LS_SpellCheckForm_AccessibleDescription", "Rechtschreibprüfung")
                .SetCustomizedString("LS_SpellCheckForm_btAddToDictionary", "Hinzufügen")
                .SetCustomizedString("LS_SpellCheckForm_btAddToDictionary_AccessibleDescription", "Text zum Wörterbuch hinzufügen")
                .SetCustomizedString("LS_SpellCheckForm_btChange", "Ändern")
                .SetCustomizedString("LS_SpellCheckForm_btChange_AccessibleDescription", "Änderung übernehmen")
                .SetCustomizedString("LS_SpellCheckForm_btChangeAll", "Alle ändern")
                .SetCustomizedString("LS_SpellCheckForm_btChangeAll_AccessibleDescription", "Autokorrektur")
                .SetCustomizedString("LS_SpellCheckForm_btClose_1", "Abbrechen")
                .SetCustomizedString("LS_SpellCheckForm_btClose_1_AccessibleDescription", "Änderungen löschen")
                .SetCustomizedString("LS_SpellCheckForm_btClose_2", "Schliessen")
                .SetCustomizedString("LS_SpellCheckForm_btClose_2_AccessibleDescription", "Rechtschreibprüfung schliessen.")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreAll", "Alle ignorieren")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreAll_AccessibleDescription", "Ignore all instances of the current error.")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreOnce_1", "Einmal ignorieren")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreOnce_1_AccessibleDescription", "Einmal Fehler ignorieren.")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreOnce_2", "Fortsetzen")
                .SetCustomizedString("LS_SpellCheckForm_btIgnoreOnce_2_AccessibleDescription", "Rechtschreibprüfung fortsetzen.")
                .SetCustomizedString("LS_SpellCheckForm_btUndo", "Rückgängig")
                .SetCustomizedString("LS_SpellCheckForm_btUndo_AccessibleDescription", "Letzte Änderung wiederrufen.")
                .SetCustomizedString("LS_SpellCheckForm_Ellipsis", "...")
                .SetCustomizedString("LS_SpellCheckForm_lbChangeTo", "Ändern zu:")
                .SetCustomizedString("LS_SpellCheckForm_lbChangeTo_AccessibleDescription", "Aktuellen Fehler ändern.")
                .SetCustomizedString("LS_SpellCheckForm_lbErrorsFound", "Rechtschreibfehler gefunden")
                .SetCustomizedString("LS_SpellCheckForm_lbSuggestions", "1 Einstellung ändern")
                .SetCustomizedString("SpellCheckerContextSubMenuItem_MoreSuggestions", "Einstellungen ändern")
            End With

        Catch ex As System.IO.DirectoryNotFoundException
            'Wird dort angezeigt, wo Wörterbuch aufgerufen wird
            If gWoerterbuchAus = 0 Then
                ' Only a missing directory is caught here. The notice appears only while
                ' gWoerterbuchAus is 0, and the spell checker stays without its dictionary paths.
                MsgBox("Dokumentenpfad nicht möglich. Das Wörterbuch ist nicht aktiv!", MsgBoxStyle.Information, "SIEMI")
            End If
        End Try

    End Sub

End Module
