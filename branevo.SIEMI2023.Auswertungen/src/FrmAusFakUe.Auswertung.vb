Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The invoice overview: the invoices (or with "Zahlungen" the payments) of the chosen projects,
    ''' numbers, dates and amounts, each invoice with its balance computed as the dunning list does
    ''' it (FrmAusFakMahn), filtered by the chosen state and handed to the viewer. Holding Ctrl opens
    ''' the layout designer.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Read at the click: holding Ctrl starts the layout designer, announced by the message
        ' below.
        Dim blnDesign As Boolean = My.Computer.Keyboard.CtrlKeyDown
        If blnDesign Then MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "SIEMI")
        Cursor.Current = Cursors.AppStarting

        Dim strKriterien As String = ""
        ' strKriterien must start as a string because FakKriterium reads its Length. FakturenLesen
        ' shows its own message before it returns Nothing.
        Dim ds As DataSet = FakturenLesen(strKriterien)
        If ds Is Nothing Then Exit Sub

        Dim strDatei As String
        Dim strTitel As String
        ' The payments choice is tested first, then the two VAT choices. Every other state uses
        ' the overview layout titled by ZustandText.
        If RbZahlungen.Checked Then
            strDatei = "Fakturen_Zahlungen.lst"
            strTitel = "Fakturen - Zahlungen"
        ElseIf RbVereinbart.Checked Or RbVereinnahmt.Checked Then
            strDatei = "Fakturen_MWST.lst"
            strTitel = "Fakturen - MWST " & If(RbVereinbart.Checked, RbVereinbart.Text, RbVereinnahmt.Text)
        Else
            strDatei = "Fakturen_Uebersicht.lst"
            strTitel = "Fakturen - Übersicht " & ZustandText()
        End If
        Dim strListe As String = GetAuswertung(strDatei, False)

        ' Names and values are paired by index, eleven each. The third line shows the date range
        ' in short date format.
        Dim strList() As String = {"strZeile1", "strZeile2", "strZeile3", "Kriterien", "mitKommentar", "proProjekt", "MWSTproLst",
                                   "Waehrung", "Projekt", "ProjektNummer", "mitProjektNummer"}
        Dim strInhalt() As String = {gFirmaName, strTitel,
                                     "Zeitbereich: " & CDate(DtpVonDat.Value).ToShortDateString & " - " & CDate(DtpBisDat.Value).ToShortDateString,
                                     strKriterien, If(CbKomm.Checked, "1", "0"), If(CbGruProjekte.Checked, "1", "0"), If(CbMWSTLst.Checked, "1", "0"),
                                     gLeitWaehrung, gProjektBezeichnungEZ, gProjektBezeichnungEW & "-Nr.", CStr(gProjektNrAktiv)}

        If blnDesign Then
            AuswertungLLGo(strListe, ds, strList, strInhalt, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            Dim frmView As New FrmViewControlLL(strListe, ds, strList, strInhalt, blnDesign, CbDirekt.Checked,
                                               Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' With direct output or an export format the viewer is built and closed at once.
            ' Otherwise it is shown, and the MDI parent, when GetMIDParent finds one, is told the
            ' list name.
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
    ''' With none of the three states checked the title says all invoices, and the filter in
    ''' FakturenLesen removes no row for that case.
    ''' </summary>
    Private Function ZustandText() As String
        If RbOffen.Checked Then Return "offene Fakturen"
        If RbFaellig.Checked Then Return "fällige Fakturen"
        If RbBezahlt.Checked Then Return "bezahlte Fakturen"
        Return "alle Fakturen"
    End Function

    ''' <summary>
    ''' The table "Auswertung", or Nothing after the message that nothing matches. strKriterien
    ''' receives the text of the restrictions.
    ''' </summary>
    Friend Function FakturenLesen(ByRef strKriterien As String) As DataSet
        ' The project range is read by project number only when numbers are active, the sort
        ' setting is "pronr" and both number boxes hold text. Otherwise the range comes from
        ' CmbVonPro and CmbBisPro.
        Dim bolNachNummer As Boolean = gProjektNrAktiv And strSortPro = "pronr" And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0
        Dim intAbtId As Integer = 0
        If CmbAbteilung.Text.Trim.Length > 0 Then
            intAbtId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
            strKriterien = FakKriterium(strKriterien, "Abteilung = " & CmbAbteilung.Text.Trim)
        End If
        Dim strProjektId As String
        Try
            ' ProjekteAuswahl yields a comma list of project ids that goes straight into the IN
            ' clause below. An empty result means no project matched.
            strProjektId = ProjekteAuswahl(bolNachNummer, If(bolNachNummer, CmbVonProNr.Text, CmbVonPro.Text), If(bolNachNummer, CmbBisProNr.Text, CmbBisPro.Text),
                                           intAbtId, If(LbProjektGruppen.Items.Count > 0, ProjektGruppenZuString(), ""),
                                           If(LbAdressgruppen.Items.Count > 0, AdressGruppenZuString(), ""))
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Return Nothing
        End Try
        If strProjektId.Length = 0 Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
            Return Nothing
        End If
        ' The criteria text grows in a fixed order: department, project groups, address groups,
        ' later payments, amount, responsible person, bank.
        If LbProjektGruppen.Items.Count > 0 Then strKriterien = FakKriterium(strKriterien, ProjektGruppenAnzeige())
        If LbAdressgruppen.Items.Count > 0 Then strKriterien = FakKriterium(strKriterien, AdressGruppenAnzeige())

        ' Payments after this date are left out with "ohne spätere Zahlungen".
        Dim dtZahlungenBis As Date = If(RbFaellig.Checked And IsDate(DtpStichDatum.Value), CDate(DtpStichDatum.Value), CDate(DtpBisDat.Value)).Date
        ' The cutoff goes only into the subqueries of types 3 to 6, so Bill always sums the whole
        ' invoice. The inner FakturenDatum refers to the subquery's own mRechnung.
        Dim strZahlDatum As String = If(CbohneSpZa.Checked, " AND FakturenDatum <= @ZahlungenBis", "")
        If CbohneSpZa.Checked Then strKriterien = FakKriterium(strKriterien, "ohne spätere Zahlungen")

        Dim strSql As String = "SELECT A.FakturenNummer, A.FakturenArt, A.FakturenDatum, A.FakturenBetrag, A.FakturenText, A.Bankid, " _
            & "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mAdressen.Suchschluessel, mAdressen.Name, mAdressen.Vorname "
        ' The balance subqueries are added only for invoices. In payment mode the table has none
        ' of their columns, which the sort below checks.
        If Not RbZahlungen.Checked Then
            ' Each subquery sums all rows with the same invoice number, so several type 1 or 2
            ' rows of one number each carry the full Bill.
            strSql &= ", (SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt IN ('1','2')) AS Bill, " _
                & "(SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt = '3' AND FakturenBetrag < 0" & strZahlDatum & ") AS neg3, " _
                & "(SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt = '3' AND FakturenBetrag > 0" & strZahlDatum & ") AS pos3, " _
                & "(SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt = '4'" & strZahlDatum & ") AS pay4, " _
                & "(SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt = '5'" & strZahlDatum & ") AS pay5, " _
                & "(SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = A.FakturenNummer AND FakturenArt = '6'" & strZahlDatum & ") AS pay6 "
        End If
        ' The address join is LEFT, so invoices whose project has no address still appear with
        ' empty names.
        strSql &= "FROM (mRechnung A INNER JOIN mProjekte ON A.ProjekteId = mProjekte.ProjekteId) " _
            & "LEFT JOIN mAdressen ON mProjekte.AdressenId = mAdressen.AdressenId " _
            & "WHERE A.ProjekteId IN (" & strProjektId & ") " _
            & "AND A.FakturenDatum >= @vonDat AND A.FakturenDatum <= @bisDat "
        strSql &= If(RbZahlungen.Checked, "AND A.FakturenArt IN ('3','4','5','6') ", "AND A.FakturenArt IN ('1','2') ")
        ' Clause and parameter are added under the same test. They must stay in step, because a
        ' parameter named in the SQL but not added makes the command fail.
        If IsNumeric(CmbVonFakNr.Text) Then strSql &= "AND A.FakturenNummer >= @vonFakNr "
        If IsNumeric(CmbBisFakNr.Text) Then strSql &= "AND A.FakturenNummer <= @bisFakNr "
        ' The amount filter applies when either bound is non-zero. Both bounds zero means no
        ' amount restriction.
        If Val(UneVonBetrag.Value) <> 0 Or Val(UneBisBetrag.Value) <> 0 Then
            strSql &= "AND A.FakturenBetrag >= @vonBetrag AND A.FakturenBetrag <= @bisBetrag "
            strKriterien = FakKriterium(strKriterien, "Betrag " & UneVonBetrag.Value & " - " & UneBisBetrag.Value)
        End If
        If CmbZust.Text.Trim.Length > 0 Then
            strSql &= "AND mProjekte.Zustaendig = @Zustaendig "
            strKriterien = FakKriterium(strKriterien, "Zuständig = " & CmbZust.Text.Trim)
        End If
        If CmbBanken.Visible And CmbBanken.Text.Trim.Length > 0 Then
            strSql &= "AND A.Bankid = @Bankid "
            strKriterien = FakKriterium(strKriterien, "Bank = " & CmbBanken.Text.Trim)
        End If
        ' NULL project numbers are left out too, since a comparison with NULL is not true.
        If CbNurProNr.Checked Then strSql &= "AND mProjekte.ProjekteNummer <> '' "
        strSql &= "ORDER BY A.FakturenNummer, A.FakturenDatum"

        Dim ds As New DataSet
        Try
            Using cn As New SqlConnection(myConnectionString)
                Dim cmd As New SqlCommand(strSql, cn)
                cmd.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = CDate(DtpVonDat.Value).Date
                cmd.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = CDate(DtpBisDat.Value).Date
                cmd.Parameters.Add("@ZahlungenBis", SqlDbType.DateTime).Value = dtZahlungenBis
                If IsNumeric(CmbVonFakNr.Text) Then cmd.Parameters.Add("@vonFakNr", SqlDbType.Int).Value = CInt(CmbVonFakNr.Text)
                If IsNumeric(CmbBisFakNr.Text) Then cmd.Parameters.Add("@bisFakNr", SqlDbType.Int).Value = CInt(CmbBisFakNr.Text)
                cmd.Parameters.Add("@vonBetrag", SqlDbType.Float).Value = Val(UneVonBetrag.Value)
                cmd.Parameters.Add("@bisBetrag", SqlDbType.Float).Value = Val(UneBisBetrag.Value)
                If CmbZust.Text.Trim.Length > 0 Then cmd.Parameters.Add("@Zustaendig", SqlDbType.Int).Value = MitarbeiterIdLesen(CmbZust.Text.Trim)
                ' BankIdLesen receives the leading number of the bank entry, as read by Val.
                If CmbBanken.Visible And CmbBanken.Text.Trim.Length > 0 Then cmd.Parameters.Add("@Bankid", SqlDbType.Int).Value = BankIdLesen(CInt(Val(CmbBanken.Text)))
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds, "Auswertung")
            End Using
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Fakturen: " & ex.Message)
            Return Nothing
        End Try

        Dim dt As DataTable = ds.Tables(0)
        If Not RbZahlungen.Checked Then
            dt.Columns.Add("Saldo", GetType(Double))
            dt.Columns.Add("Kommentar", GetType(String))
            dt.Columns.Add("MWST1", GetType(String))
            dt.Columns.Add("MWST2", GetType(String))
            ' dt.Select() returns an array of the rows, so rows can be removed from the table
            ' inside the loop. Iterating dt.Rows directly would fail after the first removal.
            For Each dr As DataRow In dt.Select()
                dr("Saldo") = FakturaSaldo(dr)
                ' A balance that rounds to 0.00 counts as paid.
                Dim bolBezahlt As Boolean = (Math.Round(CDbl(dr("Saldo")), 2) = 0)
                ' Open drops paid invoices, while paid and RbVereinnahmt drop unpaid ones. Due
                ' drops paid invoices and those dated after the key date. Every other state keeps
                ' each row.
                Dim bolWeg As Boolean = (RbOffen.Checked And bolBezahlt) Or (RbBezahlt.Checked And Not bolBezahlt) Or (RbVereinnahmt.Checked And Not bolBezahlt) _
                    Or (RbFaellig.Checked And (bolBezahlt Or (IsDate(DtpStichDatum.Value) AndAlso CDate(dr("FakturenDatum")) > CDate(DtpStichDatum.Value))))
                If bolWeg Then
                    dt.Rows.Remove(dr)
                Else
                    ' Comments and VAT rates are read only for the rows kept, one database read
                    ' per invoice.
                    If CbKomm.Checked Then dr("Kommentar") = LesenAlleKommentare(CLng(dr("FakturenNummer")))
                    If RbVereinbart.Checked Or RbVereinnahmt.Checked Then
                        ' The text is split at ";". The first part goes to MWST1, and a second
                        ' part, when present, to MWST2.
                        Dim astrMwst() As String = Split(MWSTSatz12Lesen(CLng(dr("FakturenNummer"))), ";")
                        dr("MWST1") = astrMwst(0)
                        If astrMwst.Length > 1 Then dr("MWST2") = astrMwst(1)
                    End If
                End If
            Next
        End If
        ' Also reached in payment mode, where no row is removed.
        If dt.Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Return Nothing
        End If

        Dim strSort As String = "FakturenNummer"
        ' Sorting by balance needs the Saldo column, which only invoice mode has. Project sorting
        ' follows the same number-or-code choice as the project range.
        If RbSortSaldo.Checked And dt.Columns.Contains("Saldo") Then
            strSort = "Saldo DESC, FakturenNummer"
        ElseIf RbSortPro.Checked Or CbGruProjekte.Checked Then
            strSort = If(bolNachNummer, "ProjekteNummer, FakturenNummer", "ProjekteCode, FakturenNummer")
        ElseIf RbSortFakDat.Checked Then
            strSort = "FakturenDatum, FakturenNummer"
        End If
        dt.DefaultView.Sort = strSort
        ' ToTable copies the rows in the view's order into a new table. The old table is removed
        ' first because the DataSet cannot hold two tables named "Auswertung".
        Dim dtSortiert As DataTable = dt.DefaultView.ToTable("Auswertung")
        ds.Tables.Remove(dt)
        ds.Tables.Add(dtSortiert)
        Return ds
    End Function

    ''' <summary>
    ''' The open balance of an invoice row as the dunning list computes it: the invoice (types 1
    ''' and 2) plus the negative and minus the positive postings of type 3, plus types 4 to 6, each
    ''' rounded to cents.
    ''' </summary>
    Friend Shared Function FakturaSaldo(dr As DataRow) As Double
        ' Shared, and reads the six subquery columns by name, so it needs a row from the
        ' invoice-mode statement. Null sums are skipped.
        Dim dblSaldo As Double = 0
        For Each strSpalte As String In {"Bill", "neg3", "pos3", "pay4", "pay5", "pay6"}
            If Not IsDBNull(dr(strSpalte)) Then
                ' Bill 1000.004 becomes 1000.00, pos3 20 is subtracted and pay4 -980 is added,
                ' giving a balance of 0.
                Dim dblWert As Double = Math.Round(100 * CDbl(dr(strSpalte)), 0) / 100
                dblSaldo += If(strSpalte = "pos3", -dblWert, dblWert)
            End If
        Next
        Return dblSaldo
    End Function

    ''' <summary>
    ''' "" with "ohne spätere Zahlungen" gives "Auswahl: ohne spätere Zahlungen". Adding "Bank = 3"
    ''' then gives "Auswahl: ohne spätere Zahlungen, Bank = 3".
    ''' </summary>
    Private Shared Function FakKriterium(strKriterien As String, strNeu As String) As String
        If strKriterien.Length > 0 Then Return strKriterien & ", " & strNeu
        Return "Auswahl: " & strNeu
    End Function

End Class
