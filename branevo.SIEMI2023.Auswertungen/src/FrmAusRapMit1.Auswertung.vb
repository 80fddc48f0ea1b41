' Collects per-employee service reports from the database and hands them to a report layout for
' preview, printing, export or design. The OK handler turns the employee, project and service
' ranges chosen in the combo boxes into comma-separated id lists. It can narrow the projects by
' the selected groups, then splices those lists into one SQL join that fills a DataSet table.
' Radio buttons and check boxes choose the date or report-number filter, billing type, ordering,
' extra time columns and the template. The header texts and flags go with the data as parallel
' name/value arrays. The printer methods keep the chosen printer in a shared global.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common
Imports System.Drawing.Printing
Imports combit.ListLabel31

Partial Public Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

#Region "Private Methods"
    ''' <summary>
    ''' Runs as a fixed chain of steps: employee ids, project ids, optional group filter, service
    ''' ids, department, main query, optional visa marking, then output. Each step that finds
    ''' nothing shows a message, closes the connection and exits, so later steps can rely on
    ''' non-empty id lists.
    ''' </summary>
    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        Dim blnDesign As Boolean

        ' Holding Ctrl while clicking OK opens the layout designer instead of the viewer.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Musterfirma")
            blnDesign = True
        Else
            blnDesign = False
        End If

        ' The cursor is not reset in this handler.
        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim strSQLRap As String
        Dim strFakArt As String = ""
        Dim strKriterien As String

        Dim da As New SqlDataAdapter()
        Dim ds As New DataSet
        Dim cn As New SqlConnection()
        Dim intCmdTextLen As Integer = 0

        strKriterien = ""
        cn.ConnectionString = myConnectionString
        cn.Open()

        '** Lesen der Mitarbeiter
        Dim cmd As New SqlCommand
        Dim rdr As SqlDataReader
        Dim sblMitIdRap As String

        strSQL = "SELECT MitarbeiterId FROM mMitarbeiter "

        ' The two codes are compared as strings, and the lower one becomes the lower bound, so
        ' "XYZ" to "ABC" still selects ABC..XYZ. With equal codes, only that employee matches.
        If CmbVonMit.Text.Trim < CmbBisMit.Text.Trim Then
            strSQL = strSQL & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            strSQL = strSQL & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "
        End If
        strSQL = strSQL & " AND FirmaId = @FirmaId "

        Try
            cmd.CommandText = strSQL
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
            cmd.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
            ' The project query below uses @FirmaId without adding it again. It relies on this
            ' parameter still being in the same command's collection.
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            rdr = cmd.ExecuteReader()
            sblMitIdRap = ""
            Do While rdr.Read
                If rdr.IsDBNull(0) = False Then sblMitIdRap = sblMitIdRap & CStr(rdr.GetInt32(0)) & ","
            Loop
            ' Strips the trailing comma, e.g. "12,15," becomes "12,15", which is then pasted into
            ' an IN (...) list in the main query.
            If sblMitIdRap.Length > 0 Then sblMitIdRap = Strings.Left(sblMitIdRap, sblMitIdRap.Length - 1)
            cmd.Dispose()
            rdr.Close()
        Catch objExcept As DataException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & objExcept.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End Try

        If sblMitIdRap.Length = 0 Then
            MsgBox("Keine Leistungen zu den gewählten Kriterien vorhanden! ", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End If

        '** Lesen der Projekte
        Dim sbl_Pro As String

        strSQL = "SELECT ProjekteId FROM mProjekte "

        ' Filters by project number only when numbers are enabled, the number label has the marker
        ' colour and both number boxes are filled. Otherwise it filters by project code. Unlike
        ' the employee range, these bounds are not swapped.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            strSQL = strSQL & " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
        Else
            strSQL = strSQL & " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
        End If
        strSQL = strSQL & " AND FirmaId = @FirmaId "

        Try
            cmd.CommandText = strSQL
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            ' This repeats the condition used to build the WHERE clause, so the parameters added
            ' here match the placeholders in the text.
            If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                cmd.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                cmd.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
            Else
                cmd.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                cmd.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
            End If

            rdr = cmd.ExecuteReader()
            sbl_Pro = ""
            If rdr.HasRows = True Then
                Do While rdr.Read
                    If rdr.IsDBNull(0) = False Then sbl_Pro = sbl_Pro & CStr(rdr.GetInt32(0)) & ","
                Loop
                sbl_Pro = Strings.Left(sbl_Pro, sbl_Pro.Length - 1)
            End If
            cmd.Dispose()
            rdr.Close()
        Catch objExcept As DataException
            MsgBox("Fehler beim Einlesen der Projekte: " & objExcept.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End Try

        If sbl_Pro.Trim.Length = 0 Then
            MsgBox("Keine Leistungen zu den gewählten Kriterien vorhanden! ", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End If
        ' Adds the "selection restricted" note when the range does not span the first to the last
        ' combo entry. The label colour decides whether the code or the number combos are checked.
        If LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
                If strKriterien.Length > 0 Then
                    strKriterien = strKriterien & ", " & gProjektBezeichnungEW & "auswahl eingeschränkt"
                Else
                    strKriterien = strKriterien & "Auswahl: " & gProjektBezeichnungEW & "auswahl eingeschränkt"
                End If
            End If
        Else
            If CmbVonProNr.SelectedIndex <> 0 Or CmbBisProNr.SelectedIndex <> CmbBisProNr.Items.Count - 1 Then
                If strKriterien.Length > 0 Then
                    strKriterien = strKriterien & ", " & gProjektBezeichnungEW & "auswahl eingeschränkt"
                Else
                    strKriterien = strKriterien & "Auswahl: " & gProjektBezeichnungEW & "auswahl eingeschränkt"
                End If
            End If
        End If

        '** bei Mehrfachauswahl von Gruppen Prüfen, ob Projekt zu Kriterien passt
        If LbProjektGruppen.Items.Count > 0 Then
            Dim ProIdNew() As Integer
            Dim ProGruppe() As String
            Dim mlsString As String
            Dim k As Integer
            Dim sql_Stmt As String
            Dim comand As SqlCommand
            Dim rdr1 As SqlDataReader

            ' Reads the group string of each project found so far. The id list comes from GetInt32
            ' values, so only digits and commas reach this statement.
            sql_Stmt = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & sbl_Pro & ")"
            comand = New SqlCommand
            comand.CommandText = sql_Stmt
            comand.Connection = cn
            comand.CommandType = CommandType.Text
            rdr1 = comand.ExecuteReader()
            ' The arrays are grown one slot past the last row. After three rows they hold four
            ' elements, and the last holds 0 and Nothing.
            ReDim Preserve ProIdNew(0)
            ReDim Preserve ProGruppe(0)
            Do While rdr1.Read()
                ProIdNew(k) = CInt(rdr1.Item("ProjekteId"))
                ProGruppe(k) = CStr(rdr1.Item("ProjekteGruppen"))
                k = k + 1
                ReDim Preserve ProIdNew(k)
                ReDim Preserve ProGruppe(k)
            Loop
            comand.Dispose()
            rdr1.Close()

            mlsString = ProjektGruppenZuString()

            ' In VB, comparing a String with Nothing treats Nothing as "". An empty group string
            ' therefore leads to an empty project list and the no-data message.
            If Not ProIdNew Is Nothing And Not ProGruppe Is Nothing And mlsString <> Nothing Then
                ' The returned text replaces the project id list used in the main query's IN
                ' clause.
                sbl_Pro = GruppenText(ProIdNew, ProGruppe, mlsString, False)
            Else
                sbl_Pro = ""
            End If
            If Trim(sbl_Pro).Length = 0 Then
                MsgBox("Keine Leistungen zu den gewählten Kriterien vorhanden! ", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                cn.Close()
                Exit Sub
            End If
        End If

        '** Lesen der Leistungen
        Dim sbl_Lst As String
        Dim intLstIdVon As Integer
        Dim intLstIdBis As Integer

        If CmbVonLst.SelectedIndex >= 0 Then
            ' The part before " - " of the entry is taken as the service code, so entries must
            ' start with it. With no selection the bound is 0.
            intLstIdVon = CInt(Split(CmbVonLst.Text, " - ")(0))
        Else
            intLstIdVon = 0
        End If
        If CmbBisLst.SelectedIndex >= 0 Then
            ' Same rule as the lower bound: the code is taken from the text before " - ".
            intLstIdBis = CInt(Split(CmbBisLst.Text, " - ")(0))
        Else
            intLstIdBis = 0
        End If

        strSQL = "SELECT LeistungenId FROM mLeistungen "

        ' The smaller code becomes the lower bound. For example, von 500000 and bis 100000 selects
        ' 100000..500000. If one side has no selection, its bound is 0.
        If intLstIdVon < intLstIdBis Then
            strSQL = strSQL & " WHERE LeistungenCode >= @vonLst AND LeistungenCode <= @bisLst "
        Else
            strSQL = strSQL & " WHERE LeistungenCode >= @bisLst AND LeistungenCode <= @vonLst "
        End If

        If RbIstzeitenvergleich.Checked Then
            ' The actual-time comparison only includes codes below 400000 or above 899999, the
            ' same bands the amount formula prices with the rate.
            strSQL = strSQL & " AND (LeistungenCode < 400000 or LeistungenCode > 899999)"
        End If

        Try
            cmd.CommandText = strSQL
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = intLstIdVon
            cmd.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = intLstIdBis

            rdr = cmd.ExecuteReader()
            sbl_Lst = ""
            Do While rdr.Read
                If rdr.IsDBNull(0) = False Then sbl_Lst = sbl_Lst & CStr(rdr.GetInt32(0)) & ","
            Loop
            If sbl_Lst.Length > 0 Then sbl_Lst = Strings.Left(sbl_Lst, sbl_Lst.Length - 1)
            cmd.Dispose()
            rdr.Close()
        Catch objExcept As DataException
            MsgBox("Fehler beim Einlesen der Leistungen: " & objExcept.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End Try

        If sbl_Lst.Length = 0 Then
            MsgBox("Keine Leistungen zu den gewählten Kriterien vorhanden! ", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End If

        ' The note is added unless the range runs from the first to the last entry.
        If CmbVonLst.SelectedIndex <> 0 Or CmbBisLst.SelectedIndex <> CmbBisLst.Items.Count - 1 Then
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", Leistungen eingeschränkt"
            Else
                strKriterien = strKriterien & "Auswahl: Leistungen eingeschränkt"
            End If
        End If

        '** Lesen der Abteilung
        Dim intAbtId As Integer

        If CmbAbteilung.Text.Trim.Length > 0 Then
            ' A positive id adds a department filter to the main query. 0 leaves the department
            ' unrestricted.
            intAbtId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", Abteilung = " & CmbAbteilung.Text.Trim
            Else
                strKriterien = strKriterien & "Auswahl: Abteilung = " & CmbAbteilung.Text.Trim
            End If
        Else
            intAbtId = 0
        End If

        '** Lesen der Daten
        strSQL = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, " & _
                        "mRapporte.RapporteNummer, mRapporte.RapporteDatum, mRapporte.AnsatzNummer, " & _
                        "mRapporte.AnsatzBetrag, mRapporte.Jahr, mRapporte.Anzahl, mRapporte.Kommentar, " & _
                        "mRapporte.FixSpesen, mRapporte.FakturenArt, mRapporte.WaehrungFaktor, " & _
                        "mRapporte.LeistungenFaktor, mRapporte.ZeitIn, mRapporte.ZeitOut, " & _
                         "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mAdressen.Name, " & _
                         "mAdressen.VorName, mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, " & _
                         "mRapporte.MitarbeiterId, mMitarbeiter.DatumVisum1, mRapporte.ProAnzahl, " & _
                         "mRapporte.Rabatt, mRapporte.Visum1, mRapporte.Visum2, "
        ' Amount by service code band. Codes below 400000 or from 900000 up use
        ' count×factor×rate×ProAnzahl×(100−discount)/100; for example 2×1×120×1×90/100 = 216.
        ' Codes 700000–700199 give the count, and 700200–700499 give the negated count. Codes
        ' 800000–899999 give count×factor×ProAnzahl×(100−discount)/100 negated. All other codes
        ' give that same product positive, without the rate.
        strSQL = strSQL & "   CASE WHEN (mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000) Then " & _
                            "mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.AnsatzBetrag*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 Else "
        strSQL = strSQL & "   CASE WHEN (mLeistungen.LeistungenCode >= 700000 and mLeistungen.LeistungenCode < 700200) Then " & _
                            "mRapporte.Anzahl Else "
        strSQL = strSQL & "   CASE WHEN (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500) Then " & _
                            "mRapporte.Anzahl*(-1) Else "
        strSQL = strSQL & "   CASE WHEN (mLeistungen.LeistungenCode >= 800000 and mLeistungen.LeistungenCode < 900000) Then "
        strSQL = strSQL & "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100*(-1) Else "
        strSQL = strSQL & "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 End End End "
        strSQL = strSQL & " End as Betrag,"
        ' The invoice number is shown only for invoiced entries (FakturenArt '1'); all others get
        ' a single blank.
        strSQL = strSQL & " Case When mRapporte.FakturenArt ='1' then mRapporte.FakturenNummer else ' ' END As FakturenArt1, mRapporte.Bemerkung "
        strSQL = strSQL & ", mBenutzer.BenutzerName, mRapporte.UpdatedDate "

        If RbIstzeitenvergleich.Checked Then
            strSQL = strSQL & ", mRapporteZeit.von1, mRapporteZeit.bis1, mRapporteZeit.von2, mRapporteZeit.bis2, mRapporteZeit.von3, mRapporteZeit.bis3, mRapporteZeit.von4, mRapporteZeit.bis4 "
        End If

        ' Marks where the select list ends, so the report-id query below can reuse the FROM and
        ' WHERE part unchanged.
        intCmdTextLen = strSQL.Length
        strSQL = strSQL & _
                "FROM  (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) " & _
                        "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) " & _
                        "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) " & _
                        "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId " & _
                        "inner join mBenutzer on mRapporte.updatedby = mBenutzer.MitarbeiterId "

        If RbIstzeitenvergleich.Checked Then
            ' A left join keeps reports that have no time row for that employee and day. Their
            ' von/bis columns then come back as NULL.
            strSQL = strSQL & "Left outer JOIN mRapporteZeit on (mRapporte.MitarbeiterId = mRapporteZeit.MitarbeiterId and mRapporte.RapporteDatum=mRapporteZeit.Datum) "
        End If

        ' The three id lists are pasted in as text. This is why each earlier step exits when its
        ' list is empty: "IN ()" would not be valid SQL.
        strSQL = strSQL & "WHERE mRapporte.MitarbeiterId in (" & sblMitIdRap & ") "
        strSQL = strSQL & "AND mProjekte.ProjekteId in (" & sbl_Pro & ") "
        strSQL = strSQL & "AND mRapporte.LeistungenId in (" & sbl_Lst & ") "
        If intAbtId > 0 Then
            strSQL = strSQL & "AND mProjekte.AbteilungId in (" & intAbtId & ") "
        End If

        '** Fakturenart lesen
        If RbRapNr.Checked Then
            ' The value is added to the separate command cmdR further down.
            strSQL = strSQL & " AND mRapporte.RapporteNummer = @rapNr"
        Else
            strSQL = strSQL & " AND (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
        End If

        ' Besides the filter, each choice sets the suffix appended to the first header line. "All"
        ' and the fallback both allow types '0' and '1'.
        If RbAlle.Checked Then
            strSQL = strSQL & " AND (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strFakArt = ""
        ElseIf RbOffene.Checked Then
            strSQL = strSQL & " AND mRapporte.FakturenArt = '0'"
            strFakArt = " (offene Leistungen Rapporte)"
        ElseIf RbFakturierte.Checked Then
            strSQL = strSQL & " AND mRapporte.FakturenArt = '1'"
            strFakArt = " (fakturierte Leistungen Rapporte)"
        ElseIf RbAufgaben.Checked Then
            strSQL = strSQL & " AND mRapporte.FakturenArt = '8'"
            strFakArt = " (Aufgaben)"
        ElseIf RbBudget.Checked Then
            strSQL = strSQL & " AND mRapporte.FakturenArt = '9'"
            strFakArt = " (Budget)"
        Else
            strSQL = strSQL & " AND (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strFakArt = ""
        End If

        If CbNurNichtAbgegeben.Checked Then
            ' Reports with no visa value count as not submitted.
            strSQL = strSQL & " AND (mRapporte.Visum1 = '0' or mRapporte.Visum1 is NULL)"
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", nur nicht abgegebene Rapporte"
            Else
                strKriterien = strKriterien & "Auswahl: Nur nicht abgegebene Rapporte"
            End If
        End If

        ' Mid is 1-based, so starting at intCmdTextLen picks up the trailing space of the select
        ' list, followed by FROM. It also adds a condition limiting reports to dates up to the
        ' employee's DatumVisum1, or any date when that is empty. It is built before ORDER BY is
        ' appended.
        strSQLRap = "Select mRapporte.RapporteId " & Mid(strSQL, intCmdTextLen, strSQL.Length - intCmdTextLen + 1) & " And (mRapporte.RapporteDatum <= mMitarbeiter.DatumVisum1  or mMitarbeiter.DatumVisum1 is null)"

        If RbRapDat.Checked Then
            strSQL = strSQL & " Order By mRapporte.RapporteDatum, mProjekte.ProjekteCode, mLeistungen.LeistungenCode"
        Else
            strSQL = strSQL & " Order By mRapporte.RapporteDatum, mRapporte.RapporteId"
        End If

        ' Marking runs only for a time-range selection and before the main query is filled. The
        ' range end date goes into the shared field dtVisum1Ende.
        If CbVisum1.Checked = True Then
            '** Abgabe-Kennung und Datum im Rapport setzen
            If RbZeitbereich.Checked = True Then
                dtVisum1Ende = CDate(DtpBisDat.Value)
                SpeichernVisum1(sblMitIdRap, dtVisum1Ende)
                RapporteVisieren(strSQLRap, 1)
            Else
                MsgBox("Daten konnten nicht als <abgegeben> gekennzeichnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If

        ' A fresh command is used, so none of the parameters collected on cmd carry over into the
        ' main query.
        Dim cmdR As New SqlCommand
        cmdR.CommandText = strSQL
        cmdR.Connection = cn
        cmdR.CommandType = CommandType.Text
        If RbRapNr.Checked Then
            cmdR.Parameters.Add("@rapNr", SqlDbType.VarChar).Value = UneRapNr.Text.Trim
        End If

        '** lesen und Füllung der Tabelle 
        Try
            da.SelectCommand = cmdR
            ' The DataSet is new, so "Auswertung" is its only table, and that is what Tables(0)
            ' reads below.
            da.Fill(ds, "Auswertung")
        Catch objExcept As DataException
            MsgBox("Fehler beim Einlesen der Rapporte :" & objExcept.Message)
            cn.Close()
            Exit Sub
        End Try

        da.Dispose()
        cmdR.Dispose()
        cn.Close()

        If ds.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        'Projektgruppen Auswahl
        strProGru = ProjektGruppenAnzeige()
        If strProGru.Trim.Length > 0 Then
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & strProGru
            Else
                strKriterien = strKriterien & "Auswahl: " & strProGru
            End If
        End If

        '** Varaiablen-Definition für Listen-Struktur
        Dim myArrVar(11) As String, myArrWert(11) As String, strTemplate As String

        myArrVar(0) = "strZeile1" : myArrWert(0) = gFirmaName & strFakArt
        myArrVar(1) = "strZeile2" : strTemplate = ""
        myArrWert(1) = "Rapporte - Mitarbeiter"
        ' The output type radio button picks the template, and the "Quer" variants come from the
        ' detail check box. If no type is checked, strTemplate stays empty.
        If RbOhneBetr.Checked Then
            strTemplate = GetAuswertung("RapMit_ohneWae.lst", False)
            myArrWert(1) += " - " & RbOhneBetr.Text
        ElseIf RbohneBetrProTag.Checked Then
            strTemplate = GetAuswertung("RapMit_ohneWae_proTag.lst", False)
            myArrWert(1) += " - " & RbohneBetrProTag.Text
        ElseIf RbMitBetr.Checked Then
            If CbDetailQuer.Checked Then
                strTemplate = GetAuswertung("RapMit_mitWaeQuer.lst", False)
            Else
                strTemplate = GetAuswertung("RapMit_mitWae.lst", False)
            End If
            myArrWert(1) += " - " & RbMitBetr.Text
        ElseIf RbMitBetrProTag.Checked Then
            If CbDetailQuer.Checked Then
                strTemplate = GetAuswertung("RapMit_mitWae_ProTagQuer.lst", False)
            Else
                strTemplate = GetAuswertung("RapMit_mitWae_proTag.lst", False)
            End If
            myArrWert(1) += " - " & RbMitBetrProTag.Text
        ElseIf RbMitZeit.Checked Then
            strTemplate = GetAuswertung("RapMit_mitZeit.lst", False)
            myArrWert(1) += " - " & RbMitZeit.Text
        ElseIf RbTagesübersicht.Checked Then
            strTemplate = GetAuswertung("RapMit_UeZeit.lst", False)
            myArrWert(1) += " - " & RbTagesübersicht.Text
        ElseIf RbIstzeitenvergleich.Checked Then
            strTemplate = GetAuswertung("RapMit_SollIstvergleich.lst", False)
            myArrWert(1) += " - " & RbIstzeitenvergleich.Text
        End If

        myArrVar(2) = "strZeile3"
        If RbRapNr.Checked Then
            myArrWert(2) = "Rapport-Nummer: " & UneRapNr.Text
        Else
            myArrWert(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
        End If

        myArrVar(3) = "Kriterien"
        myArrWert(3) = strKriterien
        myArrVar(4) = "Zusatz"
        ' Column label for the extra report field. "Kostenstelle" becomes "KST" and "Rapportjahr"
        ' becomes "Jahr". Any other text is padded and cut to five characters, so "Ort" becomes
        ' "Ort  ".
        If gRapportZusatz = "Kostenstelle" Then
            myArrWert(4) = "KST"
        ElseIf gRapportZusatz = "Rapportjahr" Then
            myArrWert(4) = "Jahr"
        Else
            myArrWert(4) = Mid(gRapportZusatz & "     ", 1, 5)
        End If
        myArrVar(5) = "ZusatzEin"
        ' Passed as "0"/"1" text, because every layout value travels as a string.
        If gRapportJahr = 0 Then
            myArrWert(5) = CStr(0)
        Else
            myArrWert(5) = CStr(1)
        End If
        myArrVar(6) = "NurNichtAbgegeben"
        myArrWert(6) = CStr(CbNurNichtAbgegeben.Checked)

        myArrVar(7) = "Waehrung" : myArrWert(7) = gLeitWaehrung
        myArrVar(8) = "Projekt" : myArrWert(8) = gProjektBezeichnungEZ
        myArrVar(9) = "ProjektNummer" : myArrWert(9) = gProjektBezeichnungEW & "-Nr."

        myArrVar(10) = "mitProjektNummer" : myArrWert(10) = CStr(gProjektNrAktiv)
        myArrVar(11) = "mitBemerkungIntern"
        If CbMitBemIntern.Checked Then
            myArrWert(11) = CStr(1)
        Else
            myArrWert(11) = CStr(0)
        End If

        ' Design mode calls the layout routine directly. Otherwise a viewer form is built with the
        ' same data, variables and export choice.
        If blnDesign Then
            AuswertungLLGo(strTemplate, ds, myArrVar, myArrWert, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = CShort(Me.WindowState)
            viewForm = New FrmViewControlLL(strTemplate, ds, myArrVar, myArrWert, blnDesign, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")
            viewForm.MdiParent = Me.MdiParent
            ' The viewer is shown only when neither direct output nor an export format is chosen.
            ' Otherwise it is closed right after it is constructed.
            If CbDirekt.Checked = False And CmbExport.Text = "" Then
                viewForm.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strTemplate)
                Catch objExcept As AccessViolationException
                    MsgBox(objExcept.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            Else
                viewForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the "from" employee index to "to", so one pick yields a single-employee range until
    ''' "to" is changed.
    ''' </summary>
    Private Sub CmbVonMit_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
    End Sub

    ''' <summary>
    ''' Selection order: the printer stored in gDruckerSIEMI, else the system default (which then
    ''' overwrites the stored name), else the first listed printer. With no installed printers,
    ''' nothing is selected.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        Dim i As Integer
        Dim PrinterName As String

        Dim pd As New Printing.PrintDocument()

        If gDruckerSIEMI Is "" Then gDruckerSIEMI = pd.PrinterSettings.PrinterName

        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            PrinterName = PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(PrinterName)
            If PrinterName = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next i
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = pd.PrinterSettings.PrinterName
            For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
                PrinterName = PrinterSettings.InstalledPrinters.Item(i)
                If PrinterName = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next i
            ' Reached when the default printer is not in the installed list either.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen printer name in the global that PopulateInstalledPrintersCombo matches
    ''' against the next time it fills the combo.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

#End Region

End Class
