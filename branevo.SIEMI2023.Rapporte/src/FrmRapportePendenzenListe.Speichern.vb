' Saves the pending item shown in the form to the table mPendenzenListe. When strMode is "Edit" it
' updates the row identified by intPendenzenListeId, and when strMode is "Neu" it inserts a new
' row. DatenSpeichern first calls DatenUeberpruefung; only if that passes does it turn combo box
' texts into ids and bind the control values as SQL parameters. After an update the inputs are
' reset by DatenAnzeigeLoeschen and the page of the current tab is locked. After an insert the id
' from PendenzenListeLetzteNr is stored and the matching grid row is marked for the current tab;
' each successful save ends with strMode set to "".
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Auswertungen
Imports Infragistics.Win.UltraWinEditors
Imports GemBox.Document
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports branevo.SIEMI2023.Stammdaten
Imports Infragistics.Win.Misc

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when validation fails, when the row being edited no longer exists, or when a
    ''' SqlException occurs. It returns True otherwise, which includes the case where strMode is
    ''' neither "Edit" nor "Neu" and nothing is written.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim bolGespeichert As Boolean = True
        Dim iMitarbeiterId As Integer
        Dim iPendenzArtenid As Integer
        Dim strSQL As String
        Dim strSqlCheck As String
        ' Date.Now is turned into text here through implicit conversion. The same value feeds
        ' DatumNeu and UpdatedDate, so both columns of one save get the same timestamp.
        Dim strDatNeu As String = Date.Now
        Dim iProjekteId As Integer
        Dim iVerantwortlicherId As Integer
        Dim iAbteilungId As Integer

        ' DatenUeberpruefung shows its own message and sets focus, so a failure goes straight to
        ' the False result near the end without any database work.
        If DatenUeberpruefung() = True Then
            ' Shows the busy cursor while the id lookups and SQL commands run; the end of the
            ' function resets it.
            Windows.Forms.Cursor.Current = Cursors.AppStarting

            '###############Speichern###################################
            'Ermittle Pendenzartenid
            iPendenzArtenid = PendenzArtenIdLesen(CmbArt.Text.Trim)
            'Ermittle MitarbeiterId
            iMitarbeiterId = MitarbeiterIdLesen(CmbSachbearbeiter.Text.Trim)
            'Ermittle ProjekteId
            iProjekteId = ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)
            'Ermittle VerantwortlicherId
            iVerantwortlicherId = MitarbeiterIdLesen(CmbVerantwortlicher.Text.Trim)
            'Ermittle AbteilungId
            iAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim)

            'Zuletzt eingegebene Werte im Kopf speichern
            If TxtKommentar.Text.Trim.Length > 0 Then strKommentarLast = TxtKommentar.Text.Trim
            ' A blank field leaves the remembered last value unchanged instead of clearing it.
            If TxtBemerkung.Text.Trim.Length > 0 Then strBemerkungLast = TxtBemerkung.Text.Trim

            ' Edit mode also needs a positive id. With strMode "Edit" and id 0, the ElseIf test
            ' for "Neu" fails too, so nothing is saved but the result stays True.
            If strMode = "Edit" And intPendenzenListeId > 0 Then
                '######################################################################
                '#############Update mPendenzen####################################
                '######################################################################
                strSqlCheck = "SELECT PendenzenListeId from mPendenzenListe " &
                              "where PendenzenListeId = @PendenzenListeId1 "

                ' One connection serves both the existence check and the update, and it is closed
                ' on each way out of this branch.
                Dim cnnConnection As New SqlClient.SqlConnection
                Dim cmdUpdate As New SqlClient.SqlCommand
                Dim cmdTest As New SqlClient.SqlCommand

                cnnConnection.ConnectionString = myConnectionString
                cnnConnection.Open()
                cmdTest.Connection = cnnConnection
                cmdTest.CommandText = strSqlCheck

                ' SourceColumn is only used by data adapters, so for this direct command only the
                ' name, type and value matter.
                cmdTest.Parameters.Add("@PendenzenListeId1", SqlDbType.Int, 4, "PendenzenListeId").Value = intPendenzenListeId

                ' The empty Then part means to continue. A row deleted since it was loaded leads
                ' to the message and a False result without saving.
                If cmdTest.ExecuteScalar() > 0 Then
                Else
                    ' Repaints the form before the modal message box appears over it.
                    Refresh()
                    MsgBox("Pendenz wurde gelöscht!", vbExclamation, "SIEMI")
                    cmdTest.Dispose()
                    cnnConnection.Close()
                    Return False
                End If

                cmdTest.Dispose()
                'Updaten
                strSQL = "UPDATE mPendenzenListe Set PendenzArtenId = @PendenzArtenId,"
                strSQL += " MitarbeiterId = @MitarbeiterId, "
                strSQL += " ProjekteId = @ProjekteId, "
                strSQL += " Prioritaet = @Prioritaet, "
                strSQL += " Bemerkung = @Bemerkung, "
                strSQL += " Kommentar = @Kommentar, "
                strSQL += " Jahr = @Jahr, "
                strSQL += " ProzentErledigt = @ProzentErledigt, "
                strSQL += " FallNr = @FallNr, "
                strSQL += " VerantwortlicherId = @VerantwortlicherId, "
                strSQL += " AbteilungId = @AbteilungId, "
                strSQL += " DatumEingang = @DatumEingang, "
                strSQL += " DatumErfassung = @DatumErfassung, "
                strSQL += " DatumFrist = @DatumFrist, "
                strSQL += " DatumErledigt = @DatumErledigt, "
                strSQL += " Monat1 = @Monat1, "
                strSQL += " Monat2 = @Monat2, "
                strSQL += " AnzeigeTageVorher = @AnzeigeTageVorher, "
                strSQL += " WiederholungAnzMte = @WiederholungAnzMte, "
                strSQL += " AusblendenNachTage = @AusblendenNachTage, "
                strSQL += " gelesen = @gelesen, "
                strSQL += " FristIntern = @FristIntern, "
                strSQL += " Dauer = @Dauer, "
                strSQL += " UpdatedBy = @UpdatedBy, "
                strSQL += " UpdatedDate = @UpdatedDate, "
                strSQL += " Status = @Status "
                strSQL += " Where PendenzenListeId = @PendenzenListeId "

                Try
                    cmdUpdate.Connection = cnnConnection
                    cmdUpdate.CommandText = strSQL
                    cmdUpdate.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId").Value = iPendenzArtenid
                    cmdUpdate.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = iMitarbeiterId
                    cmdUpdate.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = iProjekteId
                    cmdUpdate.Parameters.Add("@Prioritaet", SqlDbType.VarChar, 3, "Prioritaet").Value = CmbPrioritaet.Text
                    ' The Bemerkung size depends on gFirmaName: 8000 for one specific company name
                    ' and 1000 for all others. These match the limits that DatenUeberpruefung
                    ' enforces.
                    If gFirmaName = "SIEMI Branevo AG" Then
                        cmdUpdate.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 8000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    Else
                        cmdUpdate.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 1000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    End If

                    cmdUpdate.Parameters.Add("@Kommentar", SqlDbType.VarChar, 1000, "Kommentar").Value = TxtKommentar.Text.Trim
                    ' The year is written as it stands. Validation checks the 2000-2050 range only
                    ' while UneJahr is visible, so a hidden control can save 0.
                    cmdUpdate.Parameters.Add("@Jahr", SqlDbType.Int, 4, "Jahr").Value = UneJahr.Value
                    cmdUpdate.Parameters.Add("@ProzentErledigt", SqlDbType.Int, 4, "ProzentErledigt").Value = UneProzentErledigt.Value
                    cmdUpdate.Parameters.Add("@FallNr", SqlDbType.Int, 4, "FallNr").Value = UneFallNr.Value

                    ' A lookup result of zero or less means nobody was resolved and is written as
                    ' NULL. Department follows the same rule below.
                    If iVerantwortlicherId > 0 Then
                        cmdUpdate.Parameters.Add("@VerantwortlicherId", SqlDbType.Int, 4, "VerantwortlicherId").Value = iVerantwortlicherId
                    Else
                        cmdUpdate.Parameters.Add("@VerantwortlicherId", SqlDbType.Int, 4, "VerantwortlicherId").Value = DBNull.Value
                    End If
                    If iAbteilungId > 0 Then
                        cmdUpdate.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = iAbteilungId
                    Else
                        cmdUpdate.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = DBNull.Value
                    End If

                    ' Empty date pickers hold Nothing, which is how DatenAnzeigeLoeschen leaves
                    ' them, and they become NULL. A set date is passed as text, and the DateTime
                    ' parameter converts it back when the command runs.
                    If DtpDatEingang.Value <> Nothing Then cmdUpdate.Parameters.Add("@DatumEingang", SqlDbType.DateTime, 8, "DatumEingang").Value = CStr(DtpDatEingang.Value) Else cmdUpdate.Parameters.Add("@DatumEingang", SqlDbType.DateTime, 8, "DatumEingang").Value = DBNull.Value
                    If DtpDatErfasst.Value <> Nothing Then cmdUpdate.Parameters.Add("@DatumErfassung", SqlDbType.DateTime, 8, "DatumErfassung").Value = CStr(DtpDatErfasst.Value) Else cmdUpdate.Parameters.Add("@DatumErfassung", SqlDbType.DateTime, 8, "DatumErfassung").Value = DBNull.Value
                    If DtpDatFrist.Value <> Nothing Then cmdUpdate.Parameters.Add("@DatumFrist", SqlDbType.DateTime, 8, "DatumFrist").Value = CStr(DtpDatFrist.Value) Else cmdUpdate.Parameters.Add("@DatumFrist", SqlDbType.DateTime, 8, "DatumFrist").Value = DBNull.Value
                    If DtpDatErledigt.Value <> Nothing Then cmdUpdate.Parameters.Add("@DatumErledigt", SqlDbType.DateTime, 8, "DatumErledigt").Value = CStr(DtpDatErledigt.Value) Else cmdUpdate.Parameters.Add("@DatumErledigt", SqlDbType.DateTime, 8, "DatumErledigt").Value = DBNull.Value

                    ' Monat1 takes its value from CmbErfasstBis and Monat2 from CmbEingangBis,
                    ' each as text of at most 10 characters.
                    cmdUpdate.Parameters.Add("@Monat1", SqlDbType.VarChar, 10, "Monat1").Value = CmbErfasstBis.Text.Trim
                    cmdUpdate.Parameters.Add("@Monat2", SqlDbType.VarChar, 10, "Monat2").Value = CmbEingangBis.Text.Trim
                    cmdUpdate.Parameters.Add("@AnzeigeTageVorher", SqlDbType.Int, 4, "AnzeigeTageVorher").Value = UneAnzeigeTageVorher.Value
                    cmdUpdate.Parameters.Add("@WiederholungAnzMte", SqlDbType.Int, 4, "WiederholungAnzMte").Value = UneWiederholung.Value
                    cmdUpdate.Parameters.Add("@AusblendenNachTage", SqlDbType.Int, 4, "AusblendenNachTage").Value = UneAusbAnzTage.Value

                    ' The checkbox state maps directly to the Bit column.
                    cmdUpdate.Parameters.Add("@gelesen", SqlDbType.Bit, 1, "gelesen").Value = Cbgelesen.Checked

                    If DtpDatFristIntern.Value <> Nothing Then cmdUpdate.Parameters.Add("@FristIntern", SqlDbType.DateTime, 8, "FristIntern").Value = CStr(DtpDatFristIntern.Value) Else cmdUpdate.Parameters.Add("@FristIntern", SqlDbType.DateTime, 8, "FristIntern").Value = DBNull.Value
                    cmdUpdate.Parameters.Add("@Dauer", SqlDbType.Float, 8, "Dauer").Value = UneDauer.Value

                    cmdUpdate.Parameters.Add("@DatumNeu", SqlDbType.DateTime, 8, "DatumNeu").Value = strDatNeu
                    cmdUpdate.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmdUpdate.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatNeu
                    ' The string "0" is converted to the Int type of the parameter when the
                    ' command executes.
                    cmdUpdate.Parameters.Add("@Status", SqlDbType.Int, 4, "Status").Value = "0"

                    ' SqlClient binds parameters by name, so adding the WHERE parameter last does
                    ' not affect matching.
                    cmdUpdate.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intPendenzenListeId
                    cmdUpdate.ExecuteNonQuery()
                    cmdUpdate.Dispose()

                Catch ex As SqlClient.SqlException
                    ' Only SqlException is caught here; other exceptions reach the caller. After
                    ' the message, the connection is released and False is returned, and strMode
                    ' stays "Edit" so the user can save again.
                    MsgBox("Fehler beim Speichern der Pendenzenliste: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    cmdUpdate.Dispose()
                    cnnConnection.Close()
                    cnnConnection.Dispose()
                    Return False
                End Try
                cnnConnection.Close()
                cnnConnection.Dispose()

                ' Clears all inputs after a successful update. This also sets strMode to "" and
                ' disables BtnNeuSave.
                DatenAnzeigeLoeschen()

                ' Tab index 0 locks page 1, index 1 (project) locks page 2, and any other index
                ' locks page 3.
                If TabControl1.SelectedIndex = 0 Then
                    Seite1Sperren()
                ElseIf TabControl1.SelectedIndex = 1 Then 'Projekt
                    Seite2Sperren()
                Else
                    Seite3Sperren()
                End If

                strMode = ""

            ElseIf strMode = "Neu" Then
                '######################################################################
                '#############Insert mPendenzen####################################
                '######################################################################

                Dim cnnConnection As New SqlClient.SqlConnection
                Dim cmdInsert As New SqlClient.SqlCommand
                Dim cmdUpdate As New SqlClient.SqlCommand
                cnnConnection.ConnectionString = myConnectionString
                cnnConnection.Open()

                ' The column list is built from conditions. The optional ids and dates are named
                ' only when they have a value, so the statement gives no value to the columns left
                ' out. Example: with no person responsible, no department and only DatumFrist set,
                ' the list reads ...FallNr, DatumFrist, Monat1, ...
                strSQL = "Insert Into mPendenzenListe (PendenzArtenId, MitarbeiterId, ProjekteId, Prioritaet, Bemerkung, Kommentar, Jahr, ProzentErledigt, FallNr, "

                If iVerantwortlicherId > 0 Then strSQL += "VerantwortlicherId, "

                If iAbteilungId > 0 Then strSQL += "AbteilungId, "

                If DtpDatEingang.Value <> Nothing Then strSQL += "DatumEingang, "
                If DtpDatErfasst.Value <> Nothing Then strSQL += "DatumErfassung, "
                If DtpDatFrist.Value <> Nothing Then strSQL += "DatumFrist, "
                If DtpDatErledigt.Value <> Nothing Then strSQL += "DatumErledigt, "
                If DtpDatFristIntern.Value <> Nothing Then strSQL += "FristIntern, "
                strSQL += "Monat1, " &
                    "Monat2, " &
                    "AnzeigeTageVorher, WiederholungAnzMte, AusblendenNachTage, DatumNeu, Neu, gelesen, Dauer, UpdatedBy, UpdatedDate, Status)"
                ' The VALUES list repeats the same conditions in the same order as the column
                ' list, so each placeholder lines up with its column. A change to one condition
                ' needs the same change here, in the column list and in the parameter block below.
                strSQL += " Values (@PendenzArtenId, @MitarbeiterId, @ProjekteId, @Prioritaet, @Bemerkung, @Kommentar, @Jahr, @ProzentErledigt, @FallNr,  "

                If iVerantwortlicherId > 0 Then strSQL += "@VerantwortlicherId, "

                If iAbteilungId > 0 Then strSQL += "@AbteilungId, "

                If DtpDatEingang.Value <> Nothing Then strSQL += "@DatumEingang, "
                If DtpDatErfasst.Value <> Nothing Then strSQL += "@DatumErfassung, "
                If DtpDatFrist.Value <> Nothing Then strSQL += "@DatumFrist, "
                If DtpDatErledigt.Value <> Nothing Then strSQL += "@DatumErledigt, "
                If DtpDatFristIntern.Value <> Nothing Then strSQL += "@FristIntern, "
                strSQL += "@Monat1, " &
                    "@Monat2, " &
                    "@AnzeigeTageVorher, @WiederholungAnzMte, @AusblendenNachTage, @DatumNeu, @Neu, @gelesen, @Dauer, @UpdatedBy, @UpdatedDate, @Status) "

                Try
                    cmdInsert.Connection = cnnConnection
                    cmdInsert.CommandText = strSQL
                    cmdInsert.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId").Value = iPendenzArtenid
                    cmdInsert.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = iMitarbeiterId
                    cmdInsert.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = iProjekteId
                    cmdInsert.Parameters.Add("@Prioritaet", SqlDbType.VarChar, 3, "Prioritaet").Value = CmbPrioritaet.Text
                    ' The 8000 size applies to the same company name as in the update path; other
                    ' companies get a parameter size of 3000 here.
                    If gFirmaName = "SIEMI Branevo AG" Then
                        cmdInsert.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 8000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    Else
                        cmdInsert.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    End If
                    cmdInsert.Parameters.Add("@Kommentar", SqlDbType.VarChar, 1000, "Kommentar").Value = TxtKommentar.Text.Trim
                    cmdInsert.Parameters.Add("@Jahr", SqlDbType.Int, 4, "Jahr").Value = UneJahr.Value
                    cmdInsert.Parameters.Add("@ProzentErledigt", SqlDbType.Int, 4, "ProzentErledigt").Value = UneProzentErledigt.Value
                    cmdInsert.Parameters.Add("@FallNr", SqlDbType.Int, 4, "FallNr").Value = UneFallNr.Value
                    ' These parameters are added only under the same conditions that put their
                    ' placeholders into the statement text.
                    If iVerantwortlicherId > 0 Then cmdInsert.Parameters.Add("@VerantwortlicherId", SqlDbType.Int, 4, "VerantwortlicherId").Value = iVerantwortlicherId
                    If iAbteilungId > 0 Then cmdInsert.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = iAbteilungId

                    ' Because validation requires a Frist, the DatumFrist parameter is always
                    ' present on this path; the other dates depend on their pickers.
                    If DtpDatEingang.Value <> Nothing Then cmdInsert.Parameters.Add("@DatumEingang", SqlDbType.DateTime, 8, "DatumEingang").Value = CStr(DtpDatEingang.Value)
                    If DtpDatErfasst.Value <> Nothing Then cmdInsert.Parameters.Add("@DatumErfassung", SqlDbType.DateTime, 8, "DatumErfassung").Value = CStr(DtpDatErfasst.Value)
                    If DtpDatFrist.Value <> Nothing Then cmdInsert.Parameters.Add("@DatumFrist", SqlDbType.DateTime, 8, "DatumFrist").Value = CStr(DtpDatFrist.Value)
                    If DtpDatErledigt.Value <> Nothing Then cmdInsert.Parameters.Add("@DatumErledigt", SqlDbType.DateTime, 8, "DatumErledigt").Value = CStr(DtpDatErledigt.Value)
                    If DtpDatFristIntern.Value <> Nothing Then cmdInsert.Parameters.Add("@FristIntern", SqlDbType.DateTime, 8, "FristIntern").Value = CStr(DtpDatFristIntern.Value)


                    cmdInsert.Parameters.Add("@Monat1", SqlDbType.VarChar, 10, "Monat1").Value = CmbErfasstBis.Text.Trim
                    cmdInsert.Parameters.Add("@Monat2", SqlDbType.VarChar, 10, "Monat2").Value = CmbEingangBis.Text.Trim
                    cmdInsert.Parameters.Add("@AnzeigeTageVorher", SqlDbType.Int, 4, "AnzeigeTageVorher").Value = UneAnzeigeTageVorher.Value
                    cmdInsert.Parameters.Add("@WiederholungAnzMte", SqlDbType.Int, 4, "WiederholungAnzMte").Value = UneWiederholung.Value
                    cmdInsert.Parameters.Add("@AusblendenNachTage", SqlDbType.Int, 4, "AusblendenNachTage").Value = UneAusbAnzTage.Value
                    ' The flag "n" is written only on insert; the update path never touches Neu.
                    cmdInsert.Parameters.Add("@Neu", SqlDbType.VarChar, 1, "Neu").Value = "n"
                    cmdInsert.Parameters.Add("@gelesen", SqlDbType.Bit, 1, "gelesen").Value = Cbgelesen.Checked
                    cmdInsert.Parameters.Add("@Dauer", SqlDbType.Float, 8, "Dauer").Value = UneDauer.Value

                    cmdInsert.Parameters.Add("@DatumNeu", SqlDbType.DateTime, 8, "DatumNeu").Value = strDatNeu
                    cmdInsert.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmdInsert.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatNeu
                    ' Each new row starts with Status 0, the same value an edit writes.
                    cmdInsert.Parameters.Add("@Status", SqlDbType.Int, 4, "Status").Value = "0"

                    cmdInsert.ExecuteNonQuery()
                    ' If the form was opened with ShowDialog, setting DialogResult hides it and
                    ' hands OK to the caller.
                    Me.DialogResult = DialogResult.OK
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Speichern in mPendenzenListe: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    ' The failure reaches the caller through bolGespeichert. The steps below run
                    ' only after a successful insert.
                    bolGespeichert = False
                End Try
                ' Runs after both success and failure, because the catch block does not return.
                cmdInsert.Dispose()
                cnnConnection.Close()
                cnnConnection.Dispose()

                If bolGespeichert Then
                ' The insert does not return the new key. PendenzenListeLetzteNr is called with
                ' the staff and project ids, and its result is kept in intPendenzenListeId so
                ' later row marking and edits refer to it.
                intPendenzenListeId = PendenzenListeLetzteNr(iMitarbeiterId, iProjekteId)

                ' Marks the new row in the list that belongs to the current tab: staff, project,
                ' or department for any other index.
                If TabControl1.SelectedIndex = 0 Then
                    ZeileMarkierenMit(intPendenzenListeId)
                ElseIf TabControl1.SelectedIndex = 1 Then
                    ZeileMarkierenPro(intPendenzenListeId)
                Else
                    ZeileMarkierenAbt(intPendenzenListeId)
                End If

                strMode = ""
                End If
            End If
            ' Resets the window title on every path that gets past validation without an early
            ' return, including after a failed insert.
            Text = "Pendenzenliste bearbeiten"
        Else
            bolGespeichert = False
        End If
        ' Restores the normal cursor on the paths that reach the end of the function.
        Windows.Forms.Cursor.Current = Cursors.Default
        Return bolGespeichert
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order. The first failing check shows its message, moves focus to
    ''' that control and returns False, so the user fixes one field at a time.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim bolPruefung As Boolean = True

        If CmbArt.Text.Trim.Length = 0 Then
            MsgBox("Bitte Pendenzart erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            CmbArt.Focus()
            Return bolPruefung
        End If

        If CmbKurzzeichen.Text.Trim.Length = 0 Then
            MsgBox("Bitte Mitarbeiter erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            CmbKurzzeichen.Focus()
            Return bolPruefung
        End If

        ' SelectedIndex stays below 0 when the typed text matches no list entry, so free text is
        ' rejected. gProjektBezeichnungEZ supplies the label used in the message.
        If CmbProjekteCode.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEZ & " nicht zugelassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            CmbProjekteCode.Focus()
            Return bolPruefung
        End If

        ' An empty picker holds Nothing, which IsDate rejects, so a deadline is mandatory.
        If IsDate(DtpDatFrist.Value) = False Then
            MsgBox("Bitte Frist erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            DtpDatFrist.Focus()
            Return bolPruefung
        End If

        ' The length is measured before trimming, while the saved text is trimmed. Trailing spaces
        ' can therefore fail the check even though fewer characters would be stored.
        If TxtKommentar.Text.Length > 1000 Then
            MsgBox("Beschreibung länger als 1000 Zeichen! Es könnne nur 1000 gespeichert werden!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            TxtKommentar.Focus()
            Return bolPruefung
        End If

        ' Example: a remark of 1500 characters passes only for the one named company. A remark of
        ' 9000 characters fails for every company at the next check.
        If TxtBemerkung.Text.Length > 1000 And gFirmaName <> "SIEMI Branevo AG" Then
            MsgBox("Bemerkungen länger als 1000 Zeichen! Es könnne nur 1000 gespeichert werden!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            TxtBemerkung.Focus()
            Return bolPruefung
        End If

        If TxtBemerkung.Text.Length > 8000 Then
            MsgBox("Bemerkungen länger als 8000 Zeichen! Es könnne nur 8000 gespeichert werden!!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            TxtBemerkung.Focus()
            Return bolPruefung
        End If

        ' Or evaluates both bounds. Example: 1999 on a visible control is rejected, while the 0
        ' set by DatenAnzeigeLoeschen passes if the control is hidden.
        If (UneJahr.Value < 2000 Or UneJahr.Value > 2050) AndAlso UneJahr.Visible = True Then
            MsgBox("Bitte eine gültige Jahreszahl erfassen (2000-2050)!", MsgBoxStyle.Exclamation, "SIEMI")
            bolPruefung = False
            UneJahr.Focus()
            Return bolPruefung
        End If

        Return bolPruefung
    End Function

    ''' <summary>
    ''' Resets the inputs to their empty state, ends any edit or new mode, and disables the save
    ''' button. bolChange is kept False during the reset and restored afterwards.
    ''' </summary>
    Public Sub DatenAnzeigeLoeschen()

        ' bolSave keeps the previous bolChange, so the resets below run while bolChange is False
        ' and the old flag comes back at the end.
        Dim bolSave As Boolean

        'Changes merken
        bolSave = bolChange

        '############Änderungen ignorieren######################
        bolChange = False

        ' The clerk field is set to gKurzz rather than left blank.
        CmbSachbearbeiter.Text = gKurzz
        ' Text and SelectedIndex are both cleared, because clearing only one can leave a typed
        ' value or a selection behind.
        CmbProjekteCode.Text = ""
        CmbProjekteCode.SelectedIndex = -1
        CmbProjekteNummer.Text = ""
        CmbProjekteNummer.SelectedIndex = -1

        CmbArt.SelectedIndex = -1
        CmbPrioritaet.SelectedIndex = -1
        CmbVerantwortlicher.SelectedIndex = -1
        CmbVerantwortlicher.Text = ""
        CmbAbteilung.SelectedIndex = -1
        TxtBemerkung.Text = ""
        TxtKommentar.Text = ""

        ' Nothing marks a date as empty, and the save paths test for it to write NULL or leave the
        ' column out.
        DtpDatEingang.Value = Nothing
        DtpDatErfasst.Value = Nothing
        DtpDatFrist.Value = Nothing
        DtpDatErledigt.Value = Nothing
        ' DtpDatNeu is the only date set to a value; it gets today's date.
        DtpDatNeu.Value = Date.Today
        DtpDatMut.Value = Nothing
        DtpDatFristIntern.Value = Nothing
        ' Zero is outside 2000-2050, so saving again without entering a year fails validation
        ' while UneJahr is visible.
        UneJahr.Value = 0
        UneProzentErledigt.Value = 0
        UneFallNr.Value = 0
        UneWiederholung.Value = 0
        UneAusbAnzTage.Value = 0
        UneAnzeigeTageVorher.Value = 0
        UneDauer.Value = 0
        CmbErfasstBis.SelectedIndex = -1
        CmbEingangBis.SelectedIndex = -1
        Cbgelesen.Checked = False

        ' Clears the project information shown for the previous item.
        LblProInfo.Items.Clear()

        ' With strMode empty, DatenSpeichern neither inserts nor updates until a mode is set
        ' again.
        strMode = ""

        ' The caption goes back to "&Neu", with N as the keyboard shortcut, and the button stays
        ' disabled until other code enables it.
        BtnNeuSave.Text = "&Neu"
        BtnNeuSave.Enabled = False

        '################Aufzeichnen wieder freigeben###########################
        bolChange = bolSave

    End Sub

End Class
