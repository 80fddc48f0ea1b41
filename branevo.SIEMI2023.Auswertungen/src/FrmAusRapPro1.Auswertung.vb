Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The reports of the chosen projects, one row each with its amount (by the service code ranges
    ''' as in the employee reports, FrmAusRapMit1), sorted by project and date, for the chosen list.
    ''' Holding Ctrl opens the layout designer.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The Ctrl state is read once, at the click and before the query runs. With Ctrl held, the
        ' layout is opened in the designer further down instead of in the viewer.
        Dim blnDesign As Boolean = My.Computer.Keyboard.CtrlKeyDown
        If blnDesign Then MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "SIEMI")
        Cursor.Current = Cursors.AppStarting

        ' strKriterien starts empty, so the first restriction that Kriterium adds gets the
        ' "Auswahl: " prefix. RapporteLesen fills it by reference.
        Dim strKriterien As String = ""
        Dim ds As DataSet = RapporteLesen(strKriterien)
        ' Nothing comes back after an SQL error, when no project matches, or when there are no
        ' rows. Each of these cases has already shown its message, so the click just ends.
        If ds Is Nothing Then Exit Sub

        Dim strDatei As String
        Dim strTitel As String = "Rapporte - " & gProjektBezeichnungMZ
        ' The buttons are tested in this order and the first checked one wins. RbOhneBetr is the
        ' fallback when none of the others is checked. With amounts, CbDetailQuer picks the "Q"
        ' layout file. The title then reads "Rapporte - " plus gProjektBezeichnungMZ, " - " and
        ' the button text.
        If RbmitBetr.Checked Then
            strDatei = If(CbDetailQuer.Checked, "RapPro_mitWaeQ.lst", "RapPro_mitWae.lst")
            strTitel &= " - " & RbmitBetr.Text
        ElseIf RbMandohneBetr.Checked Then
            strDatei = "RapPro_Mandantenliste_ohneWae.lst"
            strTitel &= " - " & RbMandohneBetr.Text
        ElseIf RbMandmitBetr.Checked Then
            strDatei = "RapPro_Mandantenliste_mitWae.lst"
            strTitel &= " - " & RbMandmitBetr.Text
        ElseIf RbUeMit.Checked Then
            strDatei = "RapPro_UebersichtMitarbeiter.lst"
            strTitel &= " - " & RbUeMit.Text
        ElseIf RbmitFakNr.Checked Then
            strDatei = "RapPro_mitFakNr.lst"
            strTitel &= " - " & RbmitFakNr.Text
        Else
            strDatei = "RapPro_ohneWae.lst"
            strTitel &= " - " & RbOhneBetr.Text
        End If
        Dim strListe As String = GetAuswertung(strDatei, False)

        ' strList and strInhalt are paired by index, so both need the same ten entries in the same
        ' order. For example, "Gruppierung" gets "Mit", "Lst" or "".
        Dim strList() As String = {"strZeile1", "strZeile2", "strZeile3", "Kriterien", "Gruppierung", "Waehrung", "Projekt",
                                   "ProjektNummer", "mitProjektNummer", "mitBemerkungIntern"}
        ' The first line is the firm name followed by the LeistungsArtText suffix, for example "
        ' (Budget)". mitProjektNummer gets the Boolean as text ("True" or "False"), while
        ' mitBemerkungIntern uses "1" or "0".
        Dim strInhalt() As String = {gFirmaName & LeistungsArtText(), strTitel,
                                     "Zeitbereich: " & CDate(DtpVonDat.Value).ToShortDateString & " - " & CDate(DtpBisDat.Value).ToShortDateString,
                                     strKriterien, If(RbGruppeMit.Checked, "Mit", If(RbGruppeLst.Checked, "Lst", "")), gLeitWaehrung,
                                     gProjektBezeichnungEZ, gProjektBezeichnungEW & "-Nr.", CStr(gProjektNrAktiv), If(CbMitBemIntern.Checked, "1", "0")}

        If blnDesign Then
            AuswertungLLGo(strListe, ds, strList, strInhalt, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            viewForm = New FrmViewControlLL(strListe, ds, strList, strInhalt, blnDesign, CbDirekt.Checked,
                                           Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' For direct printing or an export, the viewer is created and then closed without
            ' being shown. Otherwise it is shown, and the MDI parent, when one is found, gets
            ' strListe through MdiFensterDarstellen.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()
                Dim mdi As IFormAction = GetMIDParent(Me)
                If mdi IsNot Nothing Then mdi.MdiFensterDarstellen(strListe)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The options are checked in the same order as the FakturenArt filter in RapporteLesen.
    ''' RbAlle, or no option, gives an empty suffix.
    ''' </summary>
    Private Function LeistungsArtText() As String
        If RbOffene.Checked Then Return " (offene Leistungen Rapporte)"
        If RbFakturierte.Checked Then Return " (fakturierte Leistungen Rapporte)"
        If RbAufgaben.Checked Then Return " (Aufgaben)"
        If RbBudget.Checked Then Return " (Budget)"
        Return ""
    End Function

    ''' <summary>
    ''' The table "Auswertung" of the reports that match the window's choices, or Nothing after the
    ''' message that none match. strKriterien receives the text of the restrictions.
    ''' </summary>
    Friend Function RapporteLesen(ByRef strKriterien As String) As DataSet
        ' Range and sort use project numbers only when numbers are active, strSortPro is "pronr"
        ' and both number combos hold text. Otherwise the project codes are used, even when
        ' strSortPro is "pronr".
        Dim bolNachNummer As Boolean = gProjektNrAktiv And strSortPro = "pronr" And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0
        ' A staff user (status 4) sees the projects of his own department (set in Load).
        Dim intAbtId As Integer = intAbteilungId
        ' A department typed or chosen in CmbAbteilung replaces the default department and is
        ' named in the criteria text.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            intAbtId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
            strKriterien = Kriterium(strKriterien, "Abteilung = " & CmbAbteilung.Text.Trim)
        End If
        Dim strProGruMarke As String = If(LbProjektGruppen.Items.Count > 0, ProjektGruppenZuString(), "")
        Dim strProjektId As String
        Try
            ' The result is placed as it stands between the parentheses of the IN clause below.
            ' That is why an empty result is rejected before the query is built.
            strProjektId = ProjekteAuswahl(bolNachNummer, If(bolNachNummer, CmbVonProNr.Text, CmbVonPro.Text),
                                           If(bolNachNummer, CmbBisProNr.Text, CmbBisPro.Text), intAbtId, strProGruMarke, "")
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Return Nothing
        End Try
        If strProjektId.Length = 0 Then
            MsgBox("Keine Leistungen zu den gewählten Kriterien vorhanden! ", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Return Nothing
        End If
        ' The project group text is added only after projects were found. The criteria therefore
        ' read department first, then groups, then the later restrictions in the order of the
        ' tests below.
        If LbProjektGruppen.Items.Count > 0 Then strKriterien = Kriterium(strKriterien, ProjektGruppenAnzeige())

        ' The CASE arms are tested in order. Codes below 400000 or from 900000: Anzahl * Faktor *
        ' AnsatzBetrag * ProAnzahl * (100 - Rabatt) / 100; for example 2 * 1 * 150 * 1 * 90 / 100
        ' = 270. Codes 700000–700199 give Anzahl, and 700200–700499 give minus Anzahl. Codes
        ' 800000–899999 use the formula without AnsatzBetrag and negate it. All other codes use
        ' that formula positive. Staff without an address row still appear, with empty names.
        Dim strSql As String = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mRapporte.RapporteDatum, mRapporte.RapporteNummer, " _
            & "mMitarbeiter.Kurzzeichen, mAdressen.Name, mAdressen.VorName, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, " _
            & "mRapporte.Anzahl, mRapporte.AnsatzNummer, mRapporte.AnsatzBetrag, mRapporte.LeistungenFaktor, mRapporte.ProAnzahl, mRapporte.Rabatt, " _
            & "mRapporte.Jahr, mRapporte.Kommentar, mRapporte.Bemerkung, mRapporte.FakturenArt, mRapporte.FakturenNummer, mRapporte.RapporteId, " _
            & "CASE WHEN (mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000) THEN mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.AnsatzBetrag * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 ELSE " _
            & "CASE WHEN (mLeistungen.LeistungenCode >= 700000 AND mLeistungen.LeistungenCode < 700200) THEN mRapporte.Anzahl ELSE " _
            & "CASE WHEN (mLeistungen.LeistungenCode >= 700200 AND mLeistungen.LeistungenCode < 700500) THEN mRapporte.Anzahl * (-1) ELSE " _
            & "CASE WHEN (mLeistungen.LeistungenCode >= 800000 AND mLeistungen.LeistungenCode < 900000) THEN mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 * (-1) ELSE " _
            & "mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 END END END END AS Betrag " _
            & "FROM (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) " _
            & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) " _
            & "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) " _
            & "LEFT JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId " _
            & "WHERE mRapporte.ProjekteId IN (" & strProjektId & ") " _
            & "AND mMitarbeiter.Kurzzeichen >= @vonMit AND mMitarbeiter.Kurzzeichen <= @bisMit " _
            & "AND mLeistungen.LeistungenCode >= @vonLst AND mLeistungen.LeistungenCode <= @bisLst " _
            & "AND mRapporte.RapporteDatum >= @vonDat AND mRapporte.RapporteDatum <= @bisDat "
        ' Without a specific option, only FakturenArt '0' and '1' are read, so '8' and '9' rows
        ' appear only under Aufgaben or Budget.
        If RbOffene.Checked Then
            strSql &= "AND mRapporte.FakturenArt = '0' "
        ElseIf RbFakturierte.Checked Then
            strSql &= "AND mRapporte.FakturenArt = '1' "
        ElseIf RbAufgaben.Checked Then
            strSql &= "AND mRapporte.FakturenArt = '8' "
        ElseIf RbBudget.Checked Then
            strSql &= "AND mRapporte.FakturenArt = '9' "
        Else
            strSql &= "AND (mRapporte.FakturenArt = '0' OR mRapporte.FakturenArt = '1') "
        End If
        ' Each optional filter below adds an SQL condition and a criteria text. Its parameter is
        ' added further down under the same test, so a condition and its parameter must stay in
        ' step.
        If CmbMitarbeiter.Text.Trim.Length > 0 Then
            strSql &= "AND mProjekte.Zustaendig = @Zustaendig "
            strKriterien = Kriterium(strKriterien, "Zuständig = " & CmbMitarbeiter.Text.Trim)
        End If
        If CmbLeistungenGruppen.Text.Trim.Length > 0 Then
            strSql &= "AND mRapporte.LeistungenId IN (SELECT mLeistungenGruppenLeistungen.LeistungenId FROM mLeistungenGruppenLeistungen " _
                & "INNER JOIN mLeistungenGruppen ON mLeistungenGruppenLeistungen.LeistungenGruppenId = mLeistungenGruppen.LeistungenGruppenId " _
                & "WHERE mLeistungenGruppen.Bezeichnung = @LstGruppe) "
            strKriterien = Kriterium(strKriterien, "Leistungsgruppe = " & CmbLeistungenGruppen.Text.Trim)
        End If
        ' Removes codes 400000–599999 and 700000–700099. Codes 600000–699999 and from 700100 on
        ' stay.
        If CbohneBar.Checked Then
            strSql &= "AND (mLeistungen.LeistungenCode < 400000 OR (mLeistungen.LeistungenCode >= 600000 AND mLeistungen.LeistungenCode < 700000) OR mLeistungen.LeistungenCode > 700099) "
            strKriterien = Kriterium(strKriterien, "ohne Barauslagen")
        End If
        ' Removes codes 800000–899999.
        If CBohneAkonto.Checked Then
            strSql &= "AND (mLeistungen.LeistungenCode < 800000 OR mLeistungen.LeistungenCode >= 900000) "
            strKriterien = Kriterium(strKriterien, "ohne Akontoleistungen")
        End If
        ' Removes codes from 900000 on.
        If CbohneNV.Checked Then
            strSql &= "AND mLeistungen.LeistungenCode < 900000 "
            strKriterien = Kriterium(strKriterien, "ohne nicht verrechenbare Leistungen")
        End If
        ' The entered text is compared with mRapporte.Jahr as a string, not as a number.
        If TxtRapZusatz.Text.Trim.Length > 0 Then
            strSql &= "AND mRapporte.Jahr = @Jahr "
            strKriterien = Kriterium(strKriterien, LblRapZusatz.Text & " = " & TxtRapZusatz.Text.Trim)
        End If
        ' The range counts as restricted when the start is not the first item or the end is not
        ' the last. A typed start with no selected item (index -1) is not counted.
        If CmbVonMit.SelectedIndex > 0 Or CmbBisMit.SelectedIndex < CmbBisMit.Items.Count - 1 Then
            strKriterien = Kriterium(strKriterien, "Mitarbeiterauswahl eingeschränkt")
        End If
        If CmbVonLst.SelectedIndex > 0 Or CmbBisLst.SelectedIndex < CmbBisLst.Items.Count - 1 Then
            strKriterien = Kriterium(strKriterien, "Leistungen eingeschränkt")
        End If
        ' After the project key, rows are grouped by staff or by service when chosen. Date and
        ' RapporteId then fix the order of rows that share all earlier keys.
        Dim strSort As String = If(bolNachNummer, "mProjekte.ProjekteNummer", "mProjekte.ProjekteCode")
        If RbGruppeMit.Checked Then
            strSql &= "ORDER BY " & strSort & ", mMitarbeiter.Kurzzeichen, mRapporte.RapporteDatum, mRapporte.RapporteId"
        ElseIf RbGruppeLst.Checked Then
            strSql &= "ORDER BY " & strSort & ", mLeistungen.LeistungenCode, mRapporte.RapporteDatum, mRapporte.RapporteId"
        Else
            strSql &= "ORDER BY " & strSort & ", mRapporte.RapporteDatum, mRapporte.RapporteId"
        End If

        Dim ds As New DataSet
        Try
            Using cn As New SqlConnection(myConnectionString)
                ' The connection is not opened here, because Fill opens and closes it itself.
                Dim cmd As New SqlCommand(strSql, cn)
                ' As in the other report evaluations, a reversed staff range is taken the right way round.
                Dim blnMitUmgekehrt As Boolean = CmbBisMit.Text.Trim < CmbVonMit.Text.Trim
                cmd.Parameters.Add("@vonMit", SqlDbType.VarChar, 50).Value = If(blnMitUmgekehrt, CmbBisMit, CmbVonMit).Text.Trim
                cmd.Parameters.Add("@bisMit", SqlDbType.VarChar, 50).Value = If(blnMitUmgekehrt, CmbVonMit, CmbBisMit).Text.Trim
                ' The service bounds are the text before " - ". "12 - Beratung" gives 12, and
                ' "0000 - " or text without a leading number gives 0.
                cmd.Parameters.Add("@vonLst", SqlDbType.Int).Value = CInt(Val(Split(CmbVonLst.Text, " - ")(0)))
                cmd.Parameters.Add("@bisLst", SqlDbType.Int).Value = CInt(Val(Split(CmbBisLst.Text, " - ")(0)))
                ' Only the date part is kept, and both limits are inclusive.
                cmd.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = CDate(DtpVonDat.Value).Date
                cmd.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = CDate(DtpBisDat.Value).Date
                ' Zustaendig is compared with the staff Id that is looked up from the chosen
                ' Kurzzeichen.
                If CmbMitarbeiter.Text.Trim.Length > 0 Then cmd.Parameters.Add("@Zustaendig", SqlDbType.Int).Value = MitarbeiterIdLesen(CmbMitarbeiter.Text.Trim)
                If CmbLeistungenGruppen.Text.Trim.Length > 0 Then cmd.Parameters.Add("@LstGruppe", SqlDbType.VarChar, 100).Value = CmbLeistungenGruppen.Text.Trim
                If TxtRapZusatz.Text.Trim.Length > 0 Then cmd.Parameters.Add("@Jahr", SqlDbType.VarChar, 10).Value = TxtRapZusatz.Text.Trim
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds, "Auswertung")
            End Using
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
            Return Nothing
        End Try
        ' Tables(0) is "Auswertung", the only table that Fill created.
        If ds.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Return Nothing
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Joins restrictions into one text. Starting from "" and adding "ohne Barauslagen" gives
    ''' "Auswahl: ohne Barauslagen". Adding "ohne Akontoleistungen" next gives "Auswahl: ohne
    ''' Barauslagen, ohne Akontoleistungen".
    ''' </summary>
    Private Shared Function Kriterium(strKriterien As String, strNeu As String) As String
        If strKriterien.Length > 0 Then Return strKriterien & ", " & strNeu
        Return "Auswahl: " & strNeu
    End Function

End Class
