Imports System.Reflection
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' The evaluations of Auswertungen > Rapporte, each run as the menu runs it: the form in the main
''' window, its filters set, OK clicked; the rows are read from the report window's preview (the
''' report stand-in's output). Staff RPZ and ADMIN, projects RP1-RP3 and services 121001, 221002 and
''' 521003 (expenses, group Q), ids 21001 and up.
''' </summary>
Partial Public Class AuswertungenTests

    ''' <summary>
    ''' Reports "id;staff id;project id;service id;quantity;rate;discount;invoice no.;date" of
    ''' November 2026 and around it, as the report entry writes them (number, year, not yet billed).
    ''' </summary>
    Private Shared Sub RapDaten()
        ' RapDaten starts every test from the same rows. It first deletes by id range, with
        ' reports first and then the projects, services, staff and address they point to. Reports
        ' are also deleted by project id, so rows left on these projects under other ids go too.
        ' Then it adds address 21001 and staff 21001 with short sign RPZ.
        Sql("DELETE FROM mRapporte WHERE RapporteId BETWEEN 21001 AND 21099 OR ProjekteId BETWEEN 21001 AND 21003",
            "DELETE FROM mProjekte WHERE ProjekteId BETWEEN 21001 AND 21003",
            "DELETE FROM mLeistungen WHERE LeistungenId BETWEEN 21001 AND 21003",
            "DELETE FROM mMitarbeiter WHERE MitarbeiterId = 21001", "DELETE FROM mAdressen WHERE AdressenId = 21001",
            "INSERT INTO mAdressen (AdressenId, FirmaId, Suchschluessel, Name, Vorname) VALUES (21001, 1, 'RPZADR', 'Zuber', 'Rita')",
            "INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, Status) VALUES (21001, 1, 21001, 'RPZ', '0')")
        ' The ids are built by appending i to "2100", which gives 21001 to 21003 and the codes RP1
        ' to RP3; this only holds for one-digit i. The project number repeats the id as text.
        For i As Integer = 1 To 3
            Sql("INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen) VALUES (2100" & i & ", 1, 'RP" & i & "', '2100" & i & "', 1, '')")
        Next
        ' Services 121001 and 221002 are in group A. Service 521003 is in group Q and lies in the
        ' expense code range, so later tests see it counted as a quantity only or dropped from
        ' working time.
        Sql("INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (21001, 1, 121001, 'Beratung', 'Std', 'A')",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (21002, 1, 221002, 'Programmierung', 'Std', 'A')",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (21003, 1, 521003, 'Spesen Auto', 'km', 'Q')")
        ' 21001 (RPZ, RP1, 2 x 150, 2 Nov) and 21002 (staff 1, RP2, 3 x 120, already invoiced as
        ' 21002) lie inside November. 21003 (10 percent discount) falls on the last day, 30 Nov.
        ' 21004 is 50 km of expenses at 0.7. 21005 (31 Oct) and 21006 (1 Dec) lie one day outside
        ' the month, to test both ends of the period.
        For Each strRap As String In {"21001;21001;21001;21001;2;150;0;0;2026-11-02", "21002;1;21002;21002;3;120;0;21002;2026-11-15",
                                      "21003;21001;21001;21001;4;100;10;0;2026-11-30", "21004;21001;21003;21003;50;0.7;0;0;2026-11-10",
                                      "21005;21001;21001;21001;1;150;0;0;2026-10-31", "21006;21001;21002;21002;5;100;0;0;2026-12-01"}
            ' The nine fields come in the order given in the summary: a(0) is the id, and so on to
            ' a(8), the date.
            Dim a() As String = strRap.Split(";"c)
            ' Numbers are spliced in unquoted, so the rate must use a period as decimal sign
            ' ("0.7"). FakturenArt is derived from the invoice number: "0" for invoice 0 and "1"
            ' otherwise, so only 21002 counts as billed. The report date doubles as UpdatedDate,
            ' and all factors are 1, so the amounts stay quantity x rate.
            Sql("INSERT INTO mRapporte (RapporteId, RapporteNummer, MitarbeiterId, ProjekteId, LeistungenId, Anzahl, AnsatzBetrag, Rabatt, FakturenNummer, FakturenArt, RapporteDatum, " &
                "AnsatzNummer, LeistungenFaktor, ProAnzahl, WaehrungFaktor, Jahr, FixSpesen, Visum1, UpdatedBy, UpdatedDate) VALUES (" &
                a(0) & ", '" & a(0) & "', " & a(1) & ", " & a(2) & ", " & a(3) & ", " & a(4) & ", " & a(5) & ", " & a(6) & ", " & a(7) & ", '" & If(a(7) = "0", "0", "1") & "', '" & a(8) & "', " &
                "1, 1, 1, 1, '2026', '0', 0, 1, '" & a(8) & "')")
        Next
    End Sub

    ''' <summary>The filters of setzen with a staff range (RPA to RPB) that holds nobody.</summary>
    Private Shared Function OhneMitarbeiter(setzen As Action(Of Func(Of String, Object))) As Action(Of Func(Of String, Object))
        ' The wrapper runs the test's own setzen first and then overwrites only the staff range.
        ' Every other filter therefore stays as the test chose it. Neither ADMIN nor RPZ sorts
        ' between RPA and RPB.
        Return Sub(c)
                   setzen(c)
                   c("CmbVonMit").Text = "RPA"
                   c("CmbBisMit").Text = "RPB"
               End Sub
    End Function

    ''' <summary>
    ''' Runs the evaluation form frm in the main window with the filters that setzen sets (it gets
    ''' the form's controls by name) and clicks OK. Hands back the preview of the report window, or
    ''' Nothing when the code stopped before it; meldung is the text of the code's message box.
    ''' </summary>
    Private Shared Function Auswerten(frm As Form, setzen As Action(Of Func(Of String, Object)), ByRef meldung As String) As String
        ' The report projects stand beside the company's documents folder, here the program's
        ' (SIEMI2023/src).
        gstrHauptPfad = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src")) & "\Dokumente\"
        ' The company row gets the same folder, so code that reads PfadDokumente from the table
        ' finds the same report projects as code that uses gstrHauptPfad.
        Sql("UPDATE mFirma2012 SET PfadDokumente = '" & gstrHauptPfad & "' WHERE FirmaId = 1")
        gKurzz = "ADMIN"   ' the logged-in user, as the login sets it
        ' The code's message boxes are closed as they come; the text of one shown by OK is kept.
        Dim strText As String = Nothing
        ' blnOK is True only while the OK click runs. Boxes shown while the form loads or while
        ' filters are set are closed without their text being kept.
        Dim blnOK As Boolean = False
        ' A WinForms timer ticks on the UI thread. It fires during Application.DoEvents and inside
        ' the loop of a modal box, so a box shown from within the OK handler is still closed and
        ' the click returns.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' Message boxes are recognised as forms whose type is declared
                                   ' inside MessageBox. ToList copies the set first, because
                                   ' closing a form changes Application.OpenForms during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       ' Only the first text shown during OK is kept; boxes after
                                       ' it are closed unread. The text is read by reflection from
                                       ' the non-public field msgbox_text.
                                       If blnOK And strText Is Nothing Then strText = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                       f.Close()
                                   Next
                               End Sub
        ' The timer starts before the main window opens, so boxes raised while it loads are closed
        ' as well.
        timer.Start()
        Try
            ' Disposing the main window at the end of Using also disposes its MDI children, frm
            ' and the report window among them. For that reason each call in the tests passes a
            ' new form instance.
            Using haupt As New Hauptfenster
                haupt.Show()
                frm.MdiParent = haupt
                frm.Show()
                ' DoEvents lets the form's load handlers fill its combo boxes before the filters
                ' are set over them.
                Application.DoEvents()
                ' Find searches nested containers, and Single throws when a name is missing or
                ' occurs twice. A renamed control therefore fails the test instead of leaving a
                ' filter unset.
                setzen(Function(strName) frm.Controls.Find(strName, True).Single())
                blnOK = True
                ' PerformClick runs the OK handler synchronously; any box it shows is closed by
                ' the timer while the handler waits.
                CType(frm.Controls.Find("BtnOK", True)(0), Button).PerformClick()
                ' A second DoEvents lets the report window finish showing before it is looked for.
                Application.DoEvents()
                blnOK = False
                ' meldung is always overwritten, with Nothing when no box appeared, so a test
                ' never reads the text of an earlier run.
                meldung = strText
                ' The newest report window is taken. When there is none, the code stopped before
                ' printing, and the Nothing returned here is what the tests assert with
                ' Assert.Null.
                Dim viewer As FrmViewControlLL = haupt.MdiChildren.OfType(Of FrmViewControlLL)().LastOrDefault()
                If viewer Is Nothing Then Return Nothing
                ' The preview control is used late-bound as Object, so FileName is read without
                ' referencing its type.
                Dim vorschau As Object = viewer.Controls.Find("ListLabelPreviewControl1", True)(0)
                Assert.True(vorschau.FileName IsNot Nothing, "no preview: " & strText)
                ' The stored path uses backslashes, which are swapped for the platform's separator
                ' so the file is also found where that separator is "/".
                Return IO.File.ReadAllText(CStr(vorschau.FileName).Replace("\"c, IO.Path.DirectorySeparatorChar))
            End Using
        Finally
            ' Stopping in Finally keeps a timer from a failed run from closing boxes in later
            ' tests.
            timer.Stop()
            timer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Spalte returns one column of the rows that Zeilen yields for the section Auswertung, in
    ''' preview order. Tests that don't check order sort it first.
    ''' </summary>
    Private Shared Function Spalte(strVorschau As String, strSpalte As String) As String()
        Return Zeilen(strVorschau, "Auswertung").Select(Function(z) z(strSpalte)).ToArray()
    End Function

    <Fact>
    Public Sub RapporteMitarbeiter_ZeitbereichInklusiveBetragNachLeistungUndRapportNummer()
        ' RapDaten resets the data, so the ids asserted below don't depend on tests run before.
        RapDaten()
        Dim meldung As String = Nothing
        ' datBis, strRapNr and blnNachNummer are captured by setzen and read only when it runs.
        ' Changing them between calls changes the next run's filters.
        Dim datBis As Date = #11/30/2026#
        Dim strRapNr As String = ""
        Dim blnNachNummer As Boolean = False
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbMitBetr").Checked = True
                c("RbAlle").Checked = True
                c("CbVisum1").Checked = False
                c("CbNurNichtAbgegeben").Checked = False
                ' The two radio buttons always get opposite values, so exactly one selection mode
                ' is on per run.
                c("RbRapNr").Checked = blnNachNummer
                c("RbZeitbereich").Checked = Not blnNachNummer
                c("UneRapNr").Text = strRapNr
                c("DtpVonDat").Value = #11/1/2026#
                c("DtpBisDat").Value = datBis
                c("CmbVonMit").Text = "ADMIN"
                c("CmbBisMit").Text = "RPZ"
                c("CmbVonPro").Text = "RP1"
                c("CmbBisPro").Text = "RP3"
                ' Service combos take "code - name", the same text the form lists. 121001 to
                ' 521003 covers all three services.
                c("CmbVonLst").Text = "121001 - Beratung"
                c("CmbBisLst").Text = "521003 - Spesen Auto"
                c("CmbAbteilung").Text = ""
            End Sub
        Dim strVorschau As String = Auswerten(New FrmAusRapMit1(), setzen, meldung)
        ' Both ends of the period count, the days before and after do not.
        Assert.Equal({"21001", "21004", "21002", "21003"}, Spalte(strVorschau, "RapporteId"))
        ' ToDictionary throws on a duplicate id, so it also checks that each report appears only
        ' once.
        Dim betrag = Zeilen(strVorschau, "Auswertung").ToDictionary(Function(z) z("RapporteId"), Function(z) CDbl(z("Betrag")))
        ' 21001: 2 x 150 = 300. 21003: 4 x 100 = 400, less 10 percent = 360. 21004 shows its 50
        ' km, not 50 x 0.7.
        Assert.Equal(300, betrag("21001"))   ' quantity x rate
        Assert.Equal(360, betrag("21003"))   ' less 10 percent discount
        Assert.Equal(50, betrag("21004"))    ' expenses (400000-699999): the quantity, no rate
        ' Report 21002 is the only billed one; its invoice number 21002 shows in FakturenArt1.
        Assert.Equal("21002", Zeilen(strVorschau, "Auswertung").Single(Function(z) z("RapporteId") = "21002")("FakturenArt1"))

        ' By report number the period is not looked at.
        blnNachNummer = True
        ' 21005 is dated 31 October, outside the period set below, and is still found.
        strRapNr = "21005"
        Assert.Equal({"21005"}, Spalte(Auswerten(New FrmAusRapMit1(), setzen, meldung), "RapporteId"))

        ' A reversed period finds nothing and says so.
        blnNachNummer = False
        ' 1 November to 1 October is a reversed period. The form shows its message and prints
        ' nothing.
        datBis = #10/1/2026#
        Assert.Null(Auswerten(New FrmAusRapMit1(), setzen, meldung))
        Assert.Equal("Keine Daten vorhanden!", meldung)

        ' A staff range with nobody in it says so as well.
        datBis = #11/30/2026#
        ' This message ends in a space and differs from the one for an empty period, so the two
        ' cases can be told apart.
        Assert.Null(Auswerten(New FrmAusRapMit1(), OhneMitarbeiter(setzen), meldung))
        Assert.Equal("Keine Leistungen zu den gewählten Kriterien vorhanden! ", meldung)
    End Sub

    <Fact>
    Public Sub RapporteProjekte_ProjektbereichUmgekehrteBereiche()
        RapDaten()
        Dim meldung As String = Nothing
        ' RP3 is left out, so expense report 21004 is missing. 21001 and 21003 (RP1) come before
        ' 21002 (RP2), which has 3 x 120 = 360. 21006 on RP2 lies in December.
        Dim strVon As String = "RP1", strBis As String = "RP2"
        Dim astrMit() As String = {"ADMIN", "RPZ"}
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbmitBetr").Checked = True
                c("RbAlle").Checked = True
                c("RbGruppeKeine").Checked = True
                c("CbohneNV").Checked = False
                c("CbohneBar").Checked = False
                c("CmbVonPro").Text = strVon
                c("CmbBisPro").Text = strBis
                c("DtpVonDat").Value = #11/1/2026#
                c("DtpBisDat").Value = #11/30/2026#
                c("CmbVonMit").Text = astrMit(0)
                c("CmbBisMit").Text = astrMit(1)
                c("CmbVonLst").Text = "121001 - Beratung"
                c("CmbBisLst").Text = "521003 - Spesen Auto"
                c("CmbAbteilung").Text = ""
            End Sub
        Dim strVorschau As String = Auswerten(New FrmAusRapPro1(), setzen, meldung)
        Assert.Equal({"21001", "21003", "21002"}, Spalte(strVorschau, "RapporteId"))
        Assert.Equal({"300", "360", "360"}, Spalte(strVorschau, "Betrag"))

        ' A reversed staff range is taken the right way round, as in the other report evaluations.
        astrMit = {"RPZ", "ADMIN"}
        Assert.Equal({"21001", "21003", "21002"}, Spalte(Auswerten(New FrmAusRapPro1(), setzen, meldung), "RapporteId"))

        ' A reversed project range is not swapped; it yields the "no services" message.
        strVon = "RP2"
        strBis = "RP1"
        Assert.Null(Auswerten(New FrmAusRapPro1(), setzen, meldung))
        Assert.Equal("Keine Leistungen zu den gewählten Kriterien vorhanden! ", meldung)
    End Sub

    <Fact>
    Public Sub RapporteLeistungen_LeistungsbereichUndUmgekehrterBereich()
        RapDaten()
        Dim meldung As String = Nothing
        ' The range stops at 221002, so 21004 (521003) is left out. 21005 and 21006 fall outside
        ' November.
        Dim strVon As String = "121001 - Beratung", strBis As String = "221002 - Programmierung"
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbmitBetr").Checked = True
                c("RbAlle").Checked = True
                c("CbohneNV").Checked = False
                c("CbohneBar").Checked = False
                c("CmbVonLst").Text = strVon
                c("CmbBisLst").Text = strBis
                c("DtpVonDat").Value = #11/1/2026#
                c("DtpBisDat").Value = #11/30/2026#
                c("TxtRapZusatz").Text = ""
                c("CmbVonMit").Text = "ADMIN"
                c("CmbBisMit").Text = "RPZ"
                c("CmbVonPro").Text = "RP1"
                c("CmbBisPro").Text = "RP3"
                c("CmbAbteilung").Text = ""
            End Sub
        Dim strVorschau As String = Auswerten(New FrmAusRapLei(), setzen, meldung)
        Assert.Equal({"21001", "21002", "21003"}, Spalte(strVorschau, "RapporteId").OrderBy(Function(s) s).ToArray())

        ' A reversed service range gives yet another wording of the empty-result message.
        strVon = "221002 - Programmierung"
        strBis = "121001 - Beratung"
        Assert.Null(Auswerten(New FrmAusRapLei(), setzen, meldung))
        Assert.Equal("Keine Daten zu diesen Kriterien vorhanden!", meldung)
    End Sub

    <Fact>
    Public Sub ArbeitszeitUebersicht_MonatsuebersichtOhneSpesenMitWochentagen()
        RapDaten()
        Dim meldung As String = Nothing
        Dim blnMonat As Boolean = False
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbAlle").Checked = Not blnMonat
                c("RbMonat").Checked = blnMonat
                c("CmbVonMit").Text = "RPZ"
                c("CmbBisMit").Text = "RPZ"
                c("DtpVonDat").Value = #11/1/2026#
                c("DtpBisDat").Value = #11/30/2026#
                c("CmbAbteilung").Text = ""
            End Sub
        ' RPZ has 21001 and 21003 (121001) and 21004 (521003) in November. 21002 belongs to staff
        ' 1, and 21006 falls in December.
        Dim strVorschau As String = Auswerten(New FrmAusRapArbU(), setzen, meldung)
        Assert.Equal({"121001", "121001", "521003"}, Spalte(strVorschau, "LeistungenCode").OrderBy(Function(s) s).ToArray())

        ' The month overview counts working time only: the expenses (400000-899999) drop out, and
        ' each day of the month is named (1 November 2026 is a Sunday).
        blnMonat = True
        strVorschau = Auswerten(New FrmAusRapArbU(), setzen, meldung)
        ' The month overview keeps the quantities 2 (21001) and 4 (21003) and drops the 50 km of
        ' 21004. As strings, "2" sorts before "4".
        Assert.Equal({"2", "4"}, Spalte(strVorschau, "Anzahl").OrderBy(Function(s) s).ToArray())
        ' Line endings are reduced to vbLf so the match holds either way. 7 November is the
        ' following Saturday, and T31 stays empty because November has only 30 days.
        Assert.Contains("  T1 = SO" & vbLf, strVorschau.Replace(vbCr, ""))
        Assert.Contains("  T7 = SA" & vbLf, strVorschau.Replace(vbCr, ""))
        Assert.Contains("  T31 = " & vbLf, strVorschau.Replace(vbCr, ""))

        ' A staff range with nobody in it finds nothing and says so.
        Assert.Null(Auswerten(New FrmAusRapArbU(), OhneMitarbeiter(setzen), meldung))
        Assert.Equal("Keine Daten vorhanden!", meldung)
    End Sub

    <Fact>
    Public Sub ArbeitszeitDetail_MonateDesGeschaeftsjahrsUndHoechstensEinJahr()
        RapDaten()
        ' Target-time row 21001 holds twelve monthly hours and is linked to staff 21001 for
        ' business year 2026 with employment 80. The rows are deleted first so a rerun doesn't
        ' insert duplicates.
        Sql("DELETE FROM mMitarbeiterSollIst WHERE MitarbeiterId = 21001", "DELETE FROM mSollZeit WHERE SollZeitId = 21001",
            "INSERT INTO mSollZeit (SollZeitId, FirmaId, SollZeitCode, Status, Month1, Month2, Month3, Month4, Month5, Month6, Month7, Month8, Month9, Month10, Month11, Month12) " &
            "VALUES (21001, 1, 'RPZ', '0', 168, 160, 176, 160, 168, 168, 184, 168, 176, 176, 168, 184)",
            "INSERT INTO mMitarbeiterSollIst (MitarbeiterId, SollZeitId, GJahr, FirmaId, Anstellung, Ferien, FerienVJ, Vorjahr, Frei1, Frei2) VALUES (21001, 21001, '2026', 1, 80, 25, 0, 0, 0, 0)")
        Dim meldung As String = Nothing
        Dim datVon As Date = #11/1/2026#
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbAlle").Checked = True
                c("CbProUebersicht").Checked = False
                c("CbProUebersichtJahr").Checked = False
                c("CmbVonMit").Text = "RPZ"
                c("CmbBisMit").Text = "RPZ"
                c("DtpVonDat").Value = datVon
                c("DtpBisDat").Value = #11/30/2026#
                c("CmbGJahr").Text = "2026"
                c("TxtRapZusatz").Text = ""
                c("CmbAbteilung").Text = ""
            End Sub
        ' Only RPZ's three November reports are expected. 21002 belongs to another staff member,
        ' and 21005 and 21006 lie outside the month.
        Dim detail = Zeilen(Auswerten(New frmAusRapArbD(), setzen, meldung), "Auswertung")
        ' The reports of the chosen months, each with the target time of its business year.
        Assert.Equal({"21001", "21003", "21004"}, detail.Select(Function(z) z("RapporteId")).OrderBy(Function(s) s).ToArray())
        Assert.All(detail, Sub(z)
                               Assert.Equal("1011", z("RapMonth"))
                               ' 168 is the eleventh of the twelve monthly values inserted above,
                               ' and 80 is the employment from mMitarbeiterSollIst.
                               Assert.Equal("168", z("Month11"))
                               Assert.Equal("80", z("Anstellung"))
                           End Sub)

        ' 1 January 2025 to 30 November 2026 spans about 23 months. The form rejects it with the
        ' message below before any report window opens.
        datVon = #1/1/2025#
        Assert.Null(Auswerten(New frmAusRapArbD(), setzen, meldung))
        Assert.StartsWith("Der Zeitbereich darf max. ein Jahr betragen!", meldung)
    End Sub

    <Fact>
    Public Sub Spesen_GruppeMarkierenUndNichtZweimalAbrechnen()
        RapDaten()
        Dim meldung As String = Nothing
        Dim blnBereits As Boolean = False
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("CbBereitsAbgerechnet").Checked = blnBereits
                c("Cbohne").Checked = Not blnBereits
                c("CbMarkieren").Checked = Not blnBereits
                c("CbmitTotal").Checked = False
                c("CmbVonMit").Text = "RPZ"
                c("CmbBisMit").Text = "RPZ"
                c("DtpVonDat").Value = #11/1/2026#
                c("DtpBisDat").Value = #11/30/2026#
                ' With all services and group Q, only service 521003 qualifies, so only 21004 is
                ' listed.
                c("CmbVonLst").Text = "Alle"
                c("CmbGruppe").Text = "Q"
            End Sub
        ' This run also marks 21004 as billed in the database. The two runs after it depend on
        ' that, so their order must stay as it is.
        Assert.Equal({"21004"}, Spalte(Auswerten(New FrmAusRapSpesen(), setzen, meldung), "RapporteId"))

        ' Marked as billed, the expense is not listed again among the unbilled ones, only among
        ' the billed.
        Assert.Null(Auswerten(New FrmAusRapSpesen(), setzen, meldung))
        Assert.Equal("Keine Daten vorhanden!", meldung)
        ' Switched to billed expenses, the marked 21004 shows again, which proves the first run's
        ' mark was stored.
        blnBereits = True
        Assert.Equal({"21004"}, Spalte(Auswerten(New FrmAusRapSpesen(), setzen, meldung), "RapporteId"))
    End Sub

    <Fact>
    Public Sub Pendenzenliste_HeuteErfassteFristBisEinschliesslichUmgekehrterBereich()
        RapDaten()
        ' The current time is used so that task 21001 counts as entered today and falls inside a
        ' period ending Date.Today.
        Dim strJetzt As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Sql("DELETE FROM mPendenzenListe WHERE PendenzenListeId BETWEEN 21001 AND 21003", "DELETE FROM mPendenzArten WHERE PendenzArtenId = 21001",
            "INSERT INTO mPendenzArten (PendenzArtenId, Art, Status) VALUES (21001, 'RP-Telefon', '0')")
        ' Tasks "id;project;entered (DatumNeu, with its time, as the task list writes it);deadline;done".
        For Each strPend As String In {"21001;21001;" & strJetzt & ";2026-11-05;", "21002;21002;2026-11-05 10:15:00;2026-11-20;2026-11-21",
                                       "21003;21003;2026-11-02 09:00:00;2026-11-21;"}
            ' An empty fifth field becomes NULL below, which keeps tasks 21001 and 21003 open.
            ' 21002 was done on 21 November.
            Dim a() As String = strPend.Split(";"c)
            ' DatumNeu keeps its time of day, which is why an entry made today must still count
            ' with a period ending today.
            Sql("INSERT INTO mPendenzenListe (PendenzenListeId, PendenzArtenId, MitarbeiterId, ProjekteId, Prioritaet, Bemerkung, Status, Neu, DatumNeu, UpdatedDate, DatumFrist, DatumErledigt) " &
                "VALUES (" & a(0) & ", 21001, 21001, " & a(1) & ", 'A', 'Aufgabe " & a(0) & "', '0', 'n', '" & a(2) & "', '" & a(2) & "', '" & a(3) & "', " & If(a(4) = "", "NULL", "'" & a(4) & "'") & ")")
        Next
        Dim meldung As String = Nothing
        Dim blnFrist As Boolean = False
        Dim astrPro() As String = {"RP1", "RP3"}
        Dim setzen As Action(Of Func(Of String, Object)) =
            Sub(c)
                c("RbUebersicht").Checked = True
                c("RbAlleEArten").Checked = True
                c("RbKeine").Checked = True
                c("RbSortFrist").Checked = True
                c("RbOffene").Checked = Not blnFrist
                c("RbAlle").Checked = blnFrist
                c("RbErfassung").Checked = Not blnFrist
                c("RbFrist").Checked = blnFrist
                c("CmbVonMit").Text = "RPZ"
                c("CmbBisMit").Text = "RPZ"
                c("CmbVonPro").Text = astrPro(0)
                c("CmbBisPro").Text = astrPro(1)
                ' By entry date the period runs from 2020 to today. By deadline it runs from 1 to
                ' 20 November, with 21001 due 5 November, 21002 due on the end day and 21003 due a
                ' day after.
                c("DtpVonDat").Value = If(blnFrist, #11/1/2026#, #1/1/2020#)
                c("DtpBisDat").Value = If(blnFrist, #11/20/2026#, Date.Today)
                c("CmbArt").Text = ""
                c("UneJahr").Value = 0
                c("UneFallNr").Value = 0
                c("CmbAbteilung").Text = ""
            End Sub
        ' The open tasks entered up to today: the one entered today is among them.
        Assert.Equal({"21001", "21003"}, Spalte(Auswerten(New FrmAusPendListe(), setzen, meldung), "PendenzenListeId"))
        ' By deadline, open and done: both ends of the period count.
        blnFrist = True
        Assert.Equal({"21001", "21002"}, Spalte(Auswerten(New FrmAusPendListe(), setzen, meldung), "PendenzenListeId"))
        ' A reversed project range finds nothing and says so.
        astrPro = {"RP3", "RP1"}
        ' The reversed project range is not swapped, so nothing is found.
        Assert.Null(Auswerten(New FrmAusPendListe(), setzen, meldung))
        Assert.Equal("Keine Daten vorhanden!", meldung)
        ' So does a staff range with nobody in it.
        astrPro = {"RP1", "RP3"}
        ' The project range is restored first, so only the empty staff range empties the result.
        Assert.Null(Auswerten(New FrmAusPendListe(), OhneMitarbeiter(setzen), meldung))
        Assert.Equal("Keine Daten vorhanden!", meldung)
    End Sub

End Class
