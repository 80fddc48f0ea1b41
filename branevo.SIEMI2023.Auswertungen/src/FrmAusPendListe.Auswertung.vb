' Builds and starts the task list report (Pendenzenliste) when OK is clicked. It first collects
' employee ids and project ids for the chosen ranges, optionally narrows the projects by project
' groups, and then builds a filtered, sorted SQL query on mPendenzenListe. A DataSet is filled
' from that query, and twelve header fields are paired with it to feed a List & Label report. The
' report goes either straight to the designer or through a viewer form. The remaining handlers
' fill and track the printer combo and keep the from/to project code and project number combos in
' step.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports combit.ListLabel31
Imports Infragistics.Win

Partial Public Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

#Region "Properties"
#End Region

    ''' <summary>
    ''' Runs the whole evaluation on one connection. A failed employee or project query, or a failed
    ''' task query, shows a message and ends the handler. When no employee, no project or no task
    ''' row is found, it shows "Keine Daten vorhanden!" and ends. Kriterien collects a readable
    ''' summary of every restriction for the report header.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim UseReportAuswertung As Boolean 'Flag Design Modus
        ' Holding Ctrl while clicking OK switches to report design mode, which later calls
        ' AuswertungLLGo instead of opening the viewer form.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Musterfirma")
            UseReportAuswertung = True
        Else
            UseReportAuswertung = False
        End If

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.AppStarting

        '------------------------------------------------------------------------------------
        ' Aufbau Kriterien
        '------------------------------------------------------------------------------------

        Dim strSql As String                'sql statement
        Dim Kriterien As String             'falls Kriterien eingegeben wurden
        'nachher Auswertung aufrufen

        Dim LngArtId As Integer = 0         'Id der Pendenzen Art, falls gewünscht
        Dim LngUmbruch As Integer = 0       'Umbruch nach Kriterien
        Dim ILngVerId As Integer = 0        'Id des Verantwortlichen, falls gewünscht
        Dim ILngAbteilungId As Integer = 0  'Id der Abteilung, falls gewünscht

        ' One adapter, dataset and connection serve the whole evaluation. The connection is opened
        ' once, shared by all the queries, and closed before the report is shown.
        Dim adapMuster As New SqlDataAdapter

        Dim ds As New DataSet()
        Dim conn As New SqlConnection()

        ' 1 or 0 is handed to the report as field Seitenumbruch.
        If CbUmbruch.Checked Then
            LngUmbruch = 1
        Else
            LngUmbruch = 0
        End If
        ' The first entry of the responsible combo is never looked up. Only a later entry gives a
        ' responsible id, and only an id above 0 adds the VerantwortlicherId filter.
        If CmbVerantwortlicher.SelectedIndex > 0 Then
            ILngVerId = MitarbeiterIdLesen(CmbVerantwortlicher.Text.Trim())
        End If
        conn.ConnectionString = myConnectionString

        conn.Open()
        ' bei Mitarbeiter Kurzzeichen in der Range auf eine bestimmte Taetigkeitsart basieren
        If CmbArt.Text.Length > 0 Then
            ' Any text in CmbArt is looked up. An id of 0 from the lookup leaves out the type
            ' filter further down.
            LngArtId = PendenzArtenIdLesen(CmbArt.Text)
        End If
        'erst Mitarbeiter Id Liste aufbauen

        Dim strMitar As String
        Dim Command As New SqlCommand
        Kriterien = ""
        strSql = "SELECT MitarbeiterId FROM mMitarbeiter "
        ' Ordinal text comparison decides which box is the lower bound, so a reversed input still
        ' gives a valid range. For example, from "ZZ" to "AB" queries AB..ZZ. Equal values take
        ' the Else branch, which gives the same single-value range.
        If CmbVonMit.Text.Trim() < CmbBisMit.Text.Trim() Then
            strSql = strSql & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            strSql = strSql & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "
        End If
        strSql = strSql & " AND FirmaId = @FirmaId "
        ' The restriction appears in the header only when the range is not from the first item to
        ' the last item of the combos.
        If CmbVonMit.SelectedIndex > 0 Or CmbBisMit.SelectedIndex < CmbBisMit.Items.Count - 1 Then
            Kriterien = Kriterien & "Mitarbeiter eingeschränkt, "
        End If

        Try

            Dim sqlReader As SqlDataReader

            Command.CommandText = strSql
            Command.Connection = conn
            Command.CommandType = CommandType.Text

            Command.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
            Command.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
            ' Restricts the ids to the current company in gFirma. The project query does the same.
            Command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            sqlReader = Command.ExecuteReader

            strMitar = ""
            Do While sqlReader.Read()
                If sqlReader.IsDBNull(0) = False Then
                    ' Collects ids as text, for example "3,7,12,". The trailing comma is cut off
                    ' below.
                    strMitar = strMitar & CStr(sqlReader.GetInt32(0)) & ","

                End If
            Loop 'Mitarbeiterid table loop

            ' Drops the trailing comma. The id list goes straight into an IN (...) clause below;
            ' a range without employees leaves it empty, and the evaluation ends with its message
            ' below.
            If strMitar.Length > 0 Then strMitar = Strings.Left(strMitar, strMitar.Length - 1)

            Command.Dispose()
            sqlReader.Close()

        Catch myerror As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try

        '------------------------------------------------------------------------------------
        ' nun Projekt Id Liste aufbauen und abhängig vom Button

        Dim strProj As String
        ' A fresh command is used because the employee query's command has just been disposed with
        ' its parameters.
        Command = New SqlCommand
        strSql = "SELECT ProjekteId FROM mProjekte "

        ' Project numbers are used for the range only when they are enabled, the from-number label
        ' has the marking colour 3, and both number boxes are filled. Otherwise the range runs
        ' over ProjekteCode. The same test picks the parameters below and the ORDER BY for project
        ' grouping.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) _
            And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then

            strSql = strSql & " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "

        Else

            strSql = strSql & " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "

        End If
        strSql = strSql & " AND FirmaId = @FirmaId "

        If CmbVonPro.SelectedIndex > 0 Or CmbBisPro.SelectedIndex < CmbBisPro.Items.Count - 1 Then
            Kriterien = Kriterien & "Projekte eingeschränkt, "
        End If

        Try

            Dim sqlReader As SqlDataReader

            Command.CommandText = strSql
            Command.Connection = conn
            Command.CommandType = CommandType.Text

            If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) _
                        And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then

                ' Only the parameters that the chosen WHERE branch names are added, so they match
                ' the SQL text built above.
                Command.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                Command.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim

            Else

                Command.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                Command.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim

            End If
            Command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma


            sqlReader = Command.ExecuteReader

            strProj = ""
            Do While sqlReader.Read()
                If sqlReader.IsDBNull(0) = False Then
                    strProj = strProj & CStr(sqlReader.GetInt32(0)) & ","
                End If
            Loop 'Projekte table loop

            ' A reversed project range finds no project; the list stays empty and the evaluation
            ' ends with its message instead of failing here.
            If strProj.Length > 0 Then strProj = Strings.Left(strProj, strProj.Length - 1)

            Command.Dispose()
            sqlReader.Close()

        Catch myerror As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try


        Dim arrProjektIDGruppe() As Integer
        Dim arrProjektNameGruppe() As String

        '-----------------------------------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------
        ' Einzeln aufgerufen werden sollen Projekt Gruppen 
        ' gemäss ListBox(Multi) werden die Projekte für Auswertung gefunden
        '----------------------------------------------------------------------------------
        Dim strProGru As String = ""
        ' The group filter runs only when groups are listed and at least one project was found.
        ' The found ids are inlined, so the IN list is never empty here.
        If LbProjektGruppen.Items.Count > 0 And strProj.Length > 0 Then

            strSql = "Select distinct ProjekteId,ProjekteGruppen From " & _
                          "mProjekte where ProjekteId in ( " & strProj & ")"
            Command.CommandText = strSql
            Command.Connection = conn
            Command.CommandType = CommandType.Text

            Dim sqlReader As SqlDataReader
            sqlReader = Command.ExecuteReader

            Dim IIndex As Integer
            ' Both arrays grow by one slot per row read. Index i of the id array and of the group
            ' array belong to the same project, and the last slot stays unfilled.
            ReDim Preserve arrProjektIDGruppe(0)
            ReDim Preserve arrProjektNameGruppe(0)

            '--------------------------------------------------------------------------------------------
            'lesen in array
            '--------------------------------------------------------------------------------------------
            Do While sqlReader.Read()
                arrProjektIDGruppe(IIndex) = CInt(sqlReader.Item("ProjekteId"))
                arrProjektNameGruppe(IIndex) = CStr(sqlReader.Item("ProjekteGruppen"))
                IIndex = IIndex + 1
                ReDim Preserve arrProjektIDGruppe(IIndex)
                ReDim Preserve arrProjektNameGruppe(IIndex)
            Loop

            Command.Dispose()
            sqlReader.Close()

            '------------------------------------------------------------------------------------
            ' Grupen ermitteln und zu Projekte Nummer zurück lesen
            '------------------------------------------------------------------------------------
            strProGru = ProjektGruppenZuString()
            If Not (arrProjektIDGruppe Is Nothing) And Not (arrProjektNameGruppe Is Nothing) And (strProGru <> Nothing) Then
                ' The result of GruppenText replaces the project id list. If it is empty, the
                ' check below ends the evaluation.
                strProj = GruppenText(arrProjektIDGruppe, arrProjektNameGruppe, strProGru, False)
            End If

        End If

        ' No employee or no project in the chosen ranges and groups: an empty id list would make
        ' the IN (...) clauses below invalid.
        If strMitar.Length = 0 Or strProj.Length = 0 Then
            ' The connection is closed before the message because this exit skips the later Close.
            conn.Close()
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If


        '------------------------------------------------------------------------------------
        ' SQL - Statement aufbauen
        '------------------------------------------------------------------------------------
        strSql = "SELECT L.PendenzenListeId, A.Art, M.Kurzzeichen, P.ProjekteCode, P.ProjekteNummer, L.Prioritaet, L.Bemerkung, L.Jahr, L.FallNr, L.DatumEingang, " & _
                 "L.DatumErfassung, L.DatumFrist, L.DatumErledigt, L.Monat1, L.Monat2, L.WiederholungAnzMte, L.AusblendenNachTage, L.UpdatedDate, " & _
                 "L.DatumNeu, L.Status, T.AbteilungName, L.ProzentErledigt, L.Kommentar, L.AnzeigeTageVorher, L.gelesen, " & _
                 "L.FristIntern, L.Dauer "
        ' The inner join drops tasks without a matching task type. The left joins keep tasks whose
        ' employee, project or department row is missing, with NULL in those columns.
        strSql = strSql & " from mPendenzenListe L inner Join mPendenzArten as A on L.PendenzArtenId = A.PendenzArtenId "
        strSql = strSql & " left outer join mMitarbeiter M on L.MitarbeiterId = M.MitarbeiterId "
        strSql = strSql & " left outer join mProjekte P on L.ProjekteId = P.ProjekteId "
        strSql = strSql & " left outer join mAbteilung T on L.AbteilungId = T.AbteilungId "

        ' The id lists are built only from integers read from the database, which is why they are
        ' inlined instead of passed as parameters.
        strSql = strSql & " Where L.MitarbeiterId in (" & strMitar & ")"
        strSql = strSql & " And L.ProjekteId in (" & strProj & ")"

        ' With neither option checked, both done and open tasks are listed and no criterion is
        ' noted.
        If RbErledigte.Checked = True Then
            strSql = strSql & " AND L.DatumErledigt Is Not Null "
            Kriterien = Kriterien & "erledigte Pendenzen, "
        ElseIf RbOffene.Checked = True Then
            strSql = strSql & " AND L.DatumErledigt Is Null "
            Kriterien = Kriterien & "offene Pendenzen, "
        End If
        ' Only one date column is filtered: creation (DatumNeu), last change (UpdatedDate), or
        ' else the deadline (DatumFrist). The matching @vonDat and @bisDat values are added to the
        ' command later.
        If IsDate(DtpVonDat.Value) And IsDate(DtpBisDat.Value) Then

            If RbErfassung.Checked Then

                strSql = strSql & " and (L.DatumNeu >= @vonDat and L.DatumNeu <= @bisDat) "

            ElseIf RbMutiert.Checked Then

                strSql = strSql & " and (L.UpdatedDate >= @vonDat and L.UpdatedDate <= @bisDat) "

            Else

                strSql = strSql & " and (L.DatumFrist >= @vonDat and L.DatumFrist <= @bisDat) "

            End If


        End If

        ' A value of 0 means no filter. The numeric value is inlined into the SQL text and also
        ' noted in the criteria.
        If UneJahr.Value > 0 Then
            strSql = strSql & " AND L.Jahr = " & UneJahr.Value
            Kriterien = Kriterien & "Jahr=" & UneJahr.Value & ", "
        End If
        If UneFallNr.Value > 0 Then
            strSql = strSql & " AND L.FallNr = " & UneFallNr.Value
            Kriterien = Kriterien & "Fall-Nr.=" & UneFallNr.Value & ", "
        End If

        ' Status '0' marks tasks that are not deleted and is the default. '1' lists only deleted
        ' ones, and "all" adds no Status condition at all.
        If RbAlleDel.Checked Then
            Kriterien = Kriterien & "inkl. gelöschte Pendenzen, "
        ElseIf RbNurDel.Checked Then
            Kriterien = Kriterien & "nur gelöschte Pendenzen, "
            strSql = strSql & " AND L.Status = '1' "
        Else
            strSql = strSql & " AND L.Status = '0' "
        End If

        If LngArtId > 0 Then
            Kriterien = Kriterien & CmbArt.Text & ", "
            strSql = strSql & " AND L.PendenzArtenId =  " & LngArtId
        End If

        ' L.Neu separates repeated tasks ('w') from new ones ('n'). With neither option checked,
        ' both kinds are listed.
        If RbWiedPend.Checked Then
            Kriterien = Kriterien & "nur wiederholte Pendenzen, "
            strSql = strSql & " AND L.Neu = 'w'"
        ElseIf RbNeuPend.Checked Then
            Kriterien = Kriterien & "nur neue Pendenzen, "
            strSql = strSql & " AND L.Neu =  'n'"
        End If


        If ILngVerId > 0 Then
            Kriterien = Kriterien & CmbVerantwortlicher.Text & ", "
            strSql = strSql & " AND L.VerantwortlicherId =  " & ILngVerId
        End If

        If CmbAbteilung.Text.Trim.Length > 0 Then
            Kriterien = Kriterien & "Abteilung = " & CmbAbteilung.Text & ", "
            ' The department is looked up by its displayed text, and the returned id is inlined
            ' into the SQL text.
            ILngAbteilungId = AbteilungIdLesen(CmbAbteilung.Text)
            strSql = strSql & " AND L.AbteilungId =" & ILngAbteilungId
        End If

        ' The grouping column comes first, employee code or project, so the report's groups are
        ' contiguous. The chosen sort option decides the order of deadline, priority and entry
        ' date inside each group.
        If RbMitarbeiter.Checked = True Then

            If RbSortFrist.Checked = True Then
                strSql = strSql & " ORDER By M.Kurzzeichen, L.DatumFrist, L.Prioritaet, P.ProjekteCode "
            ElseIf RbSortPrioritaet.Checked = True Then
                strSql = strSql & " ORDER By M.Kurzzeichen, L.Prioritaet, L.DatumFrist, P.ProjekteCode "
            Else
                strSql = strSql & " ORDER By M.Kurzzeichen, L.DatumEingang, L.Prioritaet, P.ProjekteCode "
            End If

        ElseIf RbProjekte.Checked = True Then

            ' Uses the same test as the project range query, so project grouping sorts by number
            ' exactly when the range was taken on numbers.
            If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) _
            And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then

                If RbSortFrist.Checked = True Then
                    strSql = strSql & " ORDER By P.ProjekteNummer, L.DatumFrist, L.Prioritaet "
                ElseIf RbSortPrioritaet.Checked = True Then
                    strSql = strSql & " ORDER By P.ProjekteNummer, L.Prioritaet, L.DatumFrist "
                Else
                    strSql = strSql & " ORDER By P.ProjekteNummer, L.DatumEingang, L.Prioritaet "
                End If

            Else

                If RbSortFrist.Checked = True Then
                    strSql = strSql & " ORDER By P.ProjekteCode, L.DatumFrist, L.Prioritaet  "
                ElseIf RbSortPrioritaet.Checked = True Then
                    strSql = strSql & " ORDER By P.ProjekteCode, L.Prioritaet, L.DatumFrist "
                Else
                    strSql = strSql & " ORDER By P.ProjekteCode, L.DatumEingang, L.Prioritaet "
                End If

            End If

        Else

            If RbSortFrist.Checked = True Then
                strSql = strSql & " ORDER By L.DatumFrist, L.Prioritaet, P.ProjekteCode "
            ElseIf RbSortPrioritaet.Checked = True Then
                strSql = strSql & " ORDER By L.Prioritaet, L.DatumFrist, P.ProjekteCode "
            Else
                strSql = strSql & " ORDER By L.DatumEingang, L.Prioritaet, L.DatumFrist "
            End If

        End If

        ' Removes the final ", " that every criterion appends. For example "offene Pendenzen,
        ' Fall-Nr.=5, " becomes "offene Pendenzen, Fall-Nr.=5".
        If Kriterien.Length > 0 Then
            Kriterien = Mid(Kriterien, 1, Kriterien.Length - 2)
        End If

        ' The project group text is added after the other criteria. When it is the only
        ' restriction, it alone forms the "Auswahl:" line.
        If Kriterien.Trim.Length > 0 Then
            Kriterien = "Auswahl: " & Kriterien
            If strProGru.Trim.Length > 0 Then
                Kriterien = Kriterien & ", " & gProjektBezeichnungEW & "gruppe(n) " & strProGru
            End If
        Else
            If strProGru.Trim.Length > 0 Then
                Kriterien = "Auswahl: " & gProjektBezeichnungEW & "gruppe(n) " & strProGru
            End If
        End If

        Dim Auswertung As SqlCommand

        Auswertung = New SqlCommand()
        'setup command object 
        Auswertung.CommandText = strSql
        Auswertung.Connection = conn
        Auswertung.CommandType = CommandType.Text
        ' Adds the date parameters under the same condition that put @vonDat and @bisDat into the
        ' WHERE clause, so the SQL and its parameters always match.
        If IsDate(DtpVonDat.Value) And IsDate(DtpBisDat.Value) Then
            Auswertung.Parameters.AddWithValue("@vonDat", DtpVonDat.Value)
            ' DatumNeu and UpdatedDate carry the time of entry (Date.Now), so the range ends with the
            ' last instant of the to-day that a datetime column holds; today's tasks are listed too.
            Auswertung.Parameters.AddWithValue("@bisDat", CDate(DtpBisDat.Value).Date.AddDays(1).AddMilliseconds(-3))
        End If
        '++++++++++++++++++++++++++++

        'retrieve Pendenzen from database
        Try
            'set data adapter command
            adapMuster.SelectCommand = Auswertung
            'populate dataset
            adapMuster.Fill(ds, "Auswertung")

        Catch myerror As SqlException
            MsgBox("Fehler beim Drucken der Pendenzenliste :" & myerror.Message)
            Exit Sub
        End Try

        adapMuster.Dispose()
        Auswertung.Dispose()

        conn.Close()

        ' A second empty check is needed because the ids may exist while the other filters leave
        ' no task rows.
        If ds.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        '------------------------------------------------------------------------------------
        ' Auswertung auswerten des DataSets und aufrufen der Auswertung
        '------------------------------------------------------------------------------------
        Dim Auswertungsname As String = ""
        ' Twelve report fields, indexes 0 to 11. The name at index i in arrQuellenFelder is paired
        ' with the value at the same index in arrZielFelder, and both arrays go to the report
        ' together.
        Dim arrQuellenFelder(11) As String
        Dim arrZielFelder(11) As String

        arrQuellenFelder(0) = "strZeile1"
        arrZielFelder(0) = gFirmaName
        arrQuellenFelder(1) = "strZeile2"

        ' The report layout file depends on the grouping (employee, project or none) and on
        ' overview versus detail. If neither overview nor detail is checked, Auswertungsname stays
        ' empty and field 1 gets no value.
        If RbMitarbeiter.Checked Then

            If RbUebersicht.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Ue_Mitarbeiter.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbUebersicht.Text
            ElseIf RbDetail.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Det_Mitarbeiter.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbDetail.Text
            End If

        ElseIf RbProjekte.Checked Then

            If RbUebersicht.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Ue_Projekte.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbUebersicht.Text
            ElseIf RbDetail.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Det_Projekte.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbDetail.Text
            End If

        Else

            If RbUebersicht.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Ue.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbUebersicht.Text
            ElseIf RbDetail.Checked Then
                Auswertungsname = GetAuswertung("PendenzenListe_Det.lst", False)
                arrZielFelder(1) = "Rapporte-Pendenzenliste-" & RbDetail.Text
            End If

        End If

        arrQuellenFelder(2) = "strZeile3"
        If IsDate(DtpVonDat.Value) And IsDate(DtpBisDat.Value) Then

            If RbErfassung.Checked Then
                strSql = strSql & " and (L.DatumNeu >= '" & DtpVonDat.Value & "' and L.DatumNeu <= '" & DtpBisDat.Value & "') "
                arrZielFelder(2) = "Zeitbereich Erfassung " & DtpVonDat.Value & " - " & DtpBisDat.Value
            ElseIf RbMutiert.Checked Then
                strSql = strSql & " and (L.UpdatedDate >= '" & DtpVonDat.Value & "' and L.UpdatedDate <= '" & DtpBisDat.Value & "') "
                arrZielFelder(2) = "Zeitbereich Änderung " & DtpVonDat.Value & " - " & DtpBisDat.Value
            Else
                strSql = strSql & " and (L.DatumFrist >= '" & DtpVonDat.Value & "' and L.DatumFrist <= '" & DtpBisDat.Value & "') "
                arrZielFelder(2) = "Zeitbereich Pendenz " & DtpVonDat.Value & " - " & DtpBisDat.Value
            End If

        Else
            arrZielFelder(2) = ""
        End If


        arrQuellenFelder(3) = "Seitenumbruch"
        ' The 1 or 0 set from CbUmbruch is passed as the page break switch.
        arrZielFelder(3) = LngUmbruch

        arrQuellenFelder(4) = "Kriterien"
        arrZielFelder(4) = Kriterien

        arrQuellenFelder(5) = "MitBeschreibung"
        If CbMitBeschreibung.Checked Then
            ' The description and remark switches are passed as 1 or 0, in the same form as the
            ' page break flag.
            arrZielFelder(5) = 1
        Else
            arrZielFelder(5) = 0
        End If

        arrQuellenFelder(6) = "MitBemerkungen"
        If CbMitBemerkungen.Checked Then
            arrZielFelder(6) = 1
        Else
            arrZielFelder(6) = 0
        End If

        arrQuellenFelder(7) = "Projekt"
        arrZielFelder(7) = gProjektBezeichnungEZ

        arrQuellenFelder(8) = "ProjektNummer"
        ' Field 8 is the project label followed by "-Nr."; field 9 tells the report whether
        ' project numbers are enabled.
        arrZielFelder(8) = gProjektBezeichnungEW & "-Nr."
        arrQuellenFelder(9) = "mitProjektNummer"
        arrZielFelder(9) = gProjektNrAktiv

        arrQuellenFelder(10) = "SortProjekte"
        ' Tells the report whether project grouping uses the number or the code. This test does
        ' not include the check that the number boxes are filled.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            arrZielFelder(10) = "ProjektNummer"
        Else
            arrZielFelder(10) = "Projekt"
        End If

        arrQuellenFelder(11) = "ProjektGruppenText"
        arrZielFelder(11) = strProGru

        ' In design mode the report opens directly in the designer with the filled dataset. The
        ' viewer form is not used in this case.
        If UseReportAuswertung Then
            AuswertungLLGo(Auswertungsname, ds, arrQuellenFelder, arrZielFelder, UseReportAuswertung, CbDirekt.Checked, "List", Nothing, "", "")

        Else
            ' The current window state is stored in gWindowsStateParent before the viewer form is
            ' created.
            gWindowsStateParent = WindowState

            viewForm = New FrmViewControlLL(Auswertungsname, ds, arrQuellenFelder, arrZielFelder, UseReportAuswertung, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")
            viewForm.MdiParent = Me.MdiParent

            ' For direct printing or an export target, the viewer form is closed right away
            ' without being shown. Only the preview case shows it.
            If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                viewForm.Close()
                Exit Sub
            Else
                viewForm.Show()
            End If

            Try
                ' Passes the report name to MdiFensterDarstellen on the MDI parent. An
                ' AccessViolationException from that call is shown as an information message
                ' instead of ending the program.
                GetMIDParent(Me.Parent).MdiFensterDarstellen(Auswertungsname)
            Catch Axe As System.AccessViolationException
                MsgBox(Axe.Message, MsgBoxStyle.Information, "SIEMI")
            End Try

        End If


    End Sub

#Region "Bildschirm"

    ''' <summary>
    ''' Selects the printer in three steps. First the stored printer gDruckerSIEMI is tried. If it
    ''' is not installed, the Windows default printer is tried. If that also fails, the first
    ''' installed printer is selected. A new PrintDocument's PrinterSettings.PrinterName gives the
    ''' Windows default printer.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        ' The pkInstalledPrinters string will be used to provide the display string.
        Dim I As Integer
        Dim strPrinterName As String
        Dim myPrintDocument As New System.Drawing.Printing.PrintDocument

        ' An empty stored printer name is first replaced by the default printer before the list is
        ' searched.
        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = myPrintDocument.PrinterSettings.PrinterName
        End If

        For I = 0 To PrinterSettings.InstalledPrinters.Count - 1
            strPrinterName = PrinterSettings.InstalledPrinters.Item(I)
            ComboInstalledPrinters.Items.Add(strPrinterName)
            If strPrinterName = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = I
            End If
        Next I

        'Falls im Programm nix eingestellt, dann Startup Drucker nehmen

        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ' The stored printer was not found among the installed ones, so the default printer
            ' name is stored and searched for instead.
            gDruckerSIEMI = myPrintDocument.PrinterSettings.PrinterName ' Windows Default

            For I = 0 To PrinterSettings.InstalledPrinters.Count - 1
                strPrinterName = PrinterSettings.InstalledPrinters.Item(I)
                If strPrinterName = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = I
                End If
            Next I


            'Wenn letzter Drucker nicht vorhanden ist, suchen wir eine Alternative (ersten vorhanden Drucker nehmen
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0 ' erste in der Liste der installierten Drucker

            End If


        End If

    End Sub

    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' Keeps the trimmed selection in gDruckerSIEMI, the same value
        ' PopulateInstalledPrintersCombo matches against.
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim

    End Sub

#Region "Projekte"

    ''' <summary>
    ''' The from-project code syncs the from-number combo only when it has focus and intLastField is
    ''' 2.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged

        'only trigger if items are taken from dropdown and not from field position change
        If CmbVonPro.Focused And intLastField = 2 Then
            SetVonProjekteNummerItem()
        End If

    End Sub

    ''' <summary>
    ''' The from-number syncs the from-project code combo only when it has focus and intLastField is
    ''' 3 or 103.
    ''' </summary>
    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged

        'only trigger if items are taken from dropdown and not from field position change (3 = Seite an, 103 = Seite aus)
        If CmbVonProNr.Focused And (intLastField = 3 Or intLastField = 103) Then
            SetVonProjekteCodeItem()
        End If

    End Sub

    ''' <summary>
    ''' The to-project code syncs the to-number combo whenever it has focus, with no intLastField
    ''' check.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged

        'only trigger if items are taken from dropdown and not from field position change
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If

    End Sub

    ''' <summary>
    ''' The to-number syncs the to-project code combo whenever it has focus. As with CmbBisPro,
    ''' intLastField is not checked.
    ''' </summary>
    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged

        'only trigger if items are taken from dropdown and not from field position change
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If

    End Sub

#End Region

#End Region

End Class
