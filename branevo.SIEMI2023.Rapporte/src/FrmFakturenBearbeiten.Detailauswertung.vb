' Builds and shows a List & Label report of the work entries (rapports) billed on one invoice, and
' saves it as a PDF in the customer's invoice folder. Report settings come from the current user's
' registry key: the list type, filters and grouping flags decide the SQL statement, the .lst
' layout file and the text variables given to the report. A statistics mode first computes count
' and amount totals with separate queries and then groups the entries by service code. All other
' modes load one row per rapport. The SQL connection opened before the loop must stay open through
' every query, and it is closed on each early exit.
Imports IniFile
Imports System.IO
Imports System.Data.SqlClient
Imports combit.Reporting
Imports combit.Reporting.Dom
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmFakturenBearbeiten
    Inherits Form

#Region "Auswertungen"

    ''' <summary>
    ''' Builds the detail report for invoice intFNr. When bolDesign is True, it opens the List &amp;
    ''' Label designer on the chosen layout instead of the viewer, even if the layout file does not
    ''' exist yet.
    ''' </summary>
    Private Sub Detail1Erstellen(intFNr As Integer, Optional bolDesign As Boolean = False)

        ' The busy cursor is set again at the start of each pass through the invoice loop.
        Cursor.Current = Cursors.AppStarting

        Dim strfaknr As String
        Dim strAbler As String
        ' These three titles embed the lead currency and are used only as the second header line
        ' in the three client-list modes.
        Dim strTitel1MandantenListeMitWae As String = "Mandantenliste mit " + gLeitWaehrung
        Dim strTitel1MandantenListeOhneWae As String = "Mandantenliste ohne " + gLeitWaehrung
        Dim strTitel1MandantenListeOhneStdWae As String = "Mandantenliste ohne Std./" + gLeitWaehrung
        ' The client list is the default mode; the registry value "Liste" can switch to exactly
        ' one other mode.
        Dim ibolmandantenliste As Boolean = True
        Dim ibolmandantenlisteMitWae As Boolean = False
        Dim ibolmandantenlisteOhneWae As Boolean = False
        Dim ibolmandantenlisteOhneStdWae As Boolean = False
        Dim ibolArbeitsstatistik As Boolean = False
        Dim ibolUebersichtMitarbeiter As Boolean = False
        Dim ibolOhne9000 As Boolean = False
        Dim ibolOhneBar As Boolean = False
        Dim bollZuAb As Boolean = False
        Dim bolMitFr As Boolean = False
        Dim bolproMit As Boolean = False
        Dim bolproLst As Boolean = False
        Dim bolproProjekt As Boolean = False
        Dim bolmitOffFak As Boolean = False
        Dim bolDetailQuer As Boolean = False
        Dim bolMitGruppen As Boolean = False
        Dim bolRekapMit As Boolean = False
        Dim bolMitBemerkungIntern As Boolean = False

        'Parameter aus der Registry holen
        Try
            Dim strSoftwareUserRegistry As String = gSoftware
            Dim strPfadRegUserRegistry As String = gPfadReg
            ' Settings are read from the registry path for "SIEMI2023" when that check succeeds;
            ' otherwise the alternative software name and path in gSoftwareVV/gPfadRegVV are
            ' tried.
            If Not ModuleTools.FuncRegistry("CurrentUser", "AuswertungenFakturenDetFak", "Liste", "SIEMI2023") Then
                strSoftwareUserRegistry = gSoftwareVV
                strPfadRegUserRegistry = gPfadRegVV
            End If
            If ModuleTools.FuncRegistry("CurrentUser", "AuswertungenFakturenDetFak", "Liste", strSoftwareUserRegistry) Then
                Dim rkUserRegistry As Microsoft.Win32.RegistryKey
                Dim iVal As Short
                ' The key is opened writable, but only values are read here; it is closed again at
                ' the end of this block.
                rkUserRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadRegUserRegistry + "AuswertungenFakturenDetFak", True)
                iVal = CShort(rkUserRegistry.GetValue("Liste"))
                ' Maps the stored list number to a mode. For example, Liste = 5 selects the work
                ' statistics and clears the client-list default, while 0 or 7 falls back to the
                ' client list.
                Select Case iVal
                    Case 1
                        ibolmandantenliste = True
                    Case 2
                        ibolmandantenlisteMitWae = True
                        ibolmandantenliste = False
                    Case 3
                        ibolmandantenlisteOhneWae = True
                        ibolmandantenliste = False
                    Case 4
                        ibolmandantenlisteOhneStdWae = True
                        ibolmandantenliste = False
                    Case 5
                        ibolArbeitsstatistik = True
                        ibolmandantenliste = False
                    Case 6
                        ibolUebersichtMitarbeiter = True
                        ibolmandantenliste = False
                    Case Else
                        ibolmandantenliste = True
                End Select
                ' Each option flag is switched on only when its registry value equals 1; any other
                ' value leaves the default False.
                If rkUserRegistry.GetValue("Ohne9000") = 1 Then
                    ibolOhne9000 = True
                End If
                If rkUserRegistry.GetValue("OhneBar") = 1 Then
                    ibolOhneBar = True
                End If
                If rkUserRegistry.GetValue("mitFr") = 1 Then
                    bolMitFr = True
                End If
                If rkUserRegistry.GetValue("mitRekapMit") = 1 Then
                    bolRekapMit = True
                End If
                If rkUserRegistry.GetValue("proMit") = 1 Then
                    bolproMit = True
                End If
                If rkUserRegistry.GetValue("proLst") = 1 Then
                    bolproLst = True
                End If
                If rkUserRegistry.GetValue("proProjekt") = 1 Then
                    bolproProjekt = True
                End If
                If rkUserRegistry.GetValue("mitOffFak") = 1 Then
                    bolmitOffFak = True
                End If
                If rkUserRegistry.GetValue("mitZuAb") = 1 Then
                    bollZuAb = True
                End If
                If rkUserRegistry.GetValue("DetailQuer") = 1 Then
                    bolDetailQuer = True
                End If
                If rkUserRegistry.GetValue("MitGruppen") = 1 Then
                    bolMitGruppen = True
                End If
                If rkUserRegistry.GetValue("MitBemerkungIntern") = 1 Then
                    bolMitBemerkungIntern = True
                End If
                rkUserRegistry.Close()
                rkUserRegistry = Nothing
            End If

        Catch ex As Exception
            ' A failure while reading the settings only shows a message. The report is still built
            ' with whatever flags were set before the error.
            MsgBox("Fehler beim Einlesen der Einstellungen des Fensters <Faktruen - Detail zu Fakturen!" + ex.Message, MsgBoxStyle.Information, gSoftware)
        End Try

        strfaknr = CStr(intFNr)
        ' The address id stored on the invoice gives the customer search key. Without an id above
        ' zero, the key is looked up through the invoice number in intFakNr with type "R".
        intAdressenIdDB = ModuleTools.LesenFakturenAdressenIdDB(intFNr)
        If intAdressenIdDB > 0 Then
            strSuchschluessel = ModuleTools.AdressenCodeLesen(intAdressenIdDB)
        Else
            strSuchschluessel = ModuleTools.AdressenLesenZuFakNr(intFakNr, "R")
        End If

        ' No separator is inserted before the search key, so TxtOrdner must end with a backslash.
        ' Example: folder "D:\Kunden\", key "MUSTER" and invoice 1234 give
        ' "D:\Kunden\MUSTER\Fakturen\RE1234Detail1.PDF".
        strAbler = TxtOrdner.Text + strSuchschluessel + "\Fakturen\RE" + strfaknr + "Detail1.PDF"

        ' An older PDF with the same name is removed first. If it cannot be deleted, for instance
        ' because it is open elsewhere, no report is built.
        Try
            If File.Exists(strAbler) Then
                File.Delete(strAbler)
            End If
        Catch ex As Exception
            MsgBox("Das Detail konnte nicht erstellt werden! " + ex.Message, MsgBoxStyle.Information, gSoftware)
            Return
        End Try


        Dim strTitelFuerDruck As String
        strTitelFuerDruck = ""

        Dim myDatasetDetail As New DataSet()
        Dim strsqldetail As String
        ' These two totals are filled only in statistics mode and are passed to the report as
        ' TotalAnzahl and TotalBetrag.
        Dim dblSumAnzahl As Double
        Dim dblSumBetrag As Double
        Dim myConnectiondetail As New SqlConnection()
        Dim mycommanddetail As New SqlCommand
        Dim DaDetail As New SqlDataAdapter
        Dim RowDetail() As String
        Dim x, j As Integer
        Dim FaknrRang() As String
        Dim strFaktorysumText As String
        Dim strProList As String
        Dim strProListTotal As String
        Dim strAuswertungsDatei As String

        strFaktorysumText = ""
        strProList = ""
        dblSumAnzahl = 0
        dblSumBetrag = 0
        strProListTotal = ""

        ' One connection serves all queries below. Every Return after this point closes it first,
        ' and the end of the method closes it too.
        myConnectiondetail.ConnectionString = myConnectionString
        myConnectiondetail.Open()


        ' The invoice number is split on commas into the list of invoices to process. A single
        ' number such as "1234" gives one element, so j = 1 and FaknrRang is sized 0..1.
        RowDetail = Split(strfaknr, ",")

        j = Enumerable.Count(RowDetail)

        ReDim FaknrRang(j)


        For x = 0 To Enumerable.Count(RowDetail) - 1

            Cursor.Current = Cursors.AppStarting

            strfaknr = RowDetail(x)
            myDatasetDetail.Clear()

            ' Each pass starts its criteria text from strProListTotal; the filter blocks below
            ' then append to it.
            strFaktorysumText = strProListTotal

            ' Statistics mode: four aggregate queries build the totals, then a grouped query over
            ' service codes is prepared.
            If ibolArbeitsstatistik Then
                dblSumAnzahl = 0
                dblSumBetrag = 0
                Dim mycommanddetail1 As SqlCommand
                Dim myreaderdetail1 As SqlDataReader
                ' Totals are queried only for a positive invoice number; otherwise both stay 0.
                If CInt(strfaknr) > 0 Then

                    ' Total quantity counts only service codes below 400000 or from 900000 upward,
                    ' the same ranges that are priced with a rate in the amount query.
                    strsqldetail = "Select sum(Anzahl) as TotAnzahl"
                    strsqldetail += " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId "
                    strsqldetail += " where mRapporte.Fakturennummer = @Fakturennummer "
                    strsqldetail += " and (mLeistungen.LeistungenCode < 400000 or  mLeistungen.LeistungenCode >= 900000) "
                    mycommanddetail1 = New SqlCommand With {
                        .CommandText = strsqldetail,
                        .Connection = myConnectiondetail,
                        .CommandType = CommandType.Text
                    }
                    ' Each query on this reused command adds a parameter with a new name, because
                    ' the command keeps the parameters added earlier.
                    mycommanddetail1.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = CInt(strfaknr)
                    myreaderdetail1 = mycommanddetail1.ExecuteReader
                    Do While myreaderdetail1.Read
                        If myreaderdetail1!TotAnzahl IsNot System.DBNull.Value Then
                            dblSumAnzahl = myreaderdetail1!TotAnzahl
                        End If
                    Loop
                    myreaderdetail1.Close()

                    ' Base amount for rated codes: quantity × rate × factor × ProAnzahl × (100 −
                    ' discount)/100. Example: 2 × 120 × 1 × 1 × 90/100 = 216.
                    strsqldetail = "Select sum(mRapporte.anzahl * mRapporte.AnsatzBetrag * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) as bet1"
                    strsqldetail += " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                    strsqldetail += " where mRapporte.Fakturennummer = @Fakturennummer2 "
                    strsqldetail += " and (mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode >= 900000) "
                    mycommanddetail1.CommandText = strsqldetail
                    mycommanddetail1.Connection = myConnectiondetail
                    mycommanddetail1.CommandType = System.Data.CommandType.Text
                    mycommanddetail1.Parameters.Add("@Fakturennummer2", SqlDbType.Int, 4, "Fakturennummer").Value = CInt(strfaknr)
                    myreaderdetail1 = mycommanddetail1.ExecuteReader
                    Do While myreaderdetail1.Read
                        If myreaderdetail1!bet1 IsNot System.DBNull.Value Then
                            dblSumBetrag = myreaderdetail1!bet1
                        End If
                    Loop
                    myreaderdetail1.Close()

                    ' The quantity of codes 700200–700499 is subtracted from the amount computed
                    ' so far.
                    strsqldetail = "Select sum(mRapporte.anzahl) as bet2"
                    strsqldetail += " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                    strsqldetail += " where mRapporte.Fakturennummer = @Fakturennummer3 "
                    strsqldetail += "  and (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500)"
                    mycommanddetail1.CommandText = strsqldetail
                    mycommanddetail1.Connection = myConnectiondetail
                    mycommanddetail1.CommandType = System.Data.CommandType.Text
                    mycommanddetail1.Parameters.Add("@Fakturennummer3", SqlDbType.Int, 4, "Fakturennummer").Value = CInt(strfaknr)
                    myreaderdetail1 = mycommanddetail1.ExecuteReader
                    Do While myreaderdetail1.Read
                        If myreaderdetail1!bet2 IsNot System.DBNull.Value Then
                            dblSumBetrag = dblSumBetrag - myreaderdetail1!bet2
                        End If
                    Loop
                    myreaderdetail1.Close()

                    ' Codes 400000–699999 have no rate: their amount is quantity × factor ×
                    ' ProAnzahl × (100 − discount)/100, and it is added to the total.
                    strsqldetail = "Select sum(mRapporte.anzahl * mRapporte.LeistungenFaktor  * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) as bet3"
                    strsqldetail += " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                    strsqldetail += " where mRapporte.Fakturennummer = @Fakturennummer4 "
                    strsqldetail += " and (mLeistungen.LeistungenCode >= 400000 and  mLeistungen.LeistungenCode < 700000)"
                    mycommanddetail1.CommandText = strsqldetail
                    mycommanddetail1.Connection = myConnectiondetail
                    mycommanddetail1.CommandType = System.Data.CommandType.Text
                    mycommanddetail1.Parameters.Add("@Fakturennummer4", SqlDbType.Int, 4, "Fakturennummer").Value = CInt(strfaknr)
                    myreaderdetail1 = mycommanddetail1.ExecuteReader
                    Do While myreaderdetail1.Read
                        If myreaderdetail1!bet3 IsNot System.DBNull.Value Then
                            dblSumBetrag = dblSumBetrag + myreaderdetail1!bet3
                        End If
                    Loop
                    myreaderdetail1.Close()

                    ' The quantity of codes 700000–700199 is added as an amount. Total = bet1 −
                    ' bet2 + bet3 + bet4; for example 1000 − 50 + 200 + 30 = 1180.
                    strsqldetail = "Select sum(mRapporte.anzahl) as bet4"
                    strsqldetail += " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                    strsqldetail += " where mRapporte.Fakturennummer = @Fakturennummer5 "
                    strsqldetail += " and (mLeistungen.LeistungenCode >= 700000 and  mLeistungen.LeistungenCode < 700200)"
                    mycommanddetail1.CommandText = strsqldetail
                    mycommanddetail1.Connection = myConnectiondetail
                    mycommanddetail1.CommandType = System.Data.CommandType.Text
                    mycommanddetail1.Parameters.Add("@Fakturennummer5", SqlDbType.Int, 4, "Fakturennummer").Value = CInt(strfaknr)
                    myreaderdetail1 = mycommanddetail1.ExecuteReader
                    Do While myreaderdetail1.Read
                        If myreaderdetail1!bet4 IsNot System.DBNull.Value Then
                            dblSumBetrag = dblSumBetrag + myreaderdetail1!bet4
                        End If
                    Loop
                    myreaderdetail1.Close()
                End If

                ' Grouped statistics query: one row per service code with a category Art and a
                ' signed Betrag.
                myDatasetDetail.Clear()
                strsqldetail = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, "
                ' Art is derived from the code. For example, 650000 gives 3, 700300 gives 4, and
                ' 750000 matches no range and gives 6.
                strsqldetail += "Case When mLeistungen.LeistungenCode < 400000  then 1 else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 400000 And mLeistungen.LeistungenCode < 600000 then 2 else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 600000 And mLeistungen.LeistungenCode < 700000 then 3 else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 700000 And mLeistungen.LeistungenCode < 700500  then 4 else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 800000 And mLeistungen.LeistungenCode < 900000 then 5 else 6 end end end end "
                strsqldetail += "end as Art,"
                strsqldetail += "Sum(mRapporte.Anzahl) as Anzahl, "
                ' Betrag follows the same rules as the totals above. Codes 700200–700499 count
                ' negatively, and 800000–899999 count as a negative factor amount; anything else
                ' gives 0.
                strsqldetail += "Case When mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode >= 900000   then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100 * mRapporte.AnsatzBetrag) else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 400000 And mLeistungen.LeistungenCode < 700000 then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 700000 And mLeistungen.LeistungenCode < 700200 then  Sum(mRapporte.Anzahl)  else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 700200 And mLeistungen.LeistungenCode < 700500  then Sum(mRapporte.Anzahl * (-1)) else "
                strsqldetail += "Case When mLeistungen.LeistungenCode >= 800000 And mLeistungen.LeistungenCode < 900000 then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100 * (-1)) else 0 end end end end "
                strsqldetail += "end as Betrag, mLeistungen.Deutsch "
                ' The inner joins drop rapports that have no matching employee, project, service
                ' or address.
                strsqldetail += "FROM (((mMitarbeiter INNER JOIN mRapporte ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
                strsqldetail += "INNER JOIN mProjekte ON mRapporte.ProjekteID = mProjekte.ProjekteId) "
                strsqldetail += "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
                strsqldetail += "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

            Else

                ' Detail query: one row per rapport. It also returns per-project sums from
                ' MRechnung by invoice type (1/2 invoices, 3 payments as absolute values, then 4,
                ' 5 and 6), plus the invoice period.
                strsqldetail = " SELECT mRapporte.FakturenNummer AS FAK_NR, mRapporte.RapporteId AS NR, mRapporte.RapporteDatum AS RAPDAT, " _
                    & " mMitarbeiter.Kurzzeichen AS MITCODE, mRapporte.RapporteNummer AS RAPCODE, " _
                    & " mRapporte.AnsatzNummer AS ANSATZ_NR, mLeistungen.LeistungenCode AS LSTCODE, " _
                    & " mLeistungen.Bezeichnung AS LSTBEZ, mRapporte.Jahr AS RAPJAHR, mLeistungen.Einheit AS LSTEINH, " _
                    & " mRapporte.Anzahl AS LSTBETRAG, mRapporte.AnsatzBetrag AS ANSATZ_FR, mRapporte.LeistungenFaktor AS LSTFAK, " _
                    & " mRapporte.ProAnzahl, mRapporte.Rabatt, " _
                    & " ProDat.ProjekteCode AS PROCODE, ProDat.ProjekteNummer AS PRONUMMER, mRapporte.ProjekteId, ProDat.Bemerkungen1, ProDat.Bemerkungen2, " _
                    & " mRapporte.MitarbeiterId, mLeistungen.LeistungenId, mRapporte.Kommentar, mAdressen.VorName, mAdressen.Name, " _
                    & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='1' or FakturenArt='2') and A.ProjekteId = mRapporte.ProjekteId) as TotalRechnung, " _
                    & " (Select sum(abs(FakturenBetrag)) from MRechnung A where (FakturenArt='3') and A.ProjekteId = mRapporte.ProjekteId) as TotalZahlungen_und_Abzuege, " _
                    & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='4') and A.ProjekteId = mRapporte.ProjekteId) as TotalMehrEinnahmen, " _
                    & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='5') and A.ProjekteId = mRapporte.ProjekteId) as TotalRueckzahlung, " _
                    & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='6') and A.ProjekteId = mRapporte.ProjekteId) as TotalGutschrift, " _
                    & " mRechnung.DatumVon, mRechnung.DatumBis, mRapporte.Bemerkung " _
                    & " FROM (mMitarbeiter INNER JOIN (mLeistungen INNER JOIN mRapporte ON mLeistungen.LeistungenId = mRapporte.LeistungenId) " _
                    & " ON mMitarbeiter.MitarbeiterId = mRapporte.MitarbeiterId) " _
                    & " INNER JOIN (mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId) " _
                    & " ON (mRapporte.FakturenNummer = mRechnung.FakturenNummer) " _
                    & " INNER JOIN mAdressen ON (mMitarbeiter.AdressenId=mAdressen.AdressenId) " _
                    & " INNER JOIN mProjekte as ProDat ON (mRapporte.ProjekteId=ProDat.ProjekteId) "
            End If


            If ibolArbeitsstatistik Then
                ' Statistics filter only on the rapport type. The detail query also requires the
                ' joined invoice to be of type 1 or 2.
                strsqldetail += " Where (mRapporte.FakturenArt='1' or mRapporte.FakturenArt='2') "
            Else
                strsqldetail += " Where (mRapporte.FakturenArt='1' or mRapporte.FakturenArt='2') and (mRechnung.FakturenArt='1' Or mRechnung.FakturenArt='2') "
            End If

            'Bedingungen
            If Not strfaknr Is Nothing Then
                ' Restricts the query to the invoice number of this pass.
                strsqldetail += " and mRapporte.FakturenNummer in (" & strfaknr & ")"
            End If

            ' Excludes codes from 900000 upward. The first active criterion starts the text with
            ' "Auswahl: ", and later ones add ", …". For example, this and the next filter give
            ' "Auswahl: Nur verr. Leistungen, ohne Barauslagen".
            If ibolOhne9000 Then
                strsqldetail += " and (mLeistungen.LeistungenCode < 900000)"
                If strFaktorysumText.Length > 0 Then
                    strFaktorysumText += ", nur verr. Leistungen"
                Else
                    strFaktorysumText += "Auswahl: Nur verr. Leistungen"
                End If
            End If

            If ibolOhneBar Then
                ' Keeps codes below 400000, 600000–699999 and above 700099. This drops
                ' 400000–599999 and 700000–700099; for example 500000 is dropped.
                strsqldetail += " and (mLeistungen.LeistungenCode < 400000 Or (mLeistungen.LeistungenCode >= 600000 and mLeistungen.LeistungenCode <700000) or mLeistungen.LeistungenCode > 700099 )"
                If strFaktorysumText.Length > 0 Then
                    strFaktorysumText += ", ohne Barauslagen"
                Else
                    strFaktorysumText += "Auswahl: Ohne Barauslagen"
                End If
            End If

            If bollZuAb Then
                ' Drops codes 700100–700299.
                strsqldetail += " and (mLeistungen.LeistungenCode < 700100 or mLeistungen.LeistungenCode > 700299)"
                If strFaktorysumText.Length > 0 Then
                    strFaktorysumText += ", ohne Zu-/Abschläge"
                Else
                    strFaktorysumText += "Auswahl: Ohne Zu-/Abschläge"
                End If
            End If


            ' Statistics rows are grouped by service, and the group is placed first when group
            ' output is on. Detail rows are sorted by date and employee code, with the project
            ' first when per-project output is chosen.
            If ibolArbeitsstatistik Then
                If bolMitGruppen Then
                    strsqldetail += " Group By mLeistungen.Gruppe, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, mLeistungen.Deutsch "
                    strsqldetail += " Order By mLeistungen.Gruppe"
                Else
                    strsqldetail += " Group By mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, mLeistungen.Deutsch "
                    strsqldetail += " Order By mLeistungen.LeistungenCode"
                End If
            Else
                If bolproProjekt Then
                    strsqldetail += " order by PROCODE,RAPDAT,MITCODE "
                Else
                    strsqldetail += " order by RAPDAT,MITCODE "
                End If
            End If

            Dim mycommanddetail2 As New SqlCommand With {
                .CommandText = strsqldetail,
                .Connection = myConnectiondetail,
                .CommandType = CommandType.Text
            }

            Try
                DaDetail.SelectCommand = mycommanddetail2
                ' Loads the result into table "Auswertung". That is the only table, so Tables(0)
                ' below refers to it.
                DaDetail.Fill(myDatasetDetail, "Auswertung")
            Catch mysqlex As SqlException
                MsgBox("Fehler beim Einlesen des DataSets :" + mysqlex.Message, MsgBoxStyle.Critical, gSoftware)
                myConnectiondetail.Close()
                Return
            End Try
            DaDetail.Dispose()
            mycommanddetail2.Dispose()

            ' An empty result ends the whole method after the message, so no PDF is written for
            ' this invoice.
            If myDatasetDetail.Tables(0).Rows.Count = 0 Then
                MsgBox("Keine Daten vorhanden!")
                myConnectiondetail.Close()
                Return
            End If

            ' Parallel arrays with 24 entries (0..23): each field(i) names a report variable and
            ' vvar(i) holds its text value.
            Dim field(23) As String
            Dim vvar(23) As String

            strAuswertungsDatei = ""

            '1)Firmendaten
            field(0) = "strZeile1"
            vvar(0) = gFirmaName + strTitelFuerDruck

            field(1) = "strZeile2"
            vvar(1) = ""
            strProList = ""
            Dim FaktorysumOffen As Short = 0

            ' Client-list mode chooses among several layouts. Without the currency flag, only
            ' per-employee or per-service grouping matters. Example: currency + per-employee +
            ' landscape gives FakDet_mitWae_mitGruppeQ.lst.
            If ibolmandantenliste Then

                vvar(1) = "Fakturen - Detail zu Fakturen"

                If bolMitFr Then
                    If bolproMit Or bolproLst Then
                        If bolDetailQuer Then
                            strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_mitWae_mitGruppeQ.lst", False)
                        Else
                            strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_mitWae_mitGruppe.lst", False)
                        End If
                    ElseIf bolproProjekt Then
                        strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_mitWae_ProProjekt.lst", False)
                    ElseIf bolDetailQuer Then
                        strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_mitWaeQ.lst", False)
                    Else
                        strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_mitWae.lst", False)
                    End If
                Else
                    If bolproMit Or bolproLst Then
                        strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_ohneWae_mitGruppe.lst", False)
                    Else
                        strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_ohneWae.lst", False)
                    End If
                End If

                ' Per-employee grouping wins over per-service grouping when both flags are set;
                ' the resulting word is passed as "Gruppierung".
                If bolproMit Then
                    strProList = "Mit"
                ElseIf bolproLst Then
                    strProList = "Lst"
                Else
                    strProList = ""
                End If

                ' The open-invoices option is passed as "1"/"0" in mitOffenenRechnungen and is set
                ' only in client-list mode.
                If bolmitOffFak Then
                    FaktorysumOffen = 1
                End If

            ElseIf ibolmandantenlisteMitWae Then

                strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_Mandantenliste_mitWae.lst", False)
                vvar(1) = "Fakturen - Detail zu Fakturen - " + strTitel1MandantenListeMitWae
            ElseIf ibolmandantenlisteOhneWae Then

                strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_Mandantenliste_ohneWae.lst", False)
                vvar(1) = "Fakturen - Detail zu Fakturen - " + strTitel1MandantenListeOhneWae
            ElseIf ibolmandantenlisteOhneStdWae Then

                strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_Mandantenliste_ohneStdWae.lst", False)
                vvar(1) = "Fakturen - Detail zu Fakturen - " + strTitel1MandantenListeOhneStdWae
            ElseIf ibolArbeitsstatistik Then

                If bolMitGruppen Then
                    strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_Arbeitsstatistik_mitGruppen.lst", False)
                Else
                    strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_Arbeitsstatistik.lst", False)
                End If
                vvar(1) = "Fakturen - Detail zu Fakturen - Arbeitsstatistik"
            ElseIf ibolUebersichtMitarbeiter Then

                strAuswertungsDatei = ModuleTools.GetAuswertung("FakDet_UebersichtMitarbeiter.lst", False)
                vvar(1) = "Fakturen - Detail zu Fakturen - Übersicht Mitarbeiter"
            End If

            field(2) = "strZeile3"
            vvar(2) = "Faktura-Nr.: " + strfaknr

            field(3) = "Gruppierung"
            vvar(3) = strProList
            field(4) = "mitOffenenRechnungen"
            vvar(4) = CStr(FaktorysumOffen)

            field(5) = "Zusatz"
            ' The two known settings get fixed short labels. Any other value is padded or cut to
            ' exactly five characters, e.g. "Abteilung" gives "Abtei" and "Ort" gives "Ort  ".
            If gRapportZusatz = "Kostenstelle" Then
                vvar(5) = "KST"
            ElseIf gRapportZusatz = "Rapportjahr" Then
                vvar(5) = "Jahr"
            Else
                vvar(5) = Mid(gRapportZusatz + "     ", 1, 5)
            End If

            field(6) = "ZusatzEin"
            ' Any non-zero gRapportJahr switches the additional column on ("1").
            If gRapportJahr = 0 Then
                vvar(6) = "0"
            Else
                vvar(6) = "1"
            End If

            field(7) = "Kriterien"
            vvar(7) = strFaktorysumText

            field(8) = "Waehrung"
            vvar(8) = gLeitWaehrung

            field(9) = "RekapMit"
            If bolRekapMit Then
                vvar(9) = "1"
            Else
                vvar(9) = "0"
            End If

            field(10) = "RekapMitStd"
            ' These variables are fixed for this report: no hours recap, no id, no pro forma, no
            ' address or project groups, and marked as detail for an invoice.
            vvar(10) = "0"

            field(11) = "mitID"
            vvar(11) = "0"

            field(12) = "Proforma"
            vvar(12) = "0"

            field(13) = "AdressGruppen"
            vvar(13) = ""

            field(14) = "ProjektGruppen"
            vvar(14) = ""

            field(15) = "Projekt"
            vvar(15) = gProjektBezeichnungEZ

            field(16) = "ProjektNummer"
            vvar(16) = gProjektBezeichnungEW + "-Nr."

            field(17) = "mitProjektNummer"
            vvar(17) = CStr(gProjektNrAktiv)

            field(18) = "DetailzuFaktura"
            vvar(18) = CStr(1)

            field(19) = "TotalAnzahl"
            ' Both totals stay 0 outside statistics mode and are passed in the default string form
            ' of Double.
            vvar(19) = CStr(dblSumAnzahl)

            field(20) = "TotalBetrag"
            vvar(20) = CStr(dblSumBetrag)

            field(21) = "Name"
            vvar(21) = ModuleTools.LesenProjektZuFakturaNr(strfaknr)

            field(22) = "SortProjekte"
            ' Projects are sorted by number when project numbers are active, otherwise by project
            ' name.
            If gProjektNrAktiv Then
                vvar(22) = "ProjektNummer"
            Else
                vvar(22) = "Projekt"
            End If
            field(23) = "mitBemerkungIntern"
            If bolMitBemerkungIntern Then
                vvar(23) = CStr(1)
            Else
                vvar(23) = CStr(0)
            End If

            ' A missing layout is still opened in design mode so the designer can create it. In
            ' viewer mode, a missing layout means nothing is shown and no PDF is written.
            If bolDesign Or File.Exists(strAuswertungsDatei) Then
                Dim oLl As ListLabel = Nothing

                Try

                    'Neue Instanz des ListLabel Objekts erzeugen
                    oLl = New ListLabel With {
                        .LicensingInfo = "<LISTLABEL_LICENSING_INFO>"
                    }

                    '* Best Practice: Handle für übergeordnetes Fenster für Dialoge setzen
                    oLl.Core.ParentHandle = NativeMethods.GetDesktopWindow()
                    ' The printer defaults for this job are kept in the Temp folder under the user
                    ' data path.
                    oLl.Core.LlSetPrinterDefaultsDir(ModuleTools.GetUserDataPath() & "\Temp\")

                    oLl.Core.LlSetOption(115, 0)

                    '-- ListLabel -------------------------------------------
                    ' Ausgabefaden mit der Datenquelle verbinden
                    ' Dies ist die einzige zwingend notwendige Funktion!
                    oLl.SetDataBinding(myDatasetDetail, myDatasetDetail.Tables(0).TableName)
                    oLl.AutoProjectType = LlProject.List


                    'Variablen zuweisen
                    For i As Short = LBound(field) To UBound(field)
                        ' Every variable is registered as text, including the numeric flags and
                        ' totals.
                        oLl.Variables.Add(field(i), vvar(i), LlFieldType.Text)
                    Next

                    'Quelle aktualisieren
                    Dim oDomptls As New ProjectList(oLl)
                    ' An existing layout is opened read-write because the printer name set next is
                    ' saved back into it; a new one is left to the designer.
                    If File.Exists(strAuswertungsDatei) Then
                        oDomptls.Open(strAuswertungsDatei, LlDomFileMode.Open, LlDomAccessMode.ReadWrite, True)

                        ' The single quotes make the printer name a string constant in the
                        ' layout's device setting; it is set only when the layout has at least one
                        ' region.
                        If oDomptls.Regions.Count > 0 Then oDomptls.Regions(0).Device.Name = "'" & gDruckerSIEMI & "'"
                        'Geänderte Druckereinstellungen werden beim Speichern in der lst-Datei dauerhaft gesetzt
                        'Dies sind die einzigen Einstellungen, die dauerhaft gespeichert werden.
                        oDomptls.Save()
                        oDomptls.Close()
                    End If

                    ' Design mode shows the export button in the designer and skips the
                    ' file-selection and print-options dialogs. AutoFileAlsoNew lets it start on a
                    ' layout file that does not exist yet.
                    If bolDesign Then
                        'Exportbutton anzeigen
                        oLl.ExportOptions.Add(LlExportOption.ShowInDesign, "PRV")

                        'Projektdateiname
                        oLl.AutoProjectFile = strAuswertungsDatei
                        oLl.AutoFileAlsoNew = True

                        'und Einstellungs-Dialog unterdrücken
                        oLl.AutoShowPrintOptions = False

                        'Dateiauswahl-Dialog unterdrücken
                        oLl.AutoShowSelectFile = False
                        oLl.Design()
                    Else

                        ' The form's window state is stored in a global before the viewer form
                        ' takes over display and export.
                        gWindowsStateParent = Me.WindowState

                        ' The viewer gets the layout, the data, the same variable arrays, this
                        ' form's title and the PDF filter, with strAbler as the export file name.
                        Dim myviewform As Form = New branevo.SIEMI2023.Common.FrmViewControlLL(strAuswertungsDatei, myDatasetDetail, field, vvar, bolDesign,
                                                                                                    False, Me.Text, "", "Adobe PDF Format|*.PDF", strAbler)
                        myviewform.MdiParent = Me.MdiParent

                        myviewform.Close()

                    End If

                    ' Setting oLl to Nothing after disposing it keeps the Finally block from
                    ' disposing it a second time.
                    If Not oLl Is Nothing Then
                        oLl.Dispose()
                        oLl = Nothing
                    End If

                Catch mylistlabelex As ListLabelException
                    ' Only List & Label errors are caught here; other exceptions leave the method,
                    ' and the Finally block still disposes the engine.
                    MsgBox("Fehler in Auswertung: " + mylistlabelex.Message, MsgBoxStyle.Information, "SIEMI")
                Finally
                    If Not oLl Is Nothing Then
                        oLl.Dispose()
                        oLl = Nothing
                    End If
                End Try

            End If

        Next x

        ' Normal end: closes the connection after all invoices are processed.
        myConnectiondetail.Close()

    End Sub


#End Region

End Class
