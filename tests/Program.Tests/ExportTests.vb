Imports Xunit
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

''' <summary>
''' The Topal debtor export: a project with an invoice is opened as a debtor in Topal (the
''' accounting stand-in writes what it gets to its journal) and the project keeps the debtor number.
''' Checking the invoice's projects again updates that debtor, with first and last name in place.
''' </summary>
Public Class ExportTests

    <Fact>
    Public Sub TopalDebitorWirdEroeffnetUndAmProjektVermerkt()
        Dim strJournal As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-accounting")
        ' The variable is set before any export form is created. The Topal journal is later read
        ' from Topal.txt in this folder.
        Environment.SetEnvironmentVariable("ACCOUNTING_EXPORT_DIR", strJournal)
        ' The old journal is deleted so the assertions below only see what this run writes.
        If File.Exists(Path.Combine(strJournal, "Topal.txt")) Then File.Delete(Path.Combine(strJournal, "Topal.txt"))

        Anmelden()
        ' Invoices of TOPALTEST are removed before the project itself, so no invoice is left
        ' pointing at a deleted project.
        Sql("DELETE FROM mRechnung WHERE ProjekteId IN (SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'TOPALTEST')")
        Sql("DELETE FROM mProjekte WHERE ProjekteCode = 'TOPALTEST'")
        ' The surname goes in as a parameter and the first name Anna as a literal. Both appear in
        ' the debtor line checked at the end.
        Sql("UPDATE mAdressen SET Name = @p0, Vorname = 'Anna', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1", "Muster Treuhand")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Mandat', 1, '0', 'TOPALTEST', 1)")
        ' ProjekteId is assigned by the database on insert, so it is read back through the unique
        ' code.
        Dim intProjekteId = CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'TOPALTEST'"))
        ' Invoice 9001 is entered as not yet booked (BuchungFibu '0'). It is the one that the
        ' range 9001 to 9001 selects further down.
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, BuchungFibu) VALUES (9001, @p0, '1', 540, '0')", intProjekteId)

        Using frm As New FrmFakturenExportDebiTopal
            Feld(Of Control)(frm, "TxtId").Text = "Mandant1"
            Feld(Of Control)(frm, "TxtUser").Text = "admin"
            Feld(Of Control)(frm, "TxtZahlBed").Text = "30"
            ' The client must be open before TopalDebitorErstellen and PKTesten are called. The
            ' three text boxes supply its id, user and payment term.
            Assert.True(frm.TopalMandantOeffnen())

            Dim intDebiNr = frm.TopalDebitorErstellen(intProjekteId, "1100")

            ' The returned debtor number must be at least 20000, and the same number must be
            ' stored in the project's PersonenKonto.
            Assert.True(intDebiNr >= 20000)
            Assert.Equal(intDebiNr, CInt(Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProjekteId)))
            Dim strTopal = File.ReadAllText(Path.Combine(strJournal, "Topal.txt"))
            Assert.Contains("Party", strTopal)
            Assert.Contains("Muster Treuhand", strTopal)
            Assert.Contains("Zürich", strTopal)

            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9001"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9001"
            ' The private field is set by reflection. An empty value makes PKTesten work over the
            ' number range instead of a list of invoices chosen one by one.
            frm.GetType().GetField("strAuswahlFakturen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, "")
            frm.PKTesten(False, "1100")
            ' Last picks the most recent line containing "Debtor" between tabs, which is the
            ' update written by PKTesten after the creation entry.
            Dim strDebitor = File.ReadAllLines(Path.Combine(strJournal, "Topal.txt")).Last(Function(z) z.Contains(vbTab & "Debtor" & vbTab))
            ' The updated debtor line ends with first name, tab, surname.
            Assert.EndsWith(vbTab & "Anna" & vbTab & "Muster Treuhand", strDebitor)
        End Using
    End Sub

    ''' <summary>
    ''' The Buspro payment export over a number range: only the logged-in firm's payments are written
    ''' and marked as transferred; another firm's payment in the same range stays open.
    ''' </summary>
    <Fact>
    Public Sub BusproZahlungenNurDerEigenenFirmaWerdenTransferiert()
        ' The folder path ends with a separator because file names are appended to it by plain
        ' concatenation.
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-buspro") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        If File.Exists(strOrdner & "ExportSIEMI_BusproZahlungen.txt") Then File.Delete(strOrdner & "ExportSIEMI_BusproZahlungen.txt")

        Anmelden()
        Sql("DELETE FROM mRechnung WHERE FakturenNummer IN (9101, 9102)")
        Sql("DELETE FROM mProjekte WHERE ProjekteCode IN ('BUSPRO1', 'BUSPRO2')")
        ' The address gets the external number 1001, a postcode and a place before both projects
        ' are created on it.
        Sql("UPDATE mAdressen SET FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Eigene', 1, '0', 'BUSPRO1', 1)")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Andere', 2, '0', 'BUSPRO2', 1)")
        ' Both payments (FakturenArt '3', amount 0) start with ZahlungFibu '0'. 9101 belongs to
        ' firm 1 and 9102 to firm 2.
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, ZahlungFibu) VALUES (9101, @p0, '3', 0, '0')",
            CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'BUSPRO1'")))
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, ZahlungFibu) VALUES (9102, @p0, '3', 0, '0')",
            CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'BUSPRO2'")))

        Using frm As New FrmFakturenExportFibuZahlungenBuspro
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9102"
            ' No strAuswahl is given, so the export runs over the range 9101 to 9102, which covers
            ' both firms' payments.
            ExportMitJa(frm, "BtnOK_Click")
        End Using

        Assert.Equal("1", CStr(Wert("SELECT ZahlungFibu FROM mRechnung WHERE FakturenNummer = 9101")))
        ' Firm 2's payment falls inside the range but keeps ZahlungFibu '0'.
        Assert.Equal("0", CStr(Wert("SELECT ZahlungFibu FROM mRechnung WHERE FakturenNummer = 9102")))
    End Sub

    ''' <summary>
    ''' The Sage 200 ledger export over a number range: each invoice is written and flagged. Two
    ''' invoices of one revenue account and VAT code, the first in the second rate's period and the
    ''' next before it, are each one booking, not a collective booking.
    ''' </summary>
    <Fact>
    Public Sub Sage200BuchungenJeRechnungOhneSammelbuchung()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-sage200") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        If File.Exists(strOrdner & "Buchungen_SIEMI_Sage200.txt") Then File.Delete(strOrdner & "Buchungen_SIEMI_Sage200.txt")

        Anmelden()
        ' Report lines are removed before their invoices, and invoices before the project and
        ' service they refer to.
        Sql("DELETE FROM mRapporte WHERE FakturenNummer IN (9201, 9202)")
        Sql("DELETE FROM mRechnung WHERE FakturenNummer IN (9201, 9202)")
        Sql("DELETE FROM mProjekte WHERE ProjekteCode = 'SAGE200'")
        Sql("DELETE FROM mLeistungen WHERE LeistungenCode = 100500")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Mandat', 1, '0', 'SAGE200', 1)")
        Sql("INSERT INTO mLeistungen (LeistungenCode, FibuKonto, FirmaId) VALUES (100500, 3400, 1)")
        Dim intProjekteId = CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'SAGE200'"))
        Dim intLeistungenId = CInt(Wert("SELECT LeistungenId FROM mLeistungen WHERE LeistungenCode = 100500"))
        ' Both report lines use the VAT entry with MWSTCode 3, and both go through service 100500
        ' on account 3400.
        Dim intMwstId = CInt(Wert("SELECT Mwstid FROM dMWST WHERE MWSTCode = 3"))
        ' Each tuple holds number, date and amount: 9201 dated 1 March 2024 at 108.1, and 9202
        ' dated 1 March 2023 at 107.7.
        For Each rechnung In {(9201, #3/1/2024#, 108.1), (9202, #3/1/2023#, 107.7)}
            Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, BuchungFibu) VALUES (@p0, @p1, '1', @p2, @p3, '0')",
                rechnung.Item1, intProjekteId, rechnung.Item2, rechnung.Item3)
            ' Each invoice gets one report line: quantity 1, factor 1, rate 100, on its own date.
            ' Account and VAT code match between the two, so only the date tells them apart.
            Sql("INSERT INTO mRapporte (LeistungenId, FakturenNummer, RapporteDatum, Anzahl, LeistungenFaktor, AnsatzBetrag, MWSTId, ProjekteId) VALUES (@p0, @p1, @p2, 1, 1, 100, @p3, @p4)",
                intLeistungenId, rechnung.Item1, rechnung.Item2, intMwstId, intProjekteId)
        Next

        Using frm As New frmFakturenExportFibuSage200
            Feld(Of Control)(frm, "txtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "txtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "cmbVonFakNr").Text = "9201"
            Feld(Of Control)(frm, "cmbBisFakNr").Text = "9202"
            ' The handler name is written in lower case as "btnOK_Click" because GetMethod matches
            ' names case-sensitively by default.
            ExportMitJa(frm, "btnOK_Click")
        End Using

        Dim strBuchungen = File.ReadAllText(strOrdner & "Buchungen_SIEMI_Sage200.txt")
        Assert.Contains("9202", strBuchungen)
        ' Both invoices are written, and no line carries the word Sammelbuchung.
        Assert.DoesNotContain("Sammelbuchung", strBuchungen)
        ' After the export, neither invoice is still unbooked.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mRechnung WHERE FakturenNummer IN (9201, 9202) AND BuchungFibu = '0'")))
    End Sub

    ''' <summary>
    ''' The TAF debtor export: a range combo left empty transfers nothing. Of invoices chosen one by
    ''' one, only those that the range would take too (open, of the logged-in firm) are written and
    ''' marked booked; one booked already and another firm's stay out of the file, and the other
    ''' firm's stays open.
    ''' </summary>
    <Fact>
    Public Sub TafNurOffeneRechnungenDerEigenenFirma()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-taf") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        If File.Exists(strOrdner & "ExportSIEMI.TAF") Then File.Delete(strOrdner & "ExportSIEMI.TAF")

        Anmelden()
        gLeitWaehrung = "CHF"
        Sql("UPDATE mAdressen SET FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        ' This seeds 9301 (open, own firm), 9302 (booked, own firm) and 9303 (open, firm 2), each
        ' of 540.
        RechnungenZweierFirmen("TAF", 9300, 540)

        Using frm As New FrmFakturenExportDebiTAF
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "TxtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "TxtKontoMwst").Text = "2200"
            Feld(Of Control)(frm, "TxtZahlBed").Text = "30"
            ' A range combo left empty counts as 0: nothing to transfer, no file.
            Feld(Of Control)(frm, "CmbVonFakNr").Text = ""
            ' No strAuswahl is given, so the empty CmbVonFakNr sets the range.
            ExportMitJa(frm, "BtnOK_Click")
            Assert.False(File.Exists(strOrdner & "ExportSIEMI.TAF"))

            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9301"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9301"
            ' The range is set to 9301 only, but strAuswahl lists all three invoices. The checks
            ' below show which of them the export takes.
            ExportMitJa(frm, "BtnOK_Click", "9301,9302,9303")
        End Using

        Dim strTaf = File.ReadAllText(strOrdner & "ExportSIEMI.TAF")
        ' The trailing space keeps "OpId=9301" from matching a longer number that begins with the
        ' same digits.
        Assert.Contains("OpId=9301 ", strTaf)
        Assert.DoesNotContain("OpId=9302 ", strTaf)
        Assert.DoesNotContain("OpId=9303 ", strTaf)
        Assert.Equal("1", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9301")))
        ' Firm 2's invoice was listed in strAuswahl but keeps BuchungFibu '0'.
        Assert.Equal("0", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9303")))
    End Sub

    ''' <summary>
    ''' The Abacus debtor export: of invoices chosen one by one, only the open ones of the logged-in
    ''' firm are written and marked booked; one booked already and another firm's stay out of the
    ''' file, and the other firm's stays open.
    ''' </summary>
    <Fact>
    Public Sub AbacusNurOffeneRechnungenDerEigenenFirma()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-abacus") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        ' Both output files are deleted first, so the reads below cannot pick up an earlier run's
        ' export.
        For Each strDatei In {"xml-kunden.txt", "xml-belege.txt"}
            If File.Exists(strOrdner & strDatei) Then File.Delete(strOrdner & strDatei)
        Next

        Anmelden()
        gLeitWaehrung = "CHF"
        Sql("UPDATE mAdressen SET Suchschluessel = 'MUSTER', FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        ' This seeds 9401 (open), 9402 (booked) and 9403 (open, firm 2).
        RechnungenZweierFirmen("ABA", 9400, 540)

        Using frm As New FrmFakturenAbacus
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            ' No range is set on this form. The three numbers in strAuswahl are the whole choice.
            ExportMitJa(frm, "BtnOK_Click", "9401,9402,9403")
        End Using

        Dim strBelege = File.ReadAllText(strOrdner & "xml-belege.txt")
        Assert.Contains("<Number>9401</Number>", strBelege)
        Assert.DoesNotContain("<Number>9402</Number>", strBelege)
        Assert.DoesNotContain("<Number>9403</Number>", strBelege)
        Assert.Equal("1", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9401")))
        Assert.Equal("0", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9403")))
    End Sub

    ''' <summary>
    ''' The Pharos debtor export: of invoices chosen one by one, only the open ones of the logged-in
    ''' firm are written and marked booked; one booked already and another firm's stay out of the
    ''' file, and the other firm's stays open.
    ''' </summary>
    <Fact>
    Public Sub PharosNurOffeneRechnungenDerEigenenFirma()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-pharos") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        For Each strDatei In {"Adressen_Pharos.txt", "Fakturen_Pharos.txt"}
            If File.Exists(strOrdner & strDatei) Then File.Delete(strOrdner & strDatei)
        Next

        Anmelden()
        gLeitWaehrung = "CHF"
        Sql("DELETE FROM mRapporte WHERE FakturenNummer IN (9501, 9502, 9503)")
        Sql("DELETE FROM mLeistungen WHERE LeistungenCode = 100600")
        Sql("UPDATE mAdressen SET Suchschluessel = 'MUSTER', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        ' This seeds 9501 (open), 9502 (booked) and 9503 (open, firm 2), each of 108.1.
        RechnungenZweierFirmen("PHAROS", 9500, 108.1)
        Sql("INSERT INTO mLeistungen (LeistungenCode, FibuKonto, FirmaId) VALUES (100600, 3400, 1)")
        Dim intLeistungenId = CInt(Wert("SELECT LeistungenId FROM mLeistungen WHERE LeistungenCode = 100600"))
        Dim intMwstId = CInt(Wert("SELECT Mwstid FROM dMWST WHERE MWSTCode = 3"))
        For Each rechnung In {(9501, "PHAROS1"), (9502, "PHAROS1"), (9503, "PHAROS2")}
            ' The INSERT … SELECT takes ProjekteId from the project named by its code. 9501 and
            ' 9502 get lines on PHAROS1 and 9503 on PHAROS2, so every invoice has a report line.
            Sql("INSERT INTO mRapporte (LeistungenId, FakturenNummer, RapporteDatum, Anzahl, LeistungenFaktor, AnsatzBetrag, ProAnzahl, MWSTId, ProjekteId) SELECT @p0, @p1, @p2, 1, 1, 100, 1, @p3, ProjekteId FROM mProjekte WHERE ProjekteCode = @p4",
                intLeistungenId, rechnung.Item1, #3/1/2024#, intMwstId, rechnung.Item2)
        Next

        Using frm As New FrmFakturenExportPharos
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            ExportMitJa(frm, "BtnOK_Click", "9501,9502,9503")
        End Using

        Dim strFakturen = File.ReadAllText(strOrdner & "Fakturen_Pharos.txt")
        ' The semicolon after each number keeps the check from matching a longer number that
        ' begins with the same digits.
        Assert.Contains("9501;", strFakturen)
        Assert.DoesNotContain("9502;", strFakturen)
        Assert.DoesNotContain("9503;", strFakturen)
        Assert.Equal("1", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9501")))
        Assert.Equal("0", CStr(Wert("SELECT BuchungFibu FROM mRechnung WHERE FakturenNummer = 9503")))
    End Sub

    ''' <summary>
    ''' The Topal debtor check over two invoices: the question to create the first one's missing
    ''' debtor is cancelled, the second one's debtor is updated; the check reports the failure.
    ''' </summary>
    <Fact>
    Public Sub TopalPruefungMeldetAbbruchVorDemLetztenDebitor()
        Anmelden()
        ' This seeds 9701 (open), 9702 (booked) and 9703 (open), the last under TOPALPK2.
        RechnungenZweierFirmen("TOPALPK", 9700, 540)
        ' Moving TOPALPK2 to firm 1 puts both projects under the logged-in firm, so the range 9701
        ' to 9703 covers invoices of both.
        Sql("UPDATE mProjekte SET FirmaId = 1 WHERE ProjekteCode = 'TOPALPK2'")

        ' The timer belongs to the same Using block and is disposed together with the form.
        Using frm As New FrmFakturenExportDebiTopal, timer As New Timer With {.Interval = 300}
            Feld(Of Control)(frm, "TxtId").Text = "Mandant1"
            Feld(Of Control)(frm, "TxtUser").Text = "admin"
            Feld(Of Control)(frm, "TxtZahlBed").Text = "30"
            Assert.True(frm.TopalMandantOeffnen())
            ' A debtor is created for TOPALPK2 before the check begins, so the check can update
            ' it.
            Assert.True(frm.TopalDebitorErstellen(CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'TOPALPK2'")), "1100") > 0)

            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9701"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9703"
            frm.GetType().GetField("strAuswahlFakturen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, "")
            ' On each tick every open form, frm included, gets DialogResult Cancel. This closes
            ' any modal question that is open at that moment.
            AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.DialogResult = DialogResult.Cancel)
            timer.Start()
            ' PKTesten returns False, reporting that the check did not get through all debtors.
            Assert.False(frm.PKTesten(False, "1100"))
        End Using
    End Sub

    ''' <summary>
    ''' The TAF, Abacus and Buspro debtor exports and the Sage 200 ledger export book a surcharge
    ''' (service code 700150) with its amount on its own account beside the hours' account.
    ''' </summary>
    <Fact>
    Public Sub ExporteBuchenDenZuschlagAufSeinKonto()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-zuschlag") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        ' All five output files are deleted first, so each check below reads only this run's
        ' output.
        For Each strDatei In {"ExportSIEMI.TAF", "xml-kunden.txt", "xml-belege.txt", "ExportSIEMI_Buspro.txt", "Buchungen_SIEMI_Sage200.txt"}
            If File.Exists(strOrdner & strDatei) Then File.Delete(strOrdner & strDatei)
        Next

        Anmelden()
        gLeitWaehrung = "CHF"
        Sql("DELETE FROM mRapporte WHERE FakturenNummer = 9601")
        Sql("DELETE FROM mLeistungen WHERE LeistungenCode IN (100700, 700150)")
        Sql("UPDATE mAdressen SET Suchschluessel = 'MUSTER', FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        ' Only 9601 is used here. Its amount of 162.15 goes with the two report lines below.
        RechnungenZweierFirmen("ZUSCHLAG", 9600, 162.15)
        ' The hours service 100700 books to account 3400, and the surcharge 700150 to 3200.
        Sql("INSERT INTO mLeistungen (LeistungenCode, FibuKonto, FirmaId) VALUES (100700, 3400, 1), (700150, 3200, 1)")
        ' Each tuple holds the service code and the quantity. At rate 1 and factor 1, the lines
        ' come to 100 for the hours and 50 for the surcharge.
        For Each rapport In {(100700, 100), (700150, 50)}
            Sql("INSERT INTO mRapporte (LeistungenId, FakturenNummer, RapporteDatum, Anzahl, LeistungenFaktor, AnsatzBetrag, ProAnzahl, MWSTId, ProjekteId) " &
                "SELECT LeistungenId, 9601, @p0, @p1, 1, 1, 1, (SELECT Mwstid FROM dMWST WHERE MWSTCode = 3), (SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'ZUSCHLAG1') FROM mLeistungen WHERE LeistungenCode = @p2",
                #3/1/2024#, rapport.Item2, rapport.Item1)
        Next

        Using frm As New FrmFakturenExportDebiTAF
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "TxtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "TxtKontoMwst").Text = "2200"
            Feld(Of Control)(frm, "TxtZahlBed").Text = "30"
            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9601"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9601"
            ExportMitJa(frm, "BtnOK_Click")
        End Using
        ' Each export marks 9601 as booked, and booked invoices are left out. Resetting
        ' BuchungFibu to '0' lets the next export take the invoice again.
        Sql("UPDATE mRechnung SET BuchungFibu = '0' WHERE FakturenNummer = 9601")
        Using frm As New FrmFakturenAbacus
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            ExportMitJa(frm, "BtnOK_Click", "9601")
        End Using
        Sql("UPDATE mRechnung SET BuchungFibu = '0' WHERE FakturenNummer = 9601")
        Using frm As New FrmFakturenExportDebiBuspro
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "TxtZahlBed1").Text = "30"
            ExportMitJa(frm, "BtnOK_Click", "9601")
        End Using
        Sql("UPDATE mRechnung SET BuchungFibu = '0' WHERE FakturenNummer = 9601")
        Using frm As New frmFakturenExportFibuSage200
            Feld(Of Control)(frm, "txtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "txtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "cmbVonFakNr").Text = "9601"
            Feld(Of Control)(frm, "cmbBisFakNr").Text = "9601"
            ExportMitJa(frm, "btnOK_Click")
        End Using

        Assert.Contains("{Bk AccId=3200 ", File.ReadAllText(strOrdner & "ExportSIEMI.TAF"))
        Assert.Contains("<CreditAccount>3200</CreditAccount>", File.ReadAllText(strOrdner & "xml-belege.txt"))
        ' In the Buspro file the account 3200 and the surcharge amount 50 follow each other, both
        ' ended by "<CR>" and split by a carriage return.
        Assert.Contains("3200<CR>" & vbCr & "50<CR>", File.ReadAllText(strOrdner & "ExportSIEMI_Buspro.txt"))
        ' This checks the lines of the file, so some line must be exactly "3200".
        Assert.Contains("3200", File.ReadAllLines(strOrdner & "Buchungen_SIEMI_Sage200.txt"))
    End Sub

    ''' <summary>
    ''' The Abacus debtor export writes the customer of a project kept in euros with EUR as its
    ''' currency.
    ''' </summary>
    <Fact>
    Public Sub AbacusKundeInDerWaehrungDesProjekts()
        ' The folder and file names are the same as in the Abacus test above, so both files are
        ' deleted before the export.
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-abacus") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        For Each strDatei In {"xml-kunden.txt", "xml-belege.txt"}
            If File.Exists(strOrdner & strDatei) Then File.Delete(strOrdner & strDatei)
        Next

        Anmelden()
        gLeitWaehrung = "CHF"
        ' Currency Id 2 is deleted and inserted again, so it always carries the code EUR and
        ' factor 0.9.
        Sql("DELETE FROM mWaehrung WHERE WaehrungId = 2")
        Sql("INSERT INTO mWaehrung (WaehrungId, FirmaId, Code, Faktor, WaehrungFlag) VALUES (2, 1, 'EUR', 0.9, 0)")
        Sql("UPDATE mAdressen SET Suchschluessel = 'MUSTER', FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        RechnungenZweierFirmen("ABAEUR", 9800, 540)
        ' Only ABAEUR1, whose open invoice is 9801, is switched to the euro currency.
        Sql("UPDATE mProjekte SET WaehrungId = 2 WHERE ProjekteCode = 'ABAEUR1'")

        Using frm As New FrmFakturenAbacus
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            ' Only 9801 is chosen, so the customer file holds that project's customer.
            ExportMitJa(frm, "BtnOK_Click", "9801")
        End Using

        Assert.Contains("<Currency>EUR</Currency>", File.ReadAllText(strOrdner & "xml-kunden.txt"))
    End Sub

    ''' <summary>Seeds project Code1 of the logged-in firm and Code2 of firm 2, with invoices Nr+1
    ''' (open) and Nr+2 (booked) of the first and Nr+3 (open) of the second.</summary>
    Private Sub RechnungenZweierFirmen(strCode As String, intNr As Integer, dblBetrag As Double)
        ' For example, intNr 9300 gives the invoices 9301, 9302 and 9303. These are cleared first,
        ' then the two projects.
        Sql("DELETE FROM mRechnung WHERE FakturenNummer IN (@p0, @p1, @p2)", intNr + 1, intNr + 2, intNr + 3)
        Sql("DELETE FROM mProjekte WHERE ProjekteCode IN (@p0, @p1)", strCode & "1", strCode & "2")
        ' Both projects go on address 1 with PersonenKonto 1001. The first belongs to firm 1 and
        ' the second to firm 2.
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId, PersonenKonto) VALUES ('Eigene', 1, '0', @p0, 1, 1001)", strCode & "1")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId, PersonenKonto) VALUES ('Andere', 2, '0', @p0, 1, 1001)", strCode & "2")
        For Each rechnung In {(intNr + 1, strCode & "1", "0"), (intNr + 2, strCode & "1", "1"), (intNr + 3, strCode & "2", "0")}
            ' The INSERT … SELECT takes ProjekteId from the code. All three invoices are dated 1
            ' March 2024, share dblBetrag, and differ only in project and BuchungFibu.
            Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, BuchungFibu) SELECT @p0, ProjekteId, '1', @p1, @p2, @p3 FROM mProjekte WHERE ProjekteCode = @p4",
                rechnung.Item1, #3/1/2024#, dblBetrag, rechnung.Item3, rechnung.Item2)
        Next
    End Sub

    ''' <summary>Runs the export handler over the number range, or over the invoices chosen one by
    ''' one in strAuswahl, answering its questions with Yes.</summary>
    Private Sub ExportMitJa(frm As Form, strHandler As String, Optional strAuswahl As String = "")
        ' strAuswahlFakturen is a private instance field. An empty value makes the handler use the
        ' number range; a comma list chooses invoices one by one.
        frm.GetType().GetField("strAuswahlFakturen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, strAuswahl)
        ' A Windows Forms timer ticks only while messages are being processed. Here that is while
        ' the handler waits in one of its own modal boxes.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           ' Every open form, the export form included, gets
                                           ' DialogResult Yes. This answers and closes whichever
                                           ' question is showing at that moment.
                                           f.DialogResult = DialogResult.Yes
                                       Next
                                   End Sub
            timer.Start()
            ' The handler is private, so it is found by reflection and called with the form as
            ' sender. The timer stops when the Using block ends, after the handler returns.
            frm.GetType().GetMethod(strHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty})
        End Using
    End Sub

End Class
