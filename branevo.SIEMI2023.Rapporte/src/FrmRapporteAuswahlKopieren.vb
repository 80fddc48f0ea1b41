' Copies or moves selected entries of the mRapporte table to another report number and employee,
' optionally shifting each entry's date by whole years and days and setting its billing type from
' three radio buttons. The caller sets strRapporteIds and intArt and then calls PopulateDaten
' before the form is used, while the Load handler fills the target employee list through
' PopulateMitarbeiter. On OK, DatenUeberpruefung validates the input; then for each id the source
' row is read, its date is adjusted, and a new row is inserted. Attachments are then copied or
' moved, and when moving, the source row is deleted unless its FakturenArt is "1". Shared globals
' such as gRapporteNrF, gRapporteKurzzF and gFakturenArt carry the starting values in and are
' overwritten with the chosen targets.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class FrmRapporteAuswahlKopieren
    ''' <summary>
    ''' Comma-separated list such as "12,15,20"; it is split into arrRows only in PopulateDaten, so
    ''' it must be set before that call.
    ''' </summary>
    Public strRapporteIds As String                     ' Rapporte Ids der gewählten Objekte
    ''' <summary>
    ''' Compared with 1, 2 and 3 against the three billing-type radio buttons in DatenUeberpruefung.
    ''' </summary>
    Public intArt As Integer                            ' Art der Kopie
    ''' <summary>
    ''' Receives the id of a newly inserted row whenever an attachment is handled; after several
    ''' rows it holds the last such id, readable by the caller once the dialog closes.
    ''' </summary>
    Public intRapporteId As Integer

    ''' <summary>
    ''' Filled by PopulateDaten and read by BtnOK_Click, so PopulateDaten has to run before OK is
    ''' clicked.
    ''' </summary>
    Private arrRows() As String
    ''' <summary>
    ''' Tab index of the last numeric field clicked or of the employee combo when it was left;
    ''' On_MouseClick uses it to select the whole text only on the first click into a field.
    ''' </summary>
    Private intLastField As Integer = 0

    Private Sub FrmRapporteTagKopieren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FromArgb takes alpha, red, green, blue in that order, so the global array must hold four
        ' components in this sequence.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' Status bar split in sixths: for a width of 600 the labels get 100, 382 (400 minus 18)
        ' and 100.
        ToolStripStatusLabel1.Width = Me.Width / 6
        ToolStripStatusLabel2.Width = Math.Round((Me.Width / 6) * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6
        ' The source report number is shown for information only; only the target number can be
        ' edited.
        UneVonRapNr.Enabled = False
        ' Only the target employee list is filled here; all other fields are filled by
        ' PopulateDaten.
        PopulateMitarbeiter()
    End Sub
    ''' <summary>
    ''' Pre-fills the fields from the global source values; year and day offsets start at zero, so
    ''' an unchanged dialog keeps each entry's date.
    ''' </summary>
    Public Sub PopulateDaten()
        'text felder vorbesetzen
        TxtVonMit.Text = gRapporteKurzzF
        UneVonRapNr.Value = gRapporteNrF
        UneNachRapNr.Value = gRapporteNrF
        UneJahr.Value = 0
        UneTage.Value = 0
        ' Preselects the billing type from gFakturenArt: "8" selects RbAufgaben, "9" selects
        ' RbBudget, and any other value selects RbRapport.
        If gFakturenArt = "8" Then
            RbAufgaben.Checked = True
        ElseIf gFakturenArt = "9" Then
            RbBudget.Checked = True
        Else
            RbRapport.Checked = True
        End If
        ' Unchecked means copy; checked means the source rows are deleted after a successful
        ' insert.
        CbVerschieben.Checked = False

        ' For "12,15,20" Split yields three elements and the status reads "3 Leistungen gewählt";
        ' with a single id, that id is shown in brackets.
        arrRows = Split(strRapporteIds, ",")
        Dim intArrCtr As Integer
        intArrCtr = arrRows.Length
        If intArrCtr = 1 Then
            ToolStripStatusLabel2.Text = "eine Leistung gewählt (" & strRapporteIds & ")"
        Else
            ToolStripStatusLabel2.Text = intArrCtr & " Leistungen gewählt"
        End If
    End Sub


    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Processes every selected id in turn: it reads the row, shifts its date, inserts the copy,
    ''' handles attachments, and deletes the source when moving. Each id uses its own connection.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim dtmRapporteDatum As Date
        Dim intProjekteId As Integer
        Dim intAnsatzNummer As Integer
        Dim dblAnsatzBetrag As Double
        Dim intLeistungenId, intWaehrungsId, intMitarbeiterId As Integer
        Dim chrLeistungenFlag As Char
        Dim dblLeistungenFaktor As Double
        Dim dblAnzahl, dblAnzahlFW As Double
        Dim dblWaehrungFaktor, dblProAnzahl, dblRabatt As Double
        Dim strFakturenArt As String
        Dim i, intNewId As Integer
        Dim strFakturenStorniert, strSql As String
        Dim blnNotDeleted As Boolean = False
        Dim strAnhangName As String
        Dim myTimeStamp As String

        ' If validation fails, nothing is written and the dialog stays open.
        If DatenUeberpruefung() Then
            Cursor.Current = Cursors.AppStarting
            Dim blnRecordSaved As Boolean = True

            ' Taken once per click, so every row inserted in this run gets the same UpdatedDate.
            myTimeStamp = Date.Now
            intMitarbeiterId = MitarbeiterIdLesen(gRapporteKurzzF)

            ' The billing type is fixed once before the loop and written into every inserted row.
            If RbAufgaben.Checked Then
                strFakturenArt = "8"
            ElseIf RbBudget.Checked Then
                strFakturenArt = "9"
            Else
                strFakturenArt = "0"
            End If

            'ausgewählte kopieren
            If arrRows.Length > 0 Then
                ' The globals are switched to the target report number and employee here; they
                ' keep these values after the dialog closes, and the employee id is looked up
                ' again for the target.
                gRapporteNrF = CStr(UneNachRapNr.Value)
                gRapporteKurzzF = CmbNachMit.Text.Trim
                intMitarbeiterId = MitarbeiterIdLesen(gRapporteKurzzF)
                blnNotDeleted = False

                ' Each pass opens a new connection that the Finally block closes, also when the
                ' pass leaves through Exit Sub.
                For i = 0 To CInt(arrRows.Length - 1)
                    ' A non-numeric element ends the whole run; ids processed before it stay
                    ' copied or moved, and the dialog is not closed.
                    If Not IsNumeric(arrRows(i)) Then
                        MsgBox("Keine Einträge zum Kopieren gewählt! ", MsgBoxStyle.Critical, "SIEMI")
                        Exit Sub
                    End If

                    ' The global source id is reused for the read, the attachment lookup and the
                    ' delete of this pass.
                    gRapporteIdF = CInt(arrRows(i))
                    Dim strT1 As String = ""
                    Dim strT2 As String = ""
                    Dim strT3 As String = ""
                    Dim strT4 As String = ""
                    Dim strT5 As String = ""
                    ' Reset on each pass so the delete decision does not take the FakturenArt of
                    ' the previous row when this id returns no row.
                    strFakturenStorniert = ""


                    ' The columns are read below by ordinal 0 to 19, so their order here must
                    ' match those indexes.
                    strSql = "SELECT RapporteDatum, ProjekteId, AnsatzNummer, AnsatzBetrag, LeistungenId, LeistungenFlag, " _
                            & "LeistungenFaktor, Jahr, Anzahl, AnzahlFW, WaehrungId, WaehrungFaktor, Kommentar, ZeitIn, ZeitOut, " _
                            & "MWSTId, FakturenArt, ProAnzahl, Rabatt, Bemerkung " _
                            & " FROM mRapporte " _
                            & " WHERE mRapporte.RapporteId = @RapporteId1 "

                    Dim myconnection As New SqlConnection
                    Dim myCommand As New SqlCommand
                    Dim myReader As SqlDataReader

                    myconnection.ConnectionString = myConnectionString
                    myconnection.Open()
                    Try
                    myCommand.Connection = myconnection
                    myCommand.CommandText = strSql
                    myCommand.Parameters.Add("@RapporteId1", SqlDbType.Int, 4, "RapporteId").Value = gRapporteIdF
                    myReader = myCommand.ExecuteReader()

                    Try
                        ' At most one row matches the id; each NULL gets a default: date becomes
                        ' today, AnsatzNummer becomes 1, LeistungenFlag becomes "1", numbers
                        ' become 0, and texts become empty.
                        While myReader.Read
                            If myReader.IsDBNull(0) Then
                                dtmRapporteDatum = Today
                            Else
                                dtmRapporteDatum = myReader.GetDateTime(0)
                            End If
                            If myReader.IsDBNull(1) Then
                                intProjekteId = 0
                            Else
                                intProjekteId = myReader.GetInt32(1)
                            End If
                            If myReader.IsDBNull(2) Then
                                intAnsatzNummer = 1
                            Else
                                intAnsatzNummer = myReader.GetInt32(2)
                            End If
                            If myReader.IsDBNull(3) Then
                                dblAnsatzBetrag = 0.0
                            Else
                                dblAnsatzBetrag = myReader.GetDouble(3)
                            End If
                            If myReader.IsDBNull(4) Then
                                intLeistungenId = 0
                            Else
                                intLeistungenId = myReader.GetInt32(4)
                            End If
                            If myReader.IsDBNull(5) Then
                                chrLeistungenFlag = "1"
                            Else
                                ' Assigning the string to a Char keeps only its first character.
                                chrLeistungenFlag = myReader.GetString(5)
                            End If
                            If myReader.IsDBNull(6) Then
                                dblLeistungenFaktor = 0.0
                            Else
                                dblLeistungenFaktor = myReader.GetDouble(6)
                            End If
                            ' The Jahr column is carried over unchanged as text; the year offset
                            ' below changes only RapporteDatum.
                            If myReader.IsDBNull(7) Then
                                strT1 = ""
                            Else
                                strT1 = myReader.GetString(7)
                            End If

                            If myReader.IsDBNull(8) Then
                                dblAnzahl = 0.0
                            Else
                                dblAnzahl = myReader.GetDouble(8)
                            End If
                            If myReader.IsDBNull(9) Then
                                dblAnzahlFW = 0.0
                            Else
                                dblAnzahlFW = myReader.GetDouble(9)
                            End If
                            If myReader.IsDBNull(10) Then
                                intWaehrungsId = 0
                            Else
                                intWaehrungsId = myReader.GetInt32(10)
                            End If
                            If myReader.IsDBNull(11) Then
                                dblWaehrungFaktor = 0.0
                            Else
                                dblWaehrungFaktor = myReader.GetDouble(11)
                            End If
                            If myReader.IsDBNull(12) Then
                                strT2 = ""
                            Else
                                strT2 = myReader.GetString(12)
                            End If
                            If myReader.IsDBNull(13) Then
                                strT4 = ""
                            Else
                                strT4 = myReader.GetString(13)
                            End If
                            If myReader.IsDBNull(14) Then
                                strT5 = ""
                            Else
                                strT5 = myReader.GetString(14)
                            End If

                            If myReader.IsDBNull(15) Then
                            Else
                                Dim T6 As Integer = myReader.GetInt32(15)
                            End If
                            If myReader.IsDBNull(16) Then
                                strFakturenStorniert = ""
                            Else
                                ' The source FakturenArt is kept only to decide whether a moved
                                ' row may be deleted.
                                strFakturenStorniert = myReader.GetString(16)
                            End If
                            If myReader.IsDBNull(17) Then
                                dblProAnzahl = 0.0
                            Else
                                dblProAnzahl = myReader.GetDouble(17)
                            End If
                            If myReader.IsDBNull(18) Then
                                dblRabatt = 0.0
                            Else
                                dblRabatt = myReader.GetDouble(18)
                            End If
                            If myReader.IsDBNull(19) Then
                                strT3 = ""
                            Else
                                strT3 = myReader.GetString(19)
                            End If
                        End While
                    Catch Exc As SqlException
                        ' A read error only shows a message; the pass continues with whatever
                        ' values the variables hold.
                        MsgBox("Fehler beim Lesen der Leistung: " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try
                    myCommand.Dispose()
                    ' The reader has to be closed before the same connection runs the insert and
                    ' delete commands below.
                    myReader.Close()

                    ' Shifts the year by rebuilding the date as day.month.year text and parsing it
                    ' with CDate. For example, 15.3.2022 with an offset of 1 becomes 15.3.2023. If
                    ' the text cannot be parsed, only a message appears and the date keeps its old
                    ' year.
                    If Math.Abs(UneJahr.Value) > 0 Then
                        ' jahr anpassen
                        Dim strField As String
                        strField = CStr(DateAndTime.Day(dtmRapporteDatum)) & "." & CStr(Month(dtmRapporteDatum)) & "." & CStr(Year(dtmRapporteDatum) + UneJahr.Value)
                        Try
                            dtmRapporteDatum = CDate(strField)
                        Catch Exc As FormatException
                            MsgBox("Fehler beim Bestimmen des neuen Rapportdatums, Jahr nicht angepasst! " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                        Catch Exc As InvalidCastException
                            MsgBox("Fehler beim Bestimmen des neuen Rapportdatums, Jahr nicht angepasst! " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                        End Try
                    End If
                    ' Days are added after the year shift, and negative values move backwards:
                    ' 15.3.2023 plus 7 gives 22.3.2023. Math.Abs lets negative offsets through as
                    ' well.
                    If Math.Abs(UneTage.Value) > 0 Then
                        ' tage addieren
                        Try
                            dtmRapporteDatum = dtmRapporteDatum.AddDays(CDbl(UneTage.Value))
                        Catch Exc As FormatException
                            MsgBox("Fehler beim Bestimmen des neuen Rapportdatums, Tage nicht angepasst! " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            Exit Sub
                        End Try
                    End If

                    ' Updates the global billing type with the same mapping used for
                    ' strFakturenArt.
                    If RbRapport.Checked Then
                        gFakturenArt = "0"
                    ElseIf RbAufgaben.Checked Then
                        gFakturenArt = "8"
                    Else
                        gFakturenArt = "9"
                    End If

                    ' Attachment information is read from the source row before the copy exists.
                    strAnhangName = AnhangDatenLesen(gRapporteIdF, "R")

                    ' When gStatus is above 2, a target date before gSIEMISperrenBis skips this
                    ' row with a message; nothing is inserted or deleted for it.
                    If dtmRapporteDatum < gSIEMISperrenBis And gStatus > 2 Then
                        MsgBox("Zieldatum der Leistung vom " & CStr(dtmRapporteDatum) & " ist ausserhalb des gültigen Zeitbereichs und wird nicht kopiert! ", MsgBoxStyle.Critical, "SIEMI")
                    Else
                        ' Remains False unless the insert and attachment handling finish without a
                        ' SqlException; the delete step depends on it.
                        blnRecordSaved = False
                        Dim myInsertCommand As New SqlCommand
                        ' The new row takes the target number, target employee and shifted date,
                        ' and copies amounts, rates, currency, texts and times. It resets
                        ' FixSpesen to "0", SternFak and both visa to 0, and SessionId to empty,
                        ' sets Completed to 1, and records the current user.
                        strSql = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr,Anzahl,ProAnzahl,Rabatt,AnzahlFW,WaehrungId,WaehrungFaktor,Kommentar,Bemerkung,ZeitIn,ZeitOut,FixSpesen,FakturenArt,SternFak,SessionId,Visum1,Visum2,Completed,UpdatedBy,UpdatedDate)"
                        strSql &= " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId,@AnsatzNummer,@AnsatzBetrag,@LeistungenId,@LeistungenFlag,@LeistungenFaktor,@Jahr,@Anzahl,@ProAnzahl,@Rabatt,@AnzahlFW,@WaehrungId,@WaehrungFaktor,@Kommentar,@Bemerkung,@ZeitIn,@ZeitOut,@FixSpesen,@FakturenArt,@SternFak,@SessionId,@Visum1,@Visum2,@Completed,@UpdatedBy,@UpdatedDate) "

                        Try
                            myInsertCommand.Connection = myconnection
                            myInsertCommand.CommandText = strSql
                            With myInsertCommand
                                .Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = gRapporteNrF
                                .Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                                .Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtmRapporteDatum
                                .Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                                .Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = intAnsatzNummer
                                .Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = dblAnsatzBetrag
                                .Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                                .Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = chrLeistungenFlag
                                .Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblLeistungenFaktor
                                .Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = strT1
                                .Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dblAnzahl
                                .Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = dblProAnzahl
                                .Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = dblRabatt
                                .Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = dblAnzahlFW
                                .Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungsId
                                .Parameters.Add("@WaehrungFaktor", SqlDbType.Float, 6, "WaehrungFaktor").Value = CDbl(dblWaehrungFaktor)
                                .Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = strT2.Trim
                                .Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = strT3.Trim
                                .Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = strT4
                                .Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = strT5
                                .Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                                .Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = strFakturenArt
                                .Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 0
                                .Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                                .Parameters.Add("@Visum1", SqlDbType.Bit, 1, "Visum1").Value = 0
                                .Parameters.Add("@Visum2", SqlDbType.Bit, 1, "Visum2").Value = 0
                                .Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1 'Abschluss der Arbeiten
                                .Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                .Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = myTimeStamp
                                .ExecuteNonQuery()

                                'Anhang behandeln
                                If strAnhangName <> ";0" Then
                                    ' The insert returns no id, so the new row is found again by
                                    ' matching its number, employee, date, project, service,
                                    ' quantity and comment.
                                    intNewId = RapporteIdLesen(gRapporteNrF, intMitarbeiterId, dtmRapporteDatum, intProjekteId, intLeistungenId, dblAnzahl, strT2)
                                    intRapporteId = intNewId
                                    ' When moving, the attachment is moved only if a new id was
                                    ' found; otherwise it is copied to the new id.
                                    If CbVerschieben.Checked Then
                                        ' Anhang verschieben
                                        If intNewId > 0 Then AnhangVerschieben(gRapporteIdF, intNewId, "R")
                                    Else
                                        ' Anhang kopieren
                                        AnhangKopieren(gRapporteIdF, intNewId, "R")
                                    End If
                                End If

                                ' Reached only when the insert and the attachment step raised no
                                ' SqlException.
                                blnRecordSaved = True
                            End With
                        Catch Exc As SqlException
                            MsgBox("Fehler beim Speichern der neuen Leistung: " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            blnRecordSaved = False
                        End Try

                        'falls Verschieben gewählt ist und bereits fakturiert, nicht löschen
                        If strFakturenStorniert <> "1" And blnRecordSaved And CbVerschieben.Checked Then
                            ' Deletes the source row only when moving, the copy was saved, and the
                            ' source FakturenArt is not "1".
                            strSql = "DELETE FROM mRapporte WHERE RapporteId = @RapporteId "
                            Try
                                ' Reuses the command from the read step on the still-open
                                ' connection; the SQL text refers only to the new @RapporteId
                                ' parameter.
                                myCommand.Connection = myconnection
                                myCommand.CommandText = strSql
                                myCommand.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = gRapporteIdF
                                myCommand.ExecuteNonQuery()

                            Catch Exc As SqlException
                                MsgBox("Fehler beim Löschen der Leistungen: " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            End Try
                            myCommand.Dispose()
                        ElseIf strFakturenStorniert = "1" And blnRecordSaved And CbVerschieben.Checked Then
                            ' Recorded so that a single message after the loop reports copied but
                            ' undeleted rows.
                            blnNotDeleted = True
                        End If
                    End If
                    Finally
                    myconnection.Close()
                    myconnection.Dispose()
                    End Try
                Next
            End If

            ' Shown once for the whole run, no matter how many rows were kept.
            If blnNotDeleted Then
                MsgBox("Fakturierte Leistungen wurden kopiert aber nicht gelöscht!", MsgBoxStyle.Critical, "SIEMI")
            End If
            Cursor.Current = Cursors.Default
            ' The caller can tell from DialogResult OK that the copy ran; per-row failures have
            ' already been shown as messages.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Requires a positive target report number and a non-empty target employee; any other input
    ''' returns True.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        DatenUeberpruefung = True

        If UneNachRapNr.Value <= 0 Then
            MsgBox("Bitte neu Rapport-Nr. wählen!", MsgBoxStyle.Critical, "Fehlermeldung!")
            UneNachRapNr.Focus()
            DatenUeberpruefung = False
        ElseIf CmbNachMit.Text.Trim.Length = 0 Then
            MsgBox("Bitte neuen Mitarbeiter wählen!", MsgBoxStyle.Critical, "Fehlermeldung!")
            CmbNachMit.Focus()
            DatenUeberpruefung = False
        ElseIf TxtVonMit.Text = CmbNachMit.Text And UneVonRapNr.Value = UneNachRapNr.Value And UneJahr.Value = 0 And UneTage.Value = 0 Then
            If (RbRapport.Checked And intArt = 1) Or (RbAufgaben.Checked And intArt = 2) Or (RbBudget.Checked And intArt = 3) Then
                'ok
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills the target employee combo with the short codes of the current firm's employees whose
    ''' Status is '0', sorted by code. When gEigeneDaten is set, only the user's own code is added.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim strSql As String
        Dim intPos As Integer = 0
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader

        strSql = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        strSql &= " AND Status='0'"
        strSql &= " ORDER BY Kurzzeichen"

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSql
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = myCommand.ExecuteReader

            CmbNachMit.Items.Clear()
            Dim intPosAllg As Integer
            While myReader.Read
                If gEigeneDaten Then
                    If myReader.GetString(0).Trim = gKurzz Then
                        CmbNachMit.Items.Add(myReader.GetString(0))
                    End If
                Else
                    CmbNachMit.Items.Add(myReader.GetString(0))
                End If
                If myReader.GetString(0).Trim = gKurzz Then
                    intPosAllg = intPos
                End If
                intPos = intPos + 1
            End While
            myReader.Close()
        Catch Exc As SqlException
            MsgBox(Exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Selecting the whole content on entering edit mode lets typed digits replace the old value.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneVonRapNr.AfterEnterEditMode, UneNachRapNr.AfterEnterEditMode, UneJahr.AfterEnterEditMode, UneTage.AfterEnterEditMode
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' The text is selected only when the clicked field differs from the last one, so a second
    ''' click in the same field places the caret normally; sender is called late-bound.
    ''' </summary>
    Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneVonRapNr.MouseClick, UneNachRapNr.MouseClick, UneJahr.MouseClick, UneTage.MouseClick
        If intLastField <> sender.tabindex Then
            sender.selectall()
            intLastField = sender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Recording the combo's tab index makes the next click on any numeric field select its whole
    ''' content.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachMit.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' F1 opens the help topic named after the form with ".htm" inside the file given by
    ''' HilfeDatei.
    ''' </summary>
    Private Sub FrmRapporteAuswahlKopieren_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Dim strHelpFile As String
        strHelpFile = Me.Name & ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHelpFile)
    End Sub
End Class
