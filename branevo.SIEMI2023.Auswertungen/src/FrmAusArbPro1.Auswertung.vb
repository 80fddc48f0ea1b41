Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' What the work statistics are summed by: "Projekte" (this window), "Mitarbeiter"
    ''' (FrmAusArbMit) or "Gesamt" (FrmAusArbGesamt, the services alone).
    ''' </summary>
    Protected strArbGruppierung As String = "Projekte"

    ''' <summary>
    ''' Sums the chosen reports per service (per project and service, or per employee and
    ''' service) and hands them to the viewer. The amount of a service follows the code ranges of
    ''' the work statistics of "Detail zu Fakturen". Holding Ctrl opens the layout designer.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Whether Ctrl is held at the moment of the click decides design mode. The flag goes to
        ' the list output in both branches below.
        Dim blnDesign As Boolean = My.Computer.Keyboard.CtrlKeyDown
        If blnDesign Then MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "SIEMI")
        Cursor.Current = Cursors.AppStarting

        ' An empty end date counts as today, as leaving the field sets it.
        If Not IsDate(DtpBisDat.Value) Then DtpBisDat.Value = Today
        ' strAnzeige starts empty so KriteriumAnfuegen puts "Auswahl: " before the first
        ' criterion. ArbeitsstatistikLesen fills it by reference. When it returns Nothing it has
        ' already shown a message, so the click simply ends.
        Dim strAnzeige As String = ""
        Dim dtsArbeit As DataSet = ArbeitsstatistikLesen(strAnzeige)
        If dtsArbeit Is Nothing Then Exit Sub

        Dim strListe As String
        ' The layout file follows the grouping that the derived forms set in their constructors.
        ' Any value other than "Mitarbeiter" or "Gesamt", including the default "Projekte", uses
        ' the project layout.
        Select Case strArbGruppierung
            Case "Mitarbeiter"
                strListe = GetAuswertung("Arbeitsstatistik_Mitarbeiter.lst", False)
            Case "Gesamt"
                strListe = GetAuswertung("Arbeitsstatistik_Gesamt.lst", False)
            Case Else
                strListe = GetAuswertung("Arbeitsstatistik_Projekte.lst", False)
        End Select

        ' strList and strInhalt pair up by index, so both hold ten entries in the same order. A
        ' new field needs a name and a value at the same position.
        Dim strList() As String = {"strZeile1", "strZeile2", "strZeile3", "Kriterien", "mitGruppen", "komprimiert",
                                   "Waehrung", "Projekt", "ProjektNummer", "mitProjektNummer"}
        ' Check boxes are passed as "1" or "0". The first line joins the company name with the
        ' text of the chosen report kind, e.g. " (Budget)".
        Dim strInhalt() As String = {gFirmaName & LeistungsArtText(), Text,
                                     "Zeitbereich: " & CDate(DtpVonDat.Value).ToShortDateString & " - " & CDate(DtpBisDat.Value).ToShortDateString,
                                     strAnzeige, If(CbmitGruppen.Checked, "1", "0"), If(Cbkomprimiert.Checked, "1", "0"),
                                     gLeitWaehrung, gProjektBezeichnungEZ, gProjektBezeichnungEW & "-Nr.", CStr(gProjektNrAktiv)}

        If blnDesign Then
            ' In design mode the layout goes straight to AuswertungLLGo, with no viewer window.
            AuswertungLLGo(strListe, dtsArbeit, strList, strInhalt, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            Dim frmView As New FrmViewControlLL(strListe, dtsArbeit, strList, strInhalt, blnDesign, CbDirekt.Checked,
                                               Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' For direct output or a chosen export format, the viewer form is closed at once and
            ' never shown. Otherwise it is shown as an MDI child, and a parent implementing
            ' IFormAction is told about the list.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                frmView.Close()
            Else
                frmView.Show()
                Dim mdi As IFormAction = GetMIDParent(Me)
                If mdi IsNot Nothing Then mdi.MdiFensterDarstellen(strListe)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The radio buttons are tested in this order. With none of the four checked, the text is "
    ''' (Rapporte)", which matches the Else branch of the FakturenArt filter in
    ''' ArbeitsstatistikLesen.
    ''' </summary>
    Private Function LeistungsArtText() As String
        If RbOffene.Checked Then Return " (offene Leistungen Rapporte)"
        If RbFakturierte.Checked Then Return " (fakturierte Leistungen Rapporte)"
        If RbAufgaben.Checked Then Return " (Aufgaben)"
        If RbBudget.Checked Then Return " (Budget)"
        Return " (Rapporte)"
    End Function

    ''' <summary>
    ''' The summed rows (table "Auswertung"), or Nothing after the message that no data matches.
    ''' strAnzeige receives the text of the restricting criteria.
    ''' </summary>
    Friend Function ArbeitsstatistikLesen(ByRef strAnzeige As String) As DataSet
        ' Selection by project number needs all four conditions: gProjektNrAktiv, strSortPro
        ' "pronr", and both number combos non-empty. Otherwise the range comes from CmbVonPro and
        ' CmbBisPro.
        Dim bolNachNummer As Boolean = gProjektNrAktiv And strSortPro = "pronr" And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0
        ' 0 is passed to ProjekteAuswahl when no department is entered.
        Dim intAbteilungId As Integer = 0
        If CmbAbteilung.Text.Trim.Length > 0 Then
            intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text)
            strAnzeige = KriteriumAnfuegen(strAnzeige, "Abteilung = " & CmbAbteilung.Text)
        End If
        Dim strProjektId As String
        ' Only a SqlException from the project selection is caught. It ends in a message and
        ' Nothing.
        Try
            If bolNachNummer Then
                strProjektId = ProjekteAuswahl(True, CmbVonProNr.Text, CmbBisProNr.Text, intAbteilungId, GruppenMarke(LbProjektGruppen, True), GruppenMarke(LbAdressgruppen, False))
            Else
                strProjektId = ProjekteAuswahl(False, CmbVonPro.Text, CmbBisPro.Text, intAbteilungId, GruppenMarke(LbProjektGruppen, True), GruppenMarke(LbAdressgruppen, False))
            End If
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Return Nothing
        End Try
        ' strProjektId is pasted into the IN list of the statement. An empty string must stop
        ' here, since "IN ()" would not be a valid statement.
        If strProjektId.Length = 0 Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
            Return Nothing
        End If
        ' Group criteria are listed under the same condition GruppenMarke uses: the list box holds
        ' entries.
        If LbProjektGruppen.Items.Count > 0 Then strAnzeige = KriteriumAnfuegen(strAnzeige, ProjektGruppenAnzeige())
        If LbAdressgruppen.Items.Count > 0 Then strAnzeige = KriteriumAnfuegen(strAnzeige, AdressGruppenAnzeige())

        ' strGruppe carries its own trailing comma and space, so it can stand in front of the
        ' service columns in SELECT, GROUP BY and ORDER BY alike. For "Gesamt" it stays empty, and
        ' rows are summed per service only.
        Dim strGruppe As String = ""
        Select Case strArbGruppierung
            Case "Mitarbeiter"
                strGruppe = "mMitarbeiter.Kurzzeichen, "
            Case "Projekte"
                strGruppe = "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, "
        End Select

        ' The amount per service code as in the work statistics of "Detail zu Fakturen" (FrmFakturenBearbeiten).
        Dim strSql As String = "SELECT " & strGruppe & "mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, mLeistungen.Gruppe, " _
            & "SUM(mRapporte.Anzahl) AS Anzahl, " _
            & "CASE WHEN mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 * mRapporte.AnsatzBetrag) ELSE " _
            & "CASE WHEN mLeistungen.LeistungenCode >= 400000 AND mLeistungen.LeistungenCode < 700000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) ELSE " _
            & "CASE WHEN mLeistungen.LeistungenCode >= 700000 AND mLeistungen.LeistungenCode < 700200 THEN SUM(mRapporte.Anzahl) ELSE " _
            & "CASE WHEN mLeistungen.LeistungenCode >= 700200 AND mLeistungen.LeistungenCode < 700500 THEN SUM(mRapporte.Anzahl * (-1)) ELSE " _
            & "CASE WHEN mLeistungen.LeistungenCode >= 800000 AND mLeistungen.LeistungenCode < 900000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 * (-1)) ELSE 0 END END END END END AS Betrag " _
            & "FROM ((mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) " _
            & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) " _
            & "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " _
            & "WHERE mRapporte.ProjekteId IN (" & strProjektId & ") " _
            & "AND mMitarbeiter.Kurzzeichen >= @vonMit AND mMitarbeiter.Kurzzeichen <= @bisMit " _
            & "AND mLeistungen.LeistungenCode >= @vonLst AND mLeistungen.LeistungenCode <= @bisLst "
        ' In the Betrag expression, a code of 450000 falls in 400000 to 699999 and is summed
        ' without AnsatzBetrag, while 750000 matches no range and yields 0. The final Else below
        ' takes FakturenArt '0' or '1', the values that RbOffene and RbFakturierte each select
        ' alone.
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
        ' The same @vonDat and @bisDat bound either the invoice date or the report date, depending
        ' on CbFakDat.
        If CbFakDat.Checked Then
            strSql &= "AND mRapporte.FakturenDatum >= @vonDat AND mRapporte.FakturenDatum <= @bisDat "
            strAnzeige = KriteriumAnfuegen(strAnzeige, "Zeitbereich nach Fakturadatum")
        Else
            strSql &= "AND mRapporte.RapporteDatum >= @vonDat AND mRapporte.RapporteDatum <= @bisDat "
        End If
        ' The @Jahr condition and its parameter are added under the same test, so the statement
        ' never names a parameter that is not supplied.
        If TxtRapZusatz.Text.Trim.Length > 0 Then
            strSql &= "AND mRapporte.Jahr = @Jahr "
            strAnzeige = KriteriumAnfuegen(strAnzeige, LblRapZusatz.Text & " = " & TxtRapZusatz.Text)
        End If
        ' The first entry of the from combo and the last entry of the to combo count as
        ' unrestricted. With five employees, indices 0 and 4 add nothing, but from index 1 the
        ' note is added.
        If CmbVonMit.SelectedIndex > 0 Or CmbBisMit.SelectedIndex < CmbBisMit.Items.Count - 1 Then
            strAnzeige = KriteriumAnfuegen(strAnzeige, "Mitarbeiterauswahl eingeschränkt")
        End If
        If CmbVonLst.SelectedIndex > 0 Or CmbBisLst.SelectedIndex < CmbBisLst.Items.Count - 1 Then
            strAnzeige = KriteriumAnfuegen(strAnzeige, "Leistungsauswahl eingeschränkt")
        End If

        Dim strGroupBy As String = strGruppe & "mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, mLeistungen.Gruppe"
        ' For "Projekte" with groups checked, this gives ORDER BY mProjekte.ProjekteCode,
        ' mProjekte.ProjekteNummer, mLeistungen.Gruppe, mLeistungen.LeistungenCode. GROUP BY lists
        ' the same non-aggregated columns as SELECT, which SQL Server requires.
        strSql &= "GROUP BY " & strGroupBy & " ORDER BY " & strGruppe & If(CbmitGruppen.Checked, "mLeistungen.Gruppe, ", "") & "mLeistungen.LeistungenCode"

        Dim dtsArbeit As New DataSet
        Try
            ' The Using block disposes the connection. Fill opens and closes it itself.
            Using cn As New SqlConnection(myConnectionString)
                Dim cmd As New SqlCommand(strSql, cn)
                cmd.Parameters.Add("@vonMit", SqlDbType.VarChar, 50).Value = CmbVonMit.Text.Trim
                cmd.Parameters.Add("@bisMit", SqlDbType.VarChar, 50).Value = CmbBisMit.Text.Trim
                ' LeistungsCode turns each combo text into the integer code bound to the range
                ' parameters.
                cmd.Parameters.Add("@vonLst", SqlDbType.Int).Value = LeistungsCode(CmbVonLst.Text)
                cmd.Parameters.Add("@bisLst", SqlDbType.Int).Value = LeistungsCode(CmbBisLst.Text)
                ' Only the date part is passed for both bounds, and both comparisons in the
                ' statement are inclusive.
                cmd.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = CDate(DtpVonDat.Value).Date
                cmd.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = CDate(DtpBisDat.Value).Date
                If TxtRapZusatz.Text.Trim.Length > 0 Then cmd.Parameters.Add("@Jahr", SqlDbType.VarChar, 10).Value = TxtRapZusatz.Text.Trim
                Dim da As New SqlDataAdapter(cmd)
                ' Tables(0) below refers to this "Auswertung" table, the only one filled into the
                ' new DataSet.
                da.Fill(dtsArbeit, "Auswertung")
            End Using
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
            Return Nothing
        End Try

        ' A query that matches nothing still creates the table, so the empty case is detected by
        ' row count.
        If dtsArbeit.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Return Nothing
        End If
        Return dtsArbeit
    End Function

    ''' <summary>
    ''' The service code of a list entry "100 - Beratung"; "0000 - " stands for a service without code.
    ''' </summary>
    Private Shared Function LeistungsCode(strEintrag As String) As Integer
        ' "100 - Beratung" splits into "100" and Val gives 100, and "0000 - " gives 0. Without " -
        ' " the whole text goes to Val, which reads leading digits and gives 0 when there are
        ' none.
        Return CInt(Val(Split(strEintrag, " - ")(0)))
    End Function

    Private Shared Function KriteriumAnfuegen(strAnzeige As String, strKriterium As String) As String
        ' Starting from "", adding "Abteilung = X" gives "Auswahl: Abteilung = X". Adding
        ' "Leistungsauswahl eingeschränkt" next gives "Auswahl: Abteilung = X, Leistungsauswahl
        ' eingeschränkt".
        If strAnzeige.Length > 0 Then Return strAnzeige & ", " & strKriterium
        Return "Auswahl: " & strKriterium
    End Function

    ''' <summary>
    ''' The group marker string of the chosen groups, "" when none is chosen.
    ''' </summary>
    Private Function GruppenMarke(lb As ListBox, bolProjekt As Boolean) As String
        ' The box is only checked for entries. bolProjekt alone picks which conversion builds the
        ' marker.
        If lb.Items.Count = 0 Then Return ""
        If bolProjekt Then Return ProjektGruppenZuString()
        Return AdressGruppenZuString()
    End Function

End Class
