Imports System.IO
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' The work statistics, hours checks, turnover list and budget comparison, each run from its own
''' window as the menu opens it: OK computes the rows and hands them to the report window, whose
''' preview (the report stand-in's output) lists them. Ids 23000-23999.
''' </summary>
Partial Public Class AuswertungenTests

    ''' <summary>
    ''' Employees W23A (rate 1: 140) and W23B (110); projects W23P1 (budget 5000) to W23P3; services
    ''' 123001 (hours), 223001 (hours), 423001 (expenses), 923001 (not billable), 823001 (advance),
    ''' 700123 (surcharge), 700323 (deduction); reports in 2023 and one on each side of it. The
    ''' report layouts are looked up beside the company's documents folder.
    ''' </summary>
    Private Shared Sub ArbeitDaten()
        ' Deletes the whole id range 23000-23999 in each table before inserting, so each test
        ' starts from the same rows whatever an earlier test left. Reports go first, then the rows
        ' they point to by id.
        Sql("DELETE FROM mRapporte WHERE RapporteId BETWEEN 23000 AND 23999", "DELETE FROM mProjekte WHERE ProjekteId BETWEEN 23000 AND 23999",
            "DELETE FROM mLeistungen WHERE LeistungenId BETWEEN 23000 AND 23999", "DELETE FROM mMitarbeiter WHERE MitarbeiterId BETWEEN 23000 AND 23999",
            "DELETE FROM mAdressen WHERE AdressenId BETWEEN 23000 AND 23999",
            "INSERT INTO mAdressen (AdressenId, FirmaId, Suchschluessel, Name, Vorname, Adressengruppen) VALUES (23001, 1, 'W23KUNDE1', 'Muster AG', '', ''), (23002, 1, 'W23KUNDE2', 'Beispiel GmbH', '', ''), (23003, 1, 'W23ANNA', 'Anner', 'Anna', ''), (23004, 1, 'W23BOB', 'Bobst', 'Bob', '')",
            "INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, StundenAnsatz1) VALUES (23001, 1, 23003, 'W23A', 140), (23002, 1, 23004, 'W23B', 110)",
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, Budget, BudgetStd, ProjekteGruppen) VALUES (23001, 1, 'W23P1', '23001', 23001, 5000, 50, ''), (23002, 1, 'W23P2', '23002', 23002, 2000, 20, ''), (23003, 1, 'W23P3', '23003', 23001, 0, 0, '')",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (23001, 1, 123001, 'Beratung', 'Std', 'A'), (23002, 1, 223001, 'Programmierung', 'Std', 'A'), (23003, 1, 423001, 'Spesen', 'Fr.', 'B'), (23004, 1, 923001, 'Intern', 'Std', 'C'), (23005, 1, 823001, 'Akonto', 'Fr.', 'D'), (23006, 1, 700123, 'Zuschlag', 'Fr.', 'D'), (23007, 1, 700323, 'Abzug', 'Fr.', 'D')")
        ' Id;project;employee;service;quantity;rate;discount;date;billing state;invoice date;year
        For Each strRap As String In {"23001;23001;23001;23001;2;150;0;2023-03-10;0;;2023", "23002;23001;23002;23001;3;150;0;2023-03-15;1;2023-03-31;2023",
                                      "23003;23001;23002;23002;4;120;10;2023-04-02;0;;2023", "23004;23002;23002;23002;5;120;0;2023-03-20;0;;2023",
                                      "23005;23002;23001;23003;80;0;0;2023-03-20;0;;2023", "23006;23003;23002;23004;1.5;100;0;2023-05-05;0;;2024",
                                      "23007;23001;23001;23001;1;150;0;2022-12-31;0;;2023", "23008;23002;23002;23001;2;150;0;2024-01-01;0;;2023",
                                      "23009;23001;23002;23001;7;150;0;2023-03-10;8;;2023", "23010;23001;23001;23001;10;150;0;2023-03-01;9;;2023",
                                      "23011;23001;23001;23005;200;0;0;2023-02-01;2;2023-02-01;2023", "23012;23002;23001;23006;50;0;0;2023-03-21;0;;2023",
                                      "23013;23002;23001;23007;30;0;0;2023-03-21;0;;2023"}
            Dim a() As String = strRap.Split(";"c)
            ' Fields 0-6 go in unquoted as numbers; the date, billing state and year go in quoted.
            ' An empty invoice date becomes NULL, factor, per-quantity and rate number are fixed
            ' at 1, and the report number is "R" plus the id. For example, 23002 gets
            ' FakturenDatum '2023-03-31' and RapporteNummer 'R23002'.
            Sql("INSERT INTO mRapporte (RapporteId, ProjekteId, MitarbeiterId, LeistungenId, Anzahl, AnsatzBetrag, Rabatt, RapporteDatum, FakturenArt, FakturenDatum, Jahr, LeistungenFaktor, ProAnzahl, AnsatzNummer, RapporteNummer) " &
                "VALUES (" & String.Join(", ", a.Take(7)) & ", '" & a(7) & "', '" & a(8) & "', " & If(a(9) = "", "NULL", "'" & a(9) & "'") & ", '" & a(10) & "', 1, 1, 1, 'R" & a(0) & "')")
        Next
        ' A fixed temp folder is reused across runs; CreateDirectory and the overwriting copy
        ' accept what an earlier run left there.
        Dim strBasis As String = Path.Combine(Path.GetTempPath(), "siemi-arbeit-tests")
        Directory.CreateDirectory(Path.Combine(strBasis, "Auswertungen"))
        ' Climbs four levels from the test output directory to reach the application's report
        ' layouts (*.lst).
        For Each strDatei As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src", "Auswertungen"), "*.lst")
            File.Copy(strDatei, Path.Combine(strBasis, "Auswertungen", Path.GetFileName(strDatei)), True)
        Next
        ' The documents path becomes strBasis\Dokumente\, so the copied Auswertungen folder sits
        ' beside it. The UPDATE has no WHERE and sets every mFirma2012 row.
        Sql("UPDATE mFirma2012 SET PfadDokumente = '" & strBasis & "\Dokumente\'")
    End Sub

    ''' <summary>
    ''' Opens the window in a main window, lets einstellen set its filters, presses OK and hands back
    ''' the preview of the report window it opened ("" when none opened) and the text of the
    ''' message it showed ("" when none).
    ''' </summary>
    Private Shared Function Auswerten(Of T As Form)(frm As T, einstellen As Action(Of T), ByRef strMeldung As String) As String
        ' Disposing the main window at the end of the Using also closes the form under test and
        ' the report window.
        Using haupt As New Hauptfenster
            haupt.Show()
            frm.MdiParent = haupt
            frm.Show()
            ' Pumps pending window messages so the form is settled before einstellen changes its
            ' controls.
            Application.DoEvents()
            einstellen(frm)
            ' BtnOK is searched through the whole control tree, and CObj makes PerformClick a
            ' late-bound call on the found control.
            strMeldung = Meldungen(Sub() CObj(frm.Controls.Find("BtnOK", True)(0)).PerformClick())
            Application.DoEvents()
            ' SingleOrDefault gives Nothing when OK opened no report window, which becomes "", and
            ' throws if more than one opened.
            Dim viewer As FrmViewControlLL = haupt.MdiChildren.OfType(Of FrmViewControlLL)().SingleOrDefault()
            If viewer Is Nothing Then Return ""
            Dim vorschau As Object = viewer.Controls.Find("ListLabelPreviewControl1", True)(0)
            ' The preview file name carries backslashes; they are swapped for the platform's
            ' separator so the file can be read where the separator differs.
            Return File.ReadAllText(CStr(vorschau.FileName).Replace("\"c, Path.DirectorySeparatorChar))
        End Using
    End Function

    ''' <summary>
    ''' Sets the project and employee range combos by text and both dates through a late-bound
    ''' Value.
    ''' </summary>
    Private Shared Sub Bereich(frm As Form, strVonPro As String, strBisPro As String, strVonMit As String, strBisMit As String, datVon As Date, datBis As Date)
        For Each p In {("CmbVonPro", strVonPro), ("CmbBisPro", strBisPro), ("CmbVonMit", strVonMit), ("CmbBisMit", strBisMit)}
            frm.Controls.Find(p.Item1, True)(0).Text = p.Item2
        Next
        CObj(frm.Controls.Find("DtpVonDat", True)(0)).Value = datVon
        CObj(frm.Controls.Find("DtpBisDat", True)(0)).Value = datBis
    End Sub

    <Fact>
    Public Sub Arbeitsstatistik_ProProjektProMitarbeiterUndGesamtSummiert()
        ArbeitDaten()
        Dim einstellen = Sub(frm As FrmAusArbPro1)
                             Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                             frm.RbAlle.Checked = True
                             ' The service range is given as combo text of the form "code - ",
                             ' here covering codes 100000 to 999999.
                             frm.CmbVonLst.Text = "100000 - "
                             frm.CmbBisLst.Text = "999999 - "
                             frm.CmbAbteilung.Text = ""
                             frm.TxtRapZusatz.Text = ""
                         End Sub
        Dim strMeldung As String = ""
        ' RbAlle over 2023 takes 23001 (2 h) and 23002 (3 h, invoiced) on W23P1, giving 5 h × 150
        ' = 750. 23007 and 23008 fall outside the period, and 23009 (state 8) and 23010 (state 9)
        ' are left out.
        Dim pro = Zeilen(Auswerten(New FrmAusArbPro1, einstellen, strMeldung)).Select(Function(r) String.Join(" ", r("ProjekteCode"), r("LeistungenCode"), r("Anzahl"), r("Betrag")))
        ' Reports of the period in billing state open or invoiced; the amount per service range.
        Assert.Equal({"W23P1 123001 5 750", "W23P1 223001 4 432", "W23P2 223001 5 600", "W23P2 423001 80 80", "W23P2 700123 50 50",
                      "W23P2 700323 30 -30", "W23P3 923001 1.5 150"}, pro)
        ' W23B 223001 adds 23003 and 23004: 4 h × 120 less 10% is 432, plus 5 h × 120 = 600, so 9
        ' h and 1032. 23006 counts despite its year 2024, because the year box is empty.
        Dim mit = Zeilen(Auswerten(New FrmAusArbMit, einstellen, strMeldung)).Select(Function(r) String.Join(" ", r("Kurzzeichen"), r("LeistungenCode"), r("Anzahl"), r("Betrag")))
        Assert.Equal({"W23A 123001 2 300", "W23A 423001 80 80", "W23A 700123 50 50", "W23A 700323 30 -30",
                      "W23B 123001 3 450", "W23B 223001 9 1032", "W23B 923001 1.5 150"}, mit)
        ' The overall list sums both employees per service. 423001 shows its quantity 80 as the
        ' amount, and the deduction 700323 shows -30.
        Dim gesamt = Zeilen(Auswerten(New FrmAusArbGesamt, einstellen, strMeldung)).Select(Function(r) String.Join(" ", r("LeistungenCode"), r("Anzahl"), r("Betrag")))
        Assert.Equal({"123001 5 750", "223001 9 1032", "423001 80 80", "700123 50 50", "700323 30 -30", "923001 1.5 150"}, gesamt)
    End Sub

    <Fact>
    Public Sub Arbeitsstatistik_LeistungsartFakturadatumRapportjahrUndLeereBereiche()
        ArbeitDaten()
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusArbGesamt With {.MdiParent = haupt}
            frm.Show()
            Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
            frm.CmbVonLst.Text = "100000 - "
            frm.CmbBisLst.Text = "999999 - "
            ' Each call runs ArbeitsstatistikLesen again, so every change of radio button or range
            ' is reflected. The result maps service code to quantity.
            Dim anzahl = Function() frm.ArbeitsstatistikLesen("").Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(r) CInt(r("LeistungenCode")), Function(r) CDbl(r("Anzahl")))
            frm.RbOffene.Checked = True
            ' Open only: 23001 with 2 h; the invoiced 23002 drops out.
            Assert.Equal(2, anzahl()(123001))
            frm.RbAufgaben.Checked = True
            ' 7 comes from 23009 alone (state 8), so this option does not add the open hours.
            Assert.Equal(7, anzahl()(123001))
            frm.RbBudget.Checked = True
            ' 10 comes from 23010 alone (state 9).
            Assert.Equal(10, anzahl()(123001))
            ' Invoiced by invoice date: the report of 15 March counts on its invoice date, 31 March.
            frm.RbFakturierte.Checked = True
            frm.CbFakDat.Checked = True
            Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #3/31/2023#, #3/31/2023#)
            ' Only 23002 was invoiced on 31 March, so 123001 is the only service left.
            Assert.Equal({123001}, anzahl().Keys)
            frm.CbFakDat.Checked = False
            frm.RbAlle.Checked = True
            Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
            ' The year box keeps only reports with Jahr 2024, which is 23006 with service 923001.
            frm.TxtRapZusatz.Text = "2024"
            Assert.Equal({923001}, anzahl().Keys)
            frm.TxtRapZusatz.Text = ""
            ' A reversed period finds no reports, a reversed project range no projects.
            Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #12/31/2023#, #1/1/2023#)
            ' Nothing is returned and the message is shown instead.
            Assert.Contains("Keine Daten vorhanden!", Meldungen(Sub() Assert.Null(frm.ArbeitsstatistikLesen(""))))
            Bereich(frm, "W23P3", "W23P1", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
            ' A reversed project range fails earlier, with a different message from the reversed
            ' period.
            Assert.Contains("Keine Daten zu den gewählten Kriterien gefunden!", Meldungen(Sub() Assert.Null(frm.ArbeitsstatistikLesen(""))))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Stundenkontrolle_RapporteImBereichNachProjektOderMitarbeiterGeordnet()
        ArbeitDaten()
        Dim strMeldung As String = ""
        Dim einstellen = Sub(frm As FrmAusStuPro)
                             Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                             frm.RbAlle.Checked = True
                             frm.CmbAbteilung.Text = ""
                             frm.TxtRapZusatz.Text = ""
                         End Sub
        Dim pro = Zeilen(Auswerten(New FrmAusStuPro, einstellen, strMeldung))
        ' The eight reports of 2023 in the ranges. The advance 23011 (state 2), 23009, 23010 and
        ' the two reports outside the period are left out; ids are compared as sorted strings.
        Assert.Equal({"23001", "23002", "23003", "23004", "23005", "23006", "23012", "23013"}, pro.Select(Function(r) r("RapporteId")).OrderBy(Function(s) s))
        ' Comparing with a sorted copy checks that the preview already lists the rows by project
        ' code.
        Assert.Equal(pro.Select(Function(r) r("ProjekteCode")).OrderBy(Function(s) s), pro.Select(Function(r) r("ProjekteCode")))
        ' Per employee: the employee range holds, the rows come by employee first.
        Dim mit = Zeilen(Auswerten(New FrmAusStuMit, Sub(frm)
                                                        einstellen(frm)
                                                        ' Starting the employee range at W23B drops W23A.
                                                        ' This leaves 23002 and 23003 (W23P1), 23004 (W23P2)
                                                        ' and 23006 (W23P3).
                                                        frm.Controls.Find("CmbVonMit", True)(0).Text = "W23B"
                                                    End Sub, strMeldung))
        Assert.Equal({"W23B|W23P1", "W23B|W23P1", "W23B|W23P2", "W23B|W23P3"}, mit.Select(Function(r) r("Kurzzeichen") & "|" & r("ProjekteCode")))
        ' Invoiced reports by invoice date; the criteria name it once.
        Dim strVorschau As String = Auswerten(New FrmAusStuPro, Sub(frm)
                                                                    einstellen(frm)
                                                                    frm.CbFakDat.Checked = True
                                                                    Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #3/31/2023#, #3/31/2023#)
                                                                End Sub, strMeldung)
        ' Only 23002 carries invoice date 31 March.
        Assert.Equal({"23002"}, Zeilen(strVorschau).Select(Function(r) r("RapporteId")))
        ' Single fails unless exactly one preview line starts with "  Kriterien = ".
        Dim strKriterien As String = strVorschau.Split({vbCrLf, vbLf}, StringSplitOptions.None).Single(Function(s) s.StartsWith("  Kriterien = "))
        Assert.Contains("Zeitbereich nach Fakturadatum", strKriterien)
        ' Splitting on "Auswahl:" yields one more piece than there are occurrences, so this
        ' asserts exactly one.
        Assert.Equal(1, strKriterien.Split({"Auswahl:"}, StringSplitOptions.None).Length - 1)
    End Sub

    ''' <summary>The work data of firm 1 and a report of firm 2, employee W23AX on project W23P2X.</summary>
    Private Shared Sub AndereFirmaDaten()
        ' ArbeitDaten's cleanup covers 23901 too, so firm 2's rows from an earlier run are removed
        ' before they are inserted again.
        ArbeitDaten()
        ' Firm 2 shares the database; its employee and project codes fall within firm 1's ranges.
        Sql("INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, StundenAnsatz1) VALUES (23901, 2, 23003, 'W23AX', 100)",
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, Budget, BudgetStd, ProjekteGruppen) VALUES (23901, 2, 'W23P2X', '23901', 23001, 0, 0, '')",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (23901, 2, 123001, 'Beratung', 'Std', 'A')",
            "INSERT INTO mRapporte (RapporteId, ProjekteId, MitarbeiterId, LeistungenId, Anzahl, AnsatzBetrag, Rabatt, RapporteDatum, FakturenArt, Jahr, LeistungenFaktor, ProAnzahl, AnsatzNummer, RapporteNummer) " &
            "VALUES (23901, 23901, 23901, 23901, 3, 100, 0, '2023-03-10', '0', '2023', 1, 1, 1, 'R23901')")
    End Sub

    <Fact>
    Public Sub Stundenkontrolle_OhneRapporteEinerAnderenFirma()
        AndereFirmaDaten()
        Dim strMeldung As String = ""
        Dim pro = Zeilen(Auswerten(New FrmAusStuPro, Sub(frm)
                                                         Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                                                         frm.RbAlle.Checked = True
                                                         frm.CmbAbteilung.Text = ""
                                                         frm.TxtRapZusatz.Text = ""
                                                     End Sub, strMeldung))
        Assert.Contains("23001", pro.Select(Function(r) r("RapporteId")))
        ' 23901 would pass every other filter: W23AX sorts between W23A and W23B, and W23P2X sorts
        ' between W23P1 and W23P3.
        Assert.DoesNotContain("23901", pro.Select(Function(r) r("RapporteId")))
    End Sub

    <Fact>
    Public Sub Stundenkontrolle_UmgekehrterBereichMeldetKeineProjekte()
        ArbeitDaten()
        Dim strMeldung As String = ""
        ' "" means no report window opened; the reason is only in the captured message.
        Assert.Equal("", Auswerten(New FrmAusStuPro, Sub(frm) Bereich(frm, "W23P3", "W23P1", "W23A", "W23B", #1/1/2023#, #12/31/2023#), strMeldung))
        Assert.Contains("Keine Projekte vorhanden", strMeldung)
    End Sub

    Private Shared Sub UmsatzEinstellen(frm As FrmAusUms)
        Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
        frm.RbAlle.Checked = True
        frm.RbSortPro.Checked = True
        frm.RbAuf.Checked = True
        ' Unchecking the list per employee checks the budget option, so it goes first.
        For Each cb As CheckBox In {frm.CbProMit, frm.CbFakDat, frm.CbmitBudget, frm.CbAkonto, frm.CbProAdr, frm.CbAllePro, frm.Cbnverr}
            cb.Checked = False
        Next
        frm.CmbVonLst.Text = "100000 - "
        frm.CmbBisLst.Text = "999999 - "
        ' Index 0 prices at the reports' own rates, which the W23P1 fee of 750 + 432 = 1182 bears
        ' out. The later test switches to index 1.
        frm.CmbAnsatzNr.SelectedIndex = 0
        frm.CmbAbteilung.Text = ""
        frm.CmbZust.Text = ""
        frm.TxtRapZusatz.Text = ""
        frm.TxtBemIntern.Text = ""
    End Sub

    <Fact>
    Public Sub Umsatzliste_TotaleProProjekt()
        ArbeitDaten()
        Dim strMeldung As String = ""
        ' ToDictionary would throw on a repeated code, so this also checks one row per project.
        Dim umsatz = Zeilen(Auswerten(New FrmAusUms, AddressOf UmsatzEinstellen, strMeldung)).ToDictionary(Function(r) r("PROCODE"))
        Assert.Equal({"W23P1", "W23P2", "W23P3"}, umsatz.Keys)
        ' Hours and not billable hours apart, fees of both, surcharges, deductions and expenses summed up.
        Assert.Equal({"9", "", "1182", "1182", "1182"}, {"Stunden", "StundenNV", "Honorar1", "TotalmitSpesen", "Saldo"}.Select(Function(k) umsatz("W23P1")(k)))
        ' W23P2: 5 h × 120 = 600, plus surcharge 50 and deduction -30, gives 620. The expenses of
        ' 80 bring the total and the balance to 700.
        Assert.Equal({"5", "600", "50", "-30", "80", "620", "700", "700"},
                     {"Stunden", "Honorar1", "Zuschlag", "Abschlag", "Spesen", "TotalHonorarMitZuAb", "TotalmitSpesen", "Saldo"}.Select(Function(k) umsatz("W23P2")(k)))
        ' W23P3 only has the not-billable 1.5 h, which go to StundenNV, while Stunden stays empty.
        Assert.Equal({"", "1.5", "150"}, {"Stunden", "StundenNV", "Honorar1"}.Select(Function(k) umsatz("W23P3")(k)))
    End Sub

    <Fact>
    Public Sub Umsatzliste_AkontoMitarbeiteransatzUndUmgekehrterBereich()
        ArbeitDaten()
        Dim strMeldung As String = ""
        ' The invoiced advance is taken off the fee and added back in the balance.
        Dim akonto = Zeilen(Auswerten(New FrmAusUms, Sub(frm)
                                                        UmsatzEinstellen(frm)
                                                        frm.CbAkonto.Checked = True
                                                    End Sub, strMeldung)).Single(Function(r) r("PROCODE") = "W23P1")
        ' The advance 23011 of 200 lowers the fee from 1182 to 982, and the balance stays 1182.
        Assert.Equal({"200", "982", "1182"}, {"AkontoRE", "TotalHonorar", "Saldo"}.Select(Function(k) akonto(k)))
        ' Per employee, priced at the employee's rate 1 (W23A 140, W23B 110).
        Dim mit = Zeilen(Auswerten(New FrmAusUms, Sub(frm)
                                                     UmsatzEinstellen(frm)
                                                     frm.CbProMit.Checked = True
                                                     frm.CmbAnsatzNr.SelectedIndex = 1
                                                 End Sub, strMeldung))
        ' At rate 1, W23B on W23P1 gets 3 h × 110 = 330 plus 4 h × 110 less 10% = 396, giving 726.
        ' W23A on W23P2 has only expenses, surcharge and deduction, so its fee is empty.
        Assert.Equal({"W23A W23P1 280 Anna Anner", "W23A W23P2  Anna Anner", "W23B W23P1 726 Bob Bobst", "W23B W23P2 550 Bob Bobst", "W23B W23P3 165 Bob Bobst"},
                     mit.Select(Function(r) String.Join(" ", r("Kurzzeichen"), r("PROCODE"), r("Honorar1"), r("MitarbeiterName").Trim)))
        ' The reversed project range opens no report window, so "" comes back along with the
        ' message.
        Assert.Equal("", Auswerten(New FrmAusUms, Sub(frm)
                                                     UmsatzEinstellen(frm)
                                                     Bereich(frm, "W23P3", "W23P1", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                                                 End Sub, strMeldung))
        Assert.Contains("Keine Daten zu den gewählten Kriterien gefunden!", strMeldung)
    End Sub

    <Fact>
    Public Sub Budgetvergleich_RapporteMitBudgetOderAufgabenOhneAkonto()
        ArbeitDaten()
        Dim strMeldung As String = ""
        ' Applies the shared base settings, then the case's own changes, and returns the sorted
        ' report ids of the preview.
        Dim rapporte = Function(einstellen As Action(Of FrmAusSollIst)) Zeilen(Auswerten(New FrmAusSollIst, Sub(frm)
                                                                                                              Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                                                                                                              frm.RbBudget.Checked = True
                                                                                                              frm.CbohneNV.Checked = False
                                                                                                              frm.CbohneBar.Checked = False
                                                                                                              frm.CmbAbteilung.Text = ""
                                                                                                              einstellen(frm)
                                                                                                          End Sub, strMeldung)).Select(Function(r) r("RapporteId")).OrderBy(Function(s) s).ToArray()
        Dim astrIst() As String = {"23001", "23002", "23003", "23004", "23005", "23006", "23012", "23013"}
        ' The budget option adds 23010 (state 9) to the eight reports.
        Assert.Equal(astrIst.Append("23010").OrderBy(Function(s) s), rapporte(Sub(frm)
                                                                             End Sub))
        ' The tasks option adds 23009 (state 8) instead of 23010.
        Assert.Equal(astrIst.Append("23009").OrderBy(Function(s) s), rapporte(Sub(frm) frm.RbAufgaben.Checked = True))
        ' Without not billable services (from 900000) and without cash outlays (400000-599999).
        Assert.Equal(astrIst.Except({"23006", "23005"}).Append("23010").OrderBy(Function(s) s), rapporte(Sub(frm)
                                                                                                           frm.CbohneNV.Checked = True
                                                                                                           frm.CbohneBar.Checked = True
                                                                                                       End Sub))
        ' A reversed employee range opens no report, so the list is empty and the message is
        ' checked next.
        Assert.Empty(rapporte(Sub(frm) Bereich(frm, "W23P1", "W23P3", "W23B", "W23A", #1/1/2023#, #12/31/2023#)))
        Assert.Contains("Keine Mitarbeiter zu diesen Suchkriterien vorhanden!", strMeldung)
    End Sub

    <Fact>
    Public Sub Budgetvergleich_UndUmsatzliste_OhneRapporteEinerAnderenFirma()
        AndereFirmaDaten()
        Dim strMeldung As String = ""
        Dim budget = Zeilen(Auswerten(New FrmAusSollIst, Sub(frm)
                                                            Bereich(frm, "W23P1", "W23P3", "W23A", "W23B", #1/1/2023#, #12/31/2023#)
                                                            frm.RbBudget.Checked = True
                                                            frm.CmbAbteilung.Text = ""
                                                        End Sub, strMeldung))
        ' The same firm 2 report must not appear in the budget comparison either.
        Assert.Contains("23001", budget.Select(Function(r) r("RapporteId")))
        Assert.DoesNotContain("23901", budget.Select(Function(r) r("RapporteId")))
        Dim umsatz = Zeilen(Auswerten(New FrmAusUms, AddressOf UmsatzEinstellen, strMeldung))
        ' The turnover list shows no fourth row, so W23P2X of firm 2 does not come in.
        Assert.Equal({"W23P1", "W23P2", "W23P3"}, umsatz.Select(Function(r) r("PROCODE")))
    End Sub

End Class
