' Saves one service line of the report overview form and fills its project and currency pick
' lists. DatenSpeichern first normalises the time fields, sets the shared report number and
' invoice type, and caches the last entered values. It then calls DatenUeberpruefung; only if that
' passes does it resolve project, service, factor and currency ids and either update the row in
' mRapporte (edit mode with a known id) or insert a new one. PopulateProjekte and PopulateWaehrung
' query by the shared company id gFirma and refill the combos the save step later reads its text
' from.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the UPDATE or INSERT ran without a SqlException. Validation failures,
    ''' an already invoiced line and SQL errors all return False, and the input controls keep their
    ''' contents for correction.
    ''' </summary>
    Private Function DatenSpeichern() As Boolean

        ' Function to write a new or changed entry in mRapporte table
        ' Param: None
        ' Return: True/False

        Dim strSQL As String
        Dim result As Boolean

        ' The save timestamp is taken once on entry and stored as text. The DateTime parameter for
        ' UpdatedDate converts it back, so update and insert both record the moment the save
        ' began.
        Dim strUpdateDatum As String = Date.Now
        Dim intProjeteId As Integer
        Dim intLeistungenId As Integer
        Dim intWaehrungsId As Integer
        ' Fix new code 04.03.2023
        Dim dblLeistungFaktor As Double
        Dim dtDatum As Date
        Dim Anzahl As Double
        Dim ProAnzahl As Double
        Dim Rabatt As Double
        Dim AnzahlFW As Double
        Dim dblAnsatzBetrag As Double
        Dim sKommentar As String
        Dim sBemerkung As String

        Result = False

        ' Backlash entfernen aus Zeitfeld
        If TxtZeitVon.Text.Trim = ":" Then
            TxtZeitVon.Text = ""
        End If
        If TxtZeitBis.Text.Trim = ":" Then
            TxtZeitBis.Text = ""
        End If

        ' Globale Rapnr setzen, damit safekey wieder korrekt funktioniert
        gRapporteNr = UneRapNr.Value

        ' Fix new code 23.02.2023
        dtDatum = DtpRapDat.Value
        result = False
        ' Invoice type from the radio buttons: Rapport gives "0", Aufgaben gives "8", any other
        ' choice gives "9". The value goes to the shared gFakturenArt and is written to
        ' FakturenArt in both branches.
        If RbRapport.Checked = True Then
            gFakturenArt = "0"c
        ElseIf RbAufgaben.Checked = True Then
            gFakturenArt = "8"c
        Else
            gFakturenArt = "9"c
        End If

        ' Konstante Daten zu Projekt und Leistung lokal speichern 
        ' ( für Weiterübernahme in neue Leistungsposition)
        If TxtKommentar.Text.Trim.Length > 0 Then
            ' Comment and remark are cached only when non-blank, so an empty field keeps the
            ' previous cached text for prefilling the next line.
            strKommentarLast = TxtKommentar.Text.Trim
        End If
        If TxtBemerkung.Text.Trim.Length > 0 Then
            strBemerkungLast = TxtBemerkung.Text.Trim
        End If
        ' Daten in variablen speichern für Funktionsaufrufe
        dblAnzahlLast = UneAnzahl.Value
        dblProAnzahlLast = UneProAnzahl.Value
        dblRabattLast = UneRabatt.Value
        strLeistungLast = CmbLeistungsCode.Text
        dtRapDatLast = DtpRapDat.Value

        ' Nothing is written unless validation passes; result stays False otherwise.
        If DatenUeberpruefung() = True Then
            intProjeteId = ProjekteIdLesen(CmbProjekteCode.Text.Trim(), False)
            ' The service id is taken from the first six characters of the combo text, e.g.
            ' "100200 Beratung" gives 100200. CInt throws if those characters are not a number,
            ' but validation has already required a selected list entry.
            intLeistungenId = LeistungenIdLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))
            dblLeistungFaktor = LeistungenFaktorLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))
            LeistungenMWSTIdLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))

            Anzahl = CDbl(UneAnzahl.Value)
            ProAnzahl = CDbl(UneProAnzahl.Value)
            Rabatt = CDbl(UneRabatt.Value)
            dblAnsatzBetrag = CDbl(UneAnsatzBetrag.Value)
            AnzahlFW = CDbl(UneAnzahlFW.Value)
            ' A blank currency selection, which PopulateWaehrung offers as its first entry, falls
            ' back to the lead currency gLeitWaehrung.
            If CmbWaehrung.Text.Trim.Length = 0 Then
                intWaehrungsId = WaehrungIdLesen(gLeitWaehrung)
            Else
                intWaehrungsId = WaehrungIdLesen(CmbWaehrung.Text)
            End If

            ' The update branch writes these untrimmed texts, while the insert branch further down
            ' writes the trimmed control text.
            sKommentar = TxtKommentar.Text
            sBemerkung = TxtBemerkung.Text
            ' Rapportdaten in db speichern
            If gRapporteId > 0 And strMode = "Edit" Then

                ' Update existing entry
                ' check if leistungposition have already been invoiced
                If LeistungBereitsFakturiert(gRapporteId) = True Then
                    ' A line that is already invoiced is left unchanged, and the function returns
                    ' False with no row written.
                    Exit Function
                End If
                Dim conx As New SqlClient.SqlConnection
                Dim Cmd As New SqlClient.SqlCommand
                Dim rowsaffected As Integer
                Dim CmdUpdate As New SqlClient.SqlCommand
                conx.ConnectionString = myConnectionString
                ' Open runs outside the Try, so a connection failure propagates to the caller
                ' instead of showing the message box.
                conx.Open()
                ' The update leaves RapporteNummer, MitarbeiterId and the Visum columns as stored.
                ' LeistungenFlag, FixSpesen, SternFak, SessionId and Completed are reset to fixed
                ' values.
                strSQL = "UPDATE mRapporte Set RapporteDatum = @RapporteDatum, "
                strSQL += " ProjekteId = @ProjekteId,"
                strSQL += " AnsatzNummer = @AnsatzNummer,"
                strSQL += " AnsatzBetrag = @AnsatzBetrag,"
                strSQL += " LeistungenId = @LeistungenId,"
                strSQL += " LeistungenFlag = @LeistungenFlag,"
                strSQL += " LeistungenFaktor = @LeistungenFaktor,"
                strSQL += " Jahr = @Jahr,"
                strSQL += " Anzahl = @Anzahl,"
                strSQL += " ProAnzahl = @ProAnzahl,"
                strSQL += " Rabatt = @Rabatt,"
                strSQL += " AnzahlFW = @AnzahlFW ,"
                strSQL += " WaehrungId = @WaehrungId,"
                strSQL += " Kommentar = @Kommentar,"
                strSQL += " Bemerkung = @Bemerkung,"

                strSQL += " ZeitIn = @ZeitIn,"
                strSQL += " ZeitOut = @ZeitOut,"
                strSQL += " FixSpesen = @FixSpesen,"
                strSQL += " FakturenArt = @FakturenArt,"
                strSQL += " SternFak = @SternFak,"
                strSQL += " SessionId = @SessionId,"
                strSQL += " Completed = @Completed,"

                strSQL += " UpdatedBy = @UpdatedBy,"
                strSQL += " UpdatedDate = @UpdatedDate "

                strSQL += " Where RapporteId = @RapporteId "
                Try
                    Cmd.Connection = conx
                    Cmd.CommandText = strSQL
                    Cmd.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtDatum
                    Cmd.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjeteId
                    Cmd.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = FncInteger(CmbAnsatzNr.Text.Trim)
                    Cmd.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = UneAnsatzBetrag.Value
                    Cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                    Cmd.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"  ' add code 13.04.2023
                    Cmd.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblLeistungFaktor
                    Cmd.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapZusatz.Text.Trim
                    Cmd.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = Anzahl
                    Cmd.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = ProAnzahl
                    Cmd.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = Rabatt
                    Cmd.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = UneAnzahlFW.Value
                    Cmd.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungsId
                    Cmd.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = sKommentar
                    Cmd.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = sBemerkung

                    Cmd.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = TxtZeitVon.Text.Trim
                    Cmd.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = TxtZeitBis.Text.Trim
                    Cmd.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                    Cmd.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = gFakturenArt  ' Fakturierbare Rapporte sind Typ 0  add 18.01.2023
                    Cmd.Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 0
                    Cmd.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                    Cmd.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1

                    Cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    Cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdateDatum
                    Cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = gRapporteId
                    ' rowsaffected is not checked, so an id that matches no row still yields True.
                    rowsaffected = Cmd.ExecuteNonQuery()
                    Cmd.Dispose()
                    result = True
                Catch SQLexception As SqlClient.SqlException
                    ' On a SQL error result stays False and the connection is still closed below.
                    MsgBox("Fehler beim Updaten der Leistung: " & SQLexception.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                conx.Close()
                conx.Dispose()
            Else
                ' The insert path runs when there is no current id or the mode is not "Edit".
                Dim conx As New SqlClient.SqlConnection
                Dim rowsaffected As Integer
                Dim CmdInsertRapporte As New SqlClient.SqlCommand
                conx.ConnectionString = myConnectionString
                conx.Open()
                ' Insert new entry
                strSQL = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr,Anzahl,ProAnzahl,Rabatt,AnzahlFW,WaehrungId,Kommentar,Bemerkung,ZeitIn,ZeitOut,FixSpesen,FakturenArt,SternFak,Visum1,Visum2,SessionId,Completed,UpdatedBy,UpdatedDate)"
                ' Unlike the update, the insert also sets the report number, the employee id and
                ' both Visum flags, which start at 0.
                strSQL += " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId,@AnsatzNummer,@AnsatzBetrag,@LeistungenId,@LeistungenFlag,@LeistungenFaktor,@Jahr,@Anzahl,@ProAnzahl,@Rabatt,@AnzahlFW,@WaehrungId,@Kommentar,@Bemerkung,@ZeitIn,@ZeitOut,@FixSpesen,@FakturenArt,@SternFak,@Visum1,@Visum2,@SessionId,@Completed,@UpdatedBy,@UpdatedDate) "
                Try
                    CmdInsertRapporte.Connection = conx
                    CmdInsertRapporte.CommandText = strSQL
                    ' gRapporteNr was copied from UneRapNr at the start, and validation rejects a
                    ' value of 0.
                    CmdInsertRapporte.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = gRapporteNr  ' global var
                    CmdInsertRapporte.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId  ' global var
                    CmdInsertRapporte.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtDatum
                    CmdInsertRapporte.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjeteId
                    CmdInsertRapporte.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = FncInteger(CmbAnsatzNr.Text.Trim)
                    CmdInsertRapporte.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = UneAnsatzBetrag.Value
                    CmdInsertRapporte.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                    CmdInsertRapporte.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
                    CmdInsertRapporte.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblLeistungFaktor
                    CmdInsertRapporte.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapZusatz.Text.Trim
                    CmdInsertRapporte.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = Anzahl
                    CmdInsertRapporte.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = ProAnzahl
                    CmdInsertRapporte.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = Rabatt
                    CmdInsertRapporte.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = UneAnzahlFW.Value
                    CmdInsertRapporte.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungsId
                    ' Comment and remark are trimmed here, matching the values cached for the next
                    ' line.
                    CmdInsertRapporte.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommentar.Text.Trim
                    CmdInsertRapporte.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = TxtBemerkung.Text.Trim

                    CmdInsertRapporte.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = TxtZeitVon.Text.Trim
                    CmdInsertRapporte.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = TxtZeitBis.Text.Trim
                    CmdInsertRapporte.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                    CmdInsertRapporte.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = gFakturenArt   ' Fakturierbare Rapporte sind Typ 0  add 18.01.2023
                    CmdInsertRapporte.Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 0
                    CmdInsertRapporte.Parameters.Add("@Visum1", SqlDbType.Bit, 1, "Visum1").Value = 0
                    CmdInsertRapporte.Parameters.Add("@Visum2", SqlDbType.Bit, 1, "Visum2").Value = 0
                    CmdInsertRapporte.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                    CmdInsertRapporte.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1

                    CmdInsertRapporte.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    CmdInsertRapporte.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdateDatum
                    rowsaffected = CmdInsertRapporte.ExecuteNonQuery()

                    CmdInsertRapporte.Dispose()
                    result = True
                    ' After a successful insert intRapporteIdEdit is reset to 0.
                    intRapporteIdEdit = 0
                Catch SQLexception As SqlClient.SqlException
                    MsgBox("Fehler beim Speichern der neuen Leistung: " & SQLexception.Message, MsgBoxStyle.Critical, "SIEMI")
                    result = False
                End Try

                conx.Close()  ' Fix 12.01.2022
                conx.Dispose()
            End If
        End If
        ' The function result is assigned only here, so every earlier Exit Function returns the
        ' default False.
        DatenSpeichern = result

    End Function

    ''' <summary>
    ''' The checks run in a fixed order and stop at the first hard failure, with a message and focus
    ''' on the field concerned. Because the function name is assigned only at the end, each Exit
    ''' Function returns False.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean

        ' Ueberpruefe vor dem speichern ob alle notwendigen Daten vorhanden sind
        ' Parameter: none
        ' Rückgabe: True/ false

        Dim result As Boolean

        Dim i As Integer, pos As Integer
        Dim strWerte As String

        Dim intLeistungId As Integer
        Dim intProjekteId As Integer

        ' The ":" cleanup repeats here so the check also works when this function is called on its
        ' own.
        result = True
        ' Backlash entfernen aus Zeitfeld
        If TxtZeitVon.Text.Trim = ":" Then
            TxtZeitVon.Text = ""
        End If
        If TxtZeitBis.Text.Trim = ":" Then
            TxtZeitBis.Text = ""
        End If

        '----------------------------------------------------------------------------------------------------------------------
        ' Abfangen der wichtigsten Felder
        If CmbProjekteCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            result = False
            CmbProjekteCode.Focus()
            Exit Function
        End If

        ' A report number of 0 is refused, and the focus moves to the quit button rather than to
        ' the number field.
        If UneRapNr.Value = 0 Then  ' Fix code 16.02.21
            MsgBox("Bitte Rapport-Nr. wählen!" & vbLf & "Die Rapport-Nr. darf nicht 0 sein!", MsgBoxStyle.Exclamation, "SIEMI")
            result = False
            BtnQuit.Focus()
            Exit Function
        End If

        ' Both a non-empty text and a selected list entry are required, so text typed into the
        ' combo that matches no item is rejected.
        If CmbLeistungsCode.Text.Trim.Length = 0 Or CmbLeistungsCode.SelectedIndex < 0 Then
            MsgBox("Bitte Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")

            result = False
            ' Fix code 24.01.2023

            If CInt(CmbLeistungsCode.Items.Count) <= 1 Then
                ' When the list holds at most one entry it is reloaded, so the user can choose
                ' from it on the next try.
                PopulateLeistungen() ''--- add 24.01.2023
            End If


            CmbLeistungsCode.Focus()
            Exit Function
        End If

        If CmbAnsatzNr.Text.Trim.Length = 0 Then
            MsgBox("Bitte Ansatz-Nr wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            result = False
            CmbAnsatzNr.Focus()
            Exit Function
        End If


        ' Fix code 06.11.2022 User with status < 4 don't hace date restrictions
        If DtpRapDat.Value < gSIEMISperrenBis Then
            ' A date before the lock date gSIEMISperrenBis is refused only for gStatus above 3.
            ' Lower status levels pass, but then skip the quantity checks in the Else branch.
            If gStatus > 3 Then
                ' user before status3 don't have date input restriction
                MsgBox("Datum ausserhalb des gültigen Bereiches!", MsgBoxStyle.Exclamation, "SIEMI")
                result = False
                DtpRapDat.Focus()
                Exit Function
            End If
        Else

            ' The quantity checks run only when the date is on or after the lock date.
            If IsNumeric(UneAnzahl.Value) = False Then
                MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
                result = False
                UneAnzahl.SelectAll()
                UneAnzahl.Focus()
                Exit Function
            End If

            If IsNumeric(UneAnzahl.Value) AndAlso UneAnzahl.Value = 0 Then
                ' A zero quantity needs explicit confirmation; No and Cancel both abort the save.
                If Not (MsgBox("Wollen Sie die Leistung mit Anzahl 0 speichern?", MsgBoxStyle.YesNoCancel, "SIEMI") = MsgBoxResult.Yes) Then
                    result = False
                    UneAnzahl.SelectAll()
                    UneAnzahl.Focus()
                    Exit Function
                End If

            End If
        End If

        '----------------------------------------------------------------------------------------------------------------------
        If result = True Then
            ' An empty result from FunkRapJahr means the project has no report year limit, so
            ' gRapportJahrPro becomes 0.
            If FunkRapJahr(CmbProjekteCode.Text) Is "" Then
                gRapportJahrPro = 0
            Else
                gRapportJahrPro = CInt(FunkRapJahr(CmbProjekteCode.Text))
            End If

            'Abfrage Rapportzusatz
            '----------------------------------------------------------------------------------------------------------------------
            If gRapportJahr = 1 Or gRapportJahr = 2 And gRapportJahrPro > 0 Then
                ' And binds tighter than Or, so this block runs for gRapportJahr = 1 always, or
                ' for gRapportJahr = 2 only when the project has a limit above 0. For example,
                ' mode 2 with gRapportJahrPro = 0 skips the suffix check entirely.
                If TxtRapZusatz.Text.Trim.Length = 0 Then
                    MsgBox("Bitte Rapportzusatz eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
                    result = False
                    TxtRapZusatz.Focus()
                Else
                    If gRapportJahr = 2 And gRapportJahrPro > 0 Then
                        Try
                            ' Mode 2 blocks a suffix below the project limit. With a limit of
                            ' 2023, a suffix of 2022 is refused and 2023 or higher is accepted.
                            If CInt(TxtRapZusatz.Text) < gRapportJahrPro And gRapportJahr = 2 Then
                                MsgBox("Rapportzusatz für dieses Projekt gesperrt!", MsgBoxStyle.Exclamation, "SIEMI")
                                result = False
                                TxtRapZusatz.Focus()
                            End If
                        Catch exc As Exception
                            ' A suffix that CInt cannot convert ends up here and is treated as
                            ' blocked. The failures above set result False without exiting, so the
                            ' service check below is skipped.
                            MsgBox("Rapportzusatz für dieses Projekt gesperrt!", MsgBoxStyle.Exclamation, "SIEMI")
                            result = False
                            TxtRapZusatz.Focus()

                            Exit Function
                        End Try
                    End If
                End If
            End If
        End If


        ' Runs only when everything before it passed: the service must be allowed for the selected
        ' project.
        If result = True Then
            intLeistungId = CInt(Mid(CmbLeistungsCode.Text, 1, 6))
            intProjekteId = ProjekteIdLesen(CmbProjekteCode.Text, False)

            If LeistungZugelassen(intLeistungId, intProjekteId) = False Then
                MsgBox("Bitte eine gültige Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                result = False
                CmbLeistungsCode.Focus()
                Exit Function
            End If
        End If

        DatenUeberpruefung = result

    End Function

    'Procedure, welche die Projektlisten füllt
    '--------------------------------------------------------------------------------------------
    Private Sub PopulateProjekte()
        'Params: None
        'Return: None
        '................................................................

        Dim strSQL As String
        Dim intMitarbeiter As Integer

        ' Refills the project code and project number combos, and the keys of both lists are
        ' ProjekteId. The employee id is looked up from gKurzz even when the query does not need
        ' it.
        intMitarbeiter = MitarbeiterIdLesen(gKurzz)

        Dim conx As New SqlClient.SqlConnection
        Dim Cmd As New SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader

        ' Teste ob es sich um einen Master-Mitarbeiter handelt
        ' Füllt gemäss Status verschiedene Projektcombos

        If gStatus < 6 Then

            ' Status below 6 sees every unlocked project of the company.
            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL += " FirmaId= @FirmaId "
            strSQL += " AND Gesperrt = '0'"
        Else

            ' Status 6 and above sees unlocked projects with no employee assignment at all, or
            ' with an assignment to this employee. A project assigned only to others drops out of
            ' the left join.
            strSQL = "Select mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId from mProjekte left outer join mProjekteMitarbeiter On mProjekte.ProjekteId = mProjekteMitarbeiter.ProjekteID " '' add 11.03.2023
            strSQL += "where (mProjekteMitarbeiter.MitarbeiterId Is null Or mProjekteMitarbeiter.MitarbeiterId = @MitarbeiterId ) "  '' add 11.03.2023
            strSQL += " AND mProjekte.FirmaId= @FirmaId "  '' add 11.03.2023
            strSQL += " AND mProjekte.Gesperrt = '0'"
        End If

        conx.ConnectionString = myConnectionString
        conx.Open()

        Try
            Cmd.Connection = conx
            Cmd.CommandText = strSQL
            Cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If gStatus >= 6 Then
                ' This parameter is added only for the query variant that uses it.
                Cmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiter
            End If
            dtr = Cmd.ExecuteReader()
            ' The lists are cleared only after the reader opened, so a failing query leaves the
            ' previous entries in place.
            CmbProjekteCode.Items.Clear()
            CmbProjekteNummer.Items.Clear()
            If dtr.HasRows Then
                Do While dtr.Read

                    ' A row with no code is left out of the code list but still gets an empty
                    ' entry in the number list, so the two lists can then differ in length.
                    If Not dtr.IsDBNull(0) Then
                        CmbProjekteCode.Items.Add(dtr.GetValue(2), CStr(dtr.GetString(0)))  ' ProjekteCode
                    End If
                    If Not dtr.IsDBNull(1) Then
                        CmbProjekteNummer.Items.Add(dtr.GetValue(2), CStr(dtr.GetString(1)))  ' Projekte Nummer
                    Else
                        CmbProjekteNummer.Items.Add(dtr.GetValue(2), "")  ' Projekte Nummer
                    End If
                Loop
            End If
            dtr.Close()
        Catch exc As SqlClient.SqlException
            MsgBox(exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        conx.Close()
        conx.Dispose()

    End Sub

    ''' <summary>
    ''' Refills the currency combo from mWaehrung for the current company.
    ''' </summary>
    Private Sub PopulateWaehrung()

        Dim strSQL As String

        CmbWaehrung.Items.Clear()
        ' The leading empty entry lets the user choose no currency, which DatenSpeichern maps to
        ' gLeitWaehrung.
        CmbWaehrung.Items.Add("")

        Dim conx As New SqlClient.SqlConnection
        Dim Cmd As New SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader


        strSQL = "SELECT WaehrungId,Code,WaehrungFlag,Faktor from mWaehrung where FirmaId = @FirmaId "
        ' Only currencies with WaehrungFlag = 0 are listed.
        strSQL += " AND WaehrungFlag = 0"

        conx.ConnectionString = myConnectionString
        conx.Open()
        Try
            Cmd.Connection = conx
            Cmd.CommandText = strSQL
            Cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            dtr = Cmd.ExecuteReader()

            Do While dtr.Read
                ' Only the code column is used. Rows without a code are skipped, and if the query
                ' fails the list keeps just the empty entry.
                If Not dtr.IsDBNull(1) Then
                    CmbWaehrung.Items.Add(dtr.GetString(1))  ' WaehrungCode
                End If
            Loop
            dtr.Close()

        Catch exc As SqlClient.SqlException
            MsgBox(exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        conx.Close()
        conx.Dispose()


    End Sub

End Class
