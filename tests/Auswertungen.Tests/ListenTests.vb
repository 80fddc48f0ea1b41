Imports System.IO
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' The master-data lists (Auswertungen > Stammdaten) as the menu opens them: the form under a
''' main window, its filters set, OK; the rows are read from the report viewer's preview. Rows of
''' these tests have ids 20000-20999 and keys starting with "LIS".
''' </summary>
Partial Public Class AuswertungenTests

    ''' <summary>Addresses, staff, projects, services and groups of the list tests.</summary>
    Private Shared Sub ListenDaten()
        ' The report projects are found beside the documents folder: SIEMI2023/src/Auswertungen.
        Dim strSrc As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src"))
        ' Rows matter for the filters. LIS-B (20002) is the one locked address. LIS-D has no
        ' group. LIS-A and LIS-C have birthdays, and LIS-C also has a partner birthday. LIS2 has
        ' status '1' and no Soll/Ist years, while LIS1 has 2023 and 2024. LIS-P4 is the locked
        ' project. Service 201002 is locked. LIS-P1 has an invoiced report (01.04.2023) and a
        ' later open one (10.05.2023), and LIS-P3 has one invoiced report (01.03.2023). Reports
        ' are deleted before their projects, and group links before their groups.
        Sql("UPDATE mFirma2012 SET PfadDokumente = '" & strSrc & "\Dokumente\'",
            "DELETE FROM mAdressen WHERE AdressenId BETWEEN 20000 AND 20999",
            "INSERT INTO mAdressen (AdressenId, FirmaId, SpracheId, Suchschluessel, Name, Vorname, PLZ, Ort, Adressengruppen, Gesperrt, Geburtstag, FrauName, FrauVorname, FrauGeburtstag) VALUES " &
            "(20001, 1, 1, 'LIS-A', 'Alpha AG', '', '8000', 'Zürich', 'A', '0', '1980-03-05', NULL, NULL, NULL), " &
            "(20002, 1, 1, 'LIS-B', 'Beta GmbH', '', '3000', 'Bern', 'AB', '1', NULL, NULL, NULL, NULL), " &
            "(20003, 1, 1, 'LIS-C', 'Müller', 'Hans', '4000', 'Basel', '.B', '0', '1975-07-20', 'Müller', 'Anna', '1978-11-02'), " &
            "(20004, 1, 1, 'LIS-D', 'Delta SA', '', '1200', 'Genève', '', '0', NULL, NULL, NULL, NULL)",
            "DELETE FROM mAdressenUnterAdressen WHERE HauptID BETWEEN 20000 AND 20999",
            "INSERT INTO mAdressenUnterAdressen (UnterAdressenCode, UnterId, HauptID) VALUES ('LIS-Filiale', 20003, 20001)",
            "DELETE FROM mAbteilung WHERE AbteilungId BETWEEN 20000 AND 20999",
            "INSERT INTO mAbteilung (AbteilungId, FirmaId, AbteilungName) VALUES (20001, 1, 'LIS-Beratung'), (20002, 1, 'LIS-Verwaltung')",
            "DELETE FROM mMitarbeiter WHERE MitarbeiterId BETWEEN 20000 AND 20999",
            "INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, Status, AbteilungId) VALUES (20001, 1, 20003, 'LIS1', '0', 20001), (20002, 1, 20004, 'LIS2', '1', 20002)",
            "DELETE FROM mMitarbeiterSollIst WHERE MitarbeiterId BETWEEN 20000 AND 20999",
            "INSERT INTO mMitarbeiterSollIst (MitarbeiterId, FirmaId, GJahr, Anstellung) VALUES (20001, 1, '2023', 100), (20001, 1, '2024', 80)",
            "DELETE FROM mRapporte WHERE ProjekteId BETWEEN 20000 AND 20999",
            "DELETE FROM mProjekte WHERE ProjekteId BETWEEN 20000 AND 20999",
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen, Gesperrt, Auftragseingang, WaehrungId) VALUES " &
            "(20001, 1, 'LIS-P1', '20001', 20001, 'A', '0', '2023-01-15', 1), (20002, 1, 'LIS-P2', '20002', 20002, '.B', '0', '2023-03-31', 1), " &
            "(20003, 1, 'LIS-P3', '20003', 20004, '', '0', '2023-04-01', 1), (20004, 1, 'LIS-P4', '20004', 20004, 'A', '1', '2023-02-01', 1)",
            "INSERT INTO mRapporte (ProjekteId, LeistungenId, MitarbeiterId, Anzahl, FakturenArt, RapporteDatum) VALUES " &
            "(20001, 20001, 20001, 1, '1', '2023-04-01'), (20001, 20001, 20001, 1, '0', '2023-05-10'), (20003, 20001, 20001, 1, '1', '2023-03-01')",
            "DELETE FROM mLeistungen WHERE LeistungenId BETWEEN 20000 AND 20999",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Gesperrt, StundenAnsatz1) VALUES " &
            "(20001, 1, 201001, 'LIS Beratung', '0', 150), (20002, 1, 201002, 'LIS Planung', '1', 120), (20003, 1, 201003, 'LIS Spesen', '0', 0)",
            "DELETE FROM mLeistungenGruppenLeistungen WHERE LeistungenGruppenId BETWEEN 20000 AND 20999",
            "DELETE FROM mLeistungenGruppen WHERE LeistungenGruppenId BETWEEN 20000 AND 20999",
            "INSERT INTO mLeistungenGruppen (LeistungenGruppenId, Bezeichnung) VALUES (20001, 'LIS-Gruppe A'), (20002, 'LIS-Gruppe B')",
            "INSERT INTO mLeistungenGruppenLeistungen (LeistungenId, LeistungenGruppenId) VALUES (20001, 20001), (20002, 20001), (20003, 20002)")
    End Sub

    ''' <summary>
    ''' Find with searchAllChildren True also searches nested panels and tabs. Index 0 throws when
    ''' no control has the name, and CType throws when the control is not of type T.
    ''' </summary>
    Private Shared Function ListenFeld(Of T As Control)(frm As Control, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Clicks OK on the evaluation form; returns the preview of the viewer it opened ("" when none)
    ''' and in strMeldung the text of a message box it showed.
    ''' </summary>
    Private Shared Function ListeAuswerten(haupt As Hauptfenster, frm As Form, ByRef strMeldung As String) As String
        ' The viewers that are already open are noted first, so the viewer opened by this click
        ' can be told apart from earlier ones in the same main window.
        Dim vorher = haupt.MdiChildren.OfType(Of FrmViewControlLL)().ToList()
        ' Meldungen returns the collected message text with a trailing "|", as the invoice tests'
        ' expected strings show. TrimEnd strips it so callers compare the bare message.
        strMeldung = Meldungen(Sub()
                                   ListenFeld(Of Button)(frm, "BtnOK").PerformClick()
                                   ' Pending window messages are handled before the MDI children
                                   ' are read, so a viewer opened by the click is already in the
                                   ' list.
                                   Application.DoEvents()
                               End Sub).TrimEnd("|"c)
        ' When the click showed a message instead of opening a viewer, no new viewer is found and
        ' the empty string is returned. Tests use this to tell "no data" apart from an empty list.
        Dim viewer = haupt.MdiChildren.OfType(Of FrmViewControlLL)().FirstOrDefault(Function(v) Not vorher.Contains(v))
        If viewer Is Nothing Then Return ""
        Return ListenVorschau(viewer)
    End Function

    ''' <summary>
    ''' The control tree is searched depth first, and the file behind the first
    ''' ListLabelPreviewControl is read. Nothing means no preview in this subtree, so the loop goes
    ''' on with the next sibling. Backslashes become the platform separator so the stored path also
    ''' opens where "/" separates folders.
    ''' </summary>
    Private Shared Function ListenVorschau(ctl As Control) As String
        For Each c As Control In ctl.Controls
            If TypeOf c Is combit.Reporting.ListLabelPreviewControl Then
                Return File.ReadAllText(CType(c, combit.Reporting.ListLabelPreviewControl).FileName.Replace("\"c, Path.DirectorySeparatorChar))
            End If
            Dim strText As String = ListenVorschau(c)
            If strText IsNot Nothing Then Return strText
        Next
        Return Nothing
    End Function

    ''' <summary>The values of one column of the first table in a preview, in row order.</summary>
    Private Shared Function ListenSpalte(strVorschau As String, strSpalte As String) As String()
        Return Zeilen(strVorschau).Select(Function(z) z(strSpalte)).ToArray()
    End Function

    ''' <summary>
    ''' The form becomes an MDI child of the main window, as the menu opens it. DoEvents lets the
    ''' work queued while showing finish before the test reads its combo boxes or sets filters.
    ''' </summary>
    Private Shared Function ListenForm(Of T As {Form, New})(haupt As Hauptfenster) As T
        Dim frm As New T With {.MdiParent = haupt}
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' The range runs on search keys, Suchschluessel. With locked addresses excluded, LIS-B drops
    ''' out of LIS-A to LIS-D. With them included it reappears in key order. A reversed range opens
    ''' no viewer and only shows a message.
    ''' </summary>
    <Fact>
    Public Sub Adressliste_BereichOhneGesperrteUndUmgekehrtMeldung()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaAdr)(haupt)
            ' The range boxes offer the search keys of the addresses.
            Assert.Contains("LIS-D", ListenFeld(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(frm, "CmbBisAdr").Items.Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) i.DisplayText))
            ListenFeld(Of RadioButton)(frm, "RbListeTelefon").Checked = True
            ListenFeld(Of RadioButton)(frm, "RbSortSuchschl").Checked = True
            ListenFeld(Of CheckBox)(frm, "CbmitAnsprechpersonen").Checked = False
            ListenFeld(Of CheckBox)(frm, "CbMitGesp").Checked = False
            ListenFeld(Of Control)(frm, "CmbVonAdr").Text = "LIS-A"
            ListenFeld(Of Control)(frm, "CmbBisAdr").Text = "LIS-D"
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            ' LIS-B is missing because its row has Gesperrt '1' and CbMitGesp is unchecked.
            Assert.Equal({"LIS-A", "LIS-C", "LIS-D"}, ListenSpalte(strVorschau, "Suchschluessel"))
            Assert.EndsWith("ohne gesperrte Adressen", Variable(strVorschau, "Kriterien"))

            ' Including locked addresses puts LIS-B back between LIS-A and LIS-C, since the list
            ' is sorted by search key.
            ListenFeld(Of CheckBox)(frm, "CbMitGesp").Checked = True
            Assert.Equal({"LIS-A", "LIS-B", "LIS-C", "LIS-D"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "Suchschluessel"))

            ListenFeld(Of Control)(frm, "CmbVonAdr").Text = "LIS-D"
            ListenFeld(Of Control)(frm, "CmbBisAdr").Text = "LIS-A"
            ' A range from LIS-D down to LIS-A matches nothing, so ListeAuswerten returns "" and
            ' the text comes through strMeldung.
            Assert.Equal("", ListeAuswerten(haupt, frm, strMeldung))
            Assert.Equal("Keine Daten zu den gewählten Kriterien gefunden!", strMeldung)
        End Using
    End Sub

    ''' <summary>
    ''' Address groups are letters at fixed places in Adressengruppen: "A" at place 1, "B" at place
    ''' 2. The data give LIS-A "A", LIS-B "AB", LIS-C ".B" and LIS-D "", so each link mode selects a
    ''' different set.
    ''' </summary>
    <Fact>
    Public Sub Adressliste_GruppenUndOderVerknuepft()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaAdr)(haupt)
            ListenFeld(Of RadioButton)(frm, "RbListeTelefon").Checked = True
            ListenFeld(Of CheckBox)(frm, "CbmitAnsprechpersonen").Checked = False
            ListenFeld(Of CheckBox)(frm, "CbMitGesp").Checked = True
            ListenFeld(Of Control)(frm, "CmbVonAdr").Text = "LIS-A"
            ListenFeld(Of Control)(frm, "CmbBisAdr").Text = "LIS-D"
            ' Groups as the group dialog leaves them: code (position and letter), tab, description.
            ListenFeld(Of ListBox)(frm, "LbAdressgruppen").Items.AddRange({"01A" & vbTab & "Kunden", "02B" & vbTab & "Lieferanten"})
            ' Unchecked, the groups are joined with AND. Only LIS-B carries both A at place 1 and
            ' B at place 2.
            ListenFeld(Of CheckBox)(frm, "CbAdressgruppen1oder").Checked = False
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Assert.Equal({"LIS-B"}, ListenSpalte(strVorschau, "Suchschluessel"))
            ' The chosen group descriptions reach the report as one variable, joined by " / ".
            Assert.Equal("Kunden / Lieferanten", Variable(strVorschau, "AdressGruppen"))

            ' With OR, LIS-A ("A"), LIS-B ("AB") and LIS-C (".B") match and LIS-D does not. The
            ' keys are sorted because this check does not depend on row order.
            ListenFeld(Of CheckBox)(frm, "CbAdressgruppen1oder").Checked = True
            Assert.Equal({"LIS-A", "LIS-B", "LIS-C"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "Suchschluessel").OrderBy(Function(s) s).ToArray())

            ' Customers "and not" suppliers (the second group set).
            ListenFeld(Of ListBox)(frm, "LbAdressgruppen").Items.Clear()
            ListenFeld(Of ListBox)(frm, "LbAdressgruppen").Items.Add("01A" & vbTab & "Kunden")
            ListenFeld(Of ListBox)(frm, "LbAdressgruppen2").Items.Add("02B" & vbTab & "Lieferanten")
            ' Set 1 "and not" set 2 keeps addresses with A that lack B. LIS-B has both, so LIS-A
            ' remains alone.
            ListenFeld(Of RadioButton)(frm, "Rbundnicht1").Checked = True
            Assert.Equal({"LIS-A"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "Suchschluessel"))
        End Using
    End Sub

    <Fact>
    Public Sub Adressliste_UnteradressenUndGeburtstageMitPartner()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaAdr)(haupt)
            ListenFeld(Of CheckBox)(frm, "CbMitGesp").Checked = False
            ListenFeld(Of Control)(frm, "CmbVonAdr").Text = "LIS-A"
            ListenFeld(Of Control)(frm, "CmbBisAdr").Text = "LIS-D"
            ' The sub-address list names each main address's sub-addresses beside it.
            ListenFeld(Of RadioButton)(frm, "RbListeAdrUA").Checked = True
            ListenFeld(Of RadioButton)(frm, "RbSortSuchschl").Checked = True
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Dim schluessel = ListenSpalte(strVorschau, "Suchschluessel")
            ' All columns come from the same rows, so LIS-A's index also picks its sub-address.
            ' That is LIS-Filiale, whose sub-address 20003 is Müller. LIS-D has none and gets
            ' empty fields.
            Dim i As Integer = Array.IndexOf(schluessel, "LIS-A")
            Assert.Equal("LIS-Filiale", ListenSpalte(strVorschau, "UnterAdressenCode")(i))
            Assert.Equal("Müller", ListenSpalte(strVorschau, "UName")(i))
            Assert.Equal("", ListenSpalte(strVorschau, "UName")(Array.IndexOf(schluessel, "LIS-D")))

            ' Birthdays by day of the year, the partner's as a row of its own.
            ListenFeld(Of RadioButton)(frm, "RbListeGeburtstag").Checked = True
            ' CbFrau adds a row for the partner's birthday. LIS-C appears twice, for 20.07. and
            ' 02.11. Sort is month and day without the year: 1980-03-05 gives "0305". LIS-D has no
            ' birthday and is left out.
            ListenFeld(Of CheckBox)(frm, "CbFrau").Checked = True
            strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Assert.Equal({"LIS-A", "LIS-C", "LIS-C"}, ListenSpalte(strVorschau, "Suchschluessel"))
            Assert.Equal({"0305", "0720", "1102"}, ListenSpalte(strVorschau, "Sort"))
            Assert.Equal({"", "", "Anna"}, ListenSpalte(strVorschau, "PartnerVorname"))
        End Using
    End Sub

    <Fact>
    Public Sub Etiketten_JeAdresseSoOftWieGewaehlt()
        ListenDaten()
        Dim strMeldung As String = ""
        ' Set inside the timer handler once the dialog is found still visible after "Alle
        ' Adressen".
        Dim bolOffen As Boolean
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaAdr)(haupt)
            ListenFeld(Of CheckBox)(frm, "CbMitGesp").Checked = False
            ListenFeld(Of Control)(frm, "CmbVonAdr").Text = "LIS-A"
            ListenFeld(Of Control)(frm, "CmbBisAdr").Text = "LIS-C"
            ListenFeld(Of RadioButton)(frm, "RbSortSuchschl").Checked = True
            ListenFeld(Of RadioButton)(frm, "RbListeEtiketten").Checked = True
            ' The label dialog opens modally: two labels for every address, then print.
            Dim intSchritt As Integer = 0
            ' The label dialog runs modally inside the OK click, so the test can only act through
            ' a timer that fires in the dialog's message loop. The first tick checks the template,
            ' sets two labels and clicks BtnAlle. The next tick clicks OK.
            Dim timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       Dim eti = Application.OpenForms.OfType(Of FrmAusStaAdrEti)().FirstOrDefault(Function(f) f.Visible)
                                       If eti Is Nothing Then Return
                                       If intSchritt = 0 Then
                                           Assert.Equal("Eti_Standard.lbl", ListenFeld(Of Control)(eti, "CmbVorlage").Text)
                                           ListenFeld(Of NumericUpDown)(eti, "UneAnzahl").Value = 2
                                           ListenFeld(Of Button)(eti, "BtnAlle").PerformClick()
                                           intSchritt = 1
                                       Else
                                           ' "Alle Adressen" left the dialog open.
                                           timer.Stop()
                                           bolOffen = True
                                           ListenFeld(Of Button)(eti, "BtnOK").PerformClick()
                                           ' If OK left the dialog open, it is closed here so the
                                           ' modal loop ends and ListeAuswerten can return.
                                           If eti.Visible Then eti.Close()
                                       End If
                                   End Sub
            timer.Start()
            ' The result is ignored because the label preview is not found by ListeAuswerten. It
            ' is found below among all open forms by its title, which starts with the template
            ' name.
            ListeAuswerten(haupt, frm, strMeldung)
            timer.Dispose()
            Assert.True(bolOffen)
            ' Last takes the final form in OpenForms with that title, so a preview left open by an
            ' earlier run does not win over this one.
            Dim vorschau = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Text.StartsWith("Eti_Standard_"))
            Dim strVorschau = ListenVorschau(vorschau)
            vorschau.Close()
            Assert.Contains("Type: Label", strVorschau)
            ' The range LIS-A to LIS-C without locked addresses leaves LIS-A and LIS-C. Each
            ' appears twice because UneAnzahl was set to 2.
            Assert.Equal({"LIS-A", "LIS-A", "LIS-C", "LIS-C"}, ListenSpalte(strVorschau, "Suchschluessel"))
        End Using
    End Sub

    <Fact>
    Public Sub Mitarbeiterliste_AbteilungGesperrteUndBereich()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaMit)(haupt)
            ListenFeld(Of RadioButton)(frm, "RbDetail").Checked = True
            ListenFeld(Of Control)(frm, "CmbVonMit").Text = "LIS1"
            ListenFeld(Of Control)(frm, "CmbBisMit").Text = "LIS2"
            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = True
            ' Only LIS1 appears, once for each of its two years in mMitarbeiterSollIst. LIS2 has
            ' no such rows in the test data.
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            ' One row per employee and year, newest first; Anzahl counts the employees.
            Assert.Equal({"LIS1", "LIS1"}, ListenSpalte(strVorschau, "Kurzzeichen"))
            Assert.Equal({"2024", "2023"}, ListenSpalte(strVorschau, "GJahr"))
            ' Anzahl is "1" although there are two rows, because it counts the employee and not
            ' the year rows.
            Assert.Equal("1", Variable(strVorschau, "Anzahl"))

            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = False
            ' The department filter takes the department name. LIS2 belongs to LIS-Verwaltung, and
            ' the choice is repeated at the start of the criteria text.
            ListenFeld(Of Control)(frm, "CmbAbteilung").Text = "LIS-Verwaltung"
            strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Assert.Equal({"LIS2"}, ListenSpalte(strVorschau, "Kurzzeichen"))
            Assert.StartsWith("Auswahl: Abteilung(en): LIS-Verwaltung", Variable(strVorschau, "Kriterien"))

            ' "Alle" lifts the department filter, so the empty result comes from the reversed
            ' staff range alone.
            ListenFeld(Of Control)(frm, "CmbAbteilung").Text = "Alle"
            ListenFeld(Of Control)(frm, "CmbVonMit").Text = "LIS2"
            ListenFeld(Of Control)(frm, "CmbBisMit").Text = "LIS1"
            Assert.Equal("", ListeAuswerten(haupt, frm, strMeldung))
            Assert.Equal("Keine Daten vorhanden!", strMeldung)
        End Using
    End Sub

    <Fact>
    Public Sub Projektliste_EroeffnungInklusiveGesperrteUndLetzterRapport()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaPro)(haupt)
            ListenFeld(Of RadioButton)(frm, "RbUeberRap").Checked = True
            ListenFeld(Of RadioButton)(frm, "RbSortPro").Checked = True
            ListenFeld(Of CheckBox)(frm, "CbNurGesperrt").Checked = False
            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = True
            ListenFeld(Of Control)(frm, "CmbVonPro").Text = "LIS-P1"
            ListenFeld(Of Control)(frm, "CmbBisPro").Text = "LIS-P4"
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            ' LIS-P4, the one locked project, is not among the rows with these settings.
            Assert.Equal({"LIS-P1", "LIS-P2", "LIS-P3"}, ListenSpalte(strVorschau, "ProjekteCode"))
            ' The last report of each project, and whether it is still open.
            Assert.Equal({"10.05.2023", "", "01.03.2023"}, ListenSpalte(strVorschau, "DatumRapportLetzter"))
            ' LIS-P1's last report, 10.05.2023, has FakturenArt '0' and shows as "offen". LIS-P3's
            ' only report is invoiced. LIS-P2 has no report, so both of its fields are empty.
            Assert.Equal({"offen", "", ""}, ListenSpalte(strVorschau, "RapportOffen"))

            ' Opened in the first quarter: both ends count.
            ListenFeld(Of Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)(frm, "DtpVonDat").Value = #1/15/2023#
            ' LIS-P1 (15.01.) and LIS-P2 (31.03.) lie on the ends of the period and are listed.
            ' LIS-P3 (01.04.) falls outside it.
            ListenFeld(Of Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)(frm, "DtpBisDat").Value = #3/31/2023#
            Assert.Equal({"LIS-P1", "LIS-P2"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "ProjekteCode"))

            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = False
            ' Only locked projects now: LIS-P4's Auftragseingang of 01.02.2023 lies inside the
            ' period still set.
            ListenFeld(Of CheckBox)(frm, "CbNurGesperrt").Checked = True
            Assert.Equal({"LIS-P4"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "ProjekteCode"))

            ListenFeld(Of Control)(frm, "CmbVonPro").Text = "LIS-P4"
            ListenFeld(Of Control)(frm, "CmbBisPro").Text = "LIS-P1"
            Assert.Equal("", ListeAuswerten(haupt, frm, strMeldung))
            ' The project list gives the same message text as the address list for a reversed
            ' range.
            Assert.Equal("Keine Daten zu den gewählten Kriterien gefunden!", strMeldung)
        End Using
    End Sub

    <Fact>
    Public Sub Leistungsliste_CodebereichOhneGesperrte()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaLeistung)(haupt)
            ListenFeld(Of RadioButton)(frm, "RbStdAnsaetze").Checked = True
            ' Unchecked, the locked service 201002 is listed. Checking the box further down leaves
            ' it out.
            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = False
            ' The range boxes take code and description together, as "code - description".
            ListenFeld(Of Control)(frm, "CmbVonLst").Text = "201001 - LIS Beratung"
            ListenFeld(Of Control)(frm, "CmbBisLst").Text = "201002 - LIS Planung"
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Assert.Equal({"201001", "201002"}, ListenSpalte(strVorschau, "LeistungenCode"))
            ' The hourly rates come from StundenAnsatz1 of the two services.
            Assert.Equal({"150", "120"}, ListenSpalte(strVorschau, "StundenAnsatz1"))

            ListenFeld(Of CheckBox)(frm, "CbGesperrt").Checked = True
            Assert.Equal({"201001"}, ListenSpalte(ListeAuswerten(haupt, frm, strMeldung), "LeistungenCode"))

            ListenFeld(Of Control)(frm, "CmbVonLst").Text = "201002 - LIS Planung"
            ListenFeld(Of Control)(frm, "CmbBisLst").Text = "201001 - LIS Beratung"
            Assert.Equal("", ListeAuswerten(haupt, frm, strMeldung))
            ' The service list reports an empty result with "Keine Daten vorhanden!", not the
            ' address list's text.
            Assert.Equal("Keine Daten vorhanden!", strMeldung)
        End Using
    End Sub

    <Fact>
    Public Sub Leistungsgruppenliste_LeistungenDerGruppenImBereich()
        ListenDaten()
        Dim strMeldung As String = ""
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm = ListenForm(Of FrmAusStaLeistungsGruppen)(haupt)
            ' A range of one group, LIS-Gruppe A, lists services 20001 and 20002 through the link
            ' table, including the locked 201002. 201003 is only in group B.
            ListenFeld(Of Control)(frm, "CmbVonLstGru").Text = "LIS-Gruppe A"
            ListenFeld(Of Control)(frm, "CmbBisLstGru").Text = "LIS-Gruppe A"
            Dim strVorschau = ListeAuswerten(haupt, frm, strMeldung)
            Assert.Equal({"201001", "201002"}, ListenSpalte(strVorschau, "LeistungenCode").OrderBy(Function(s) s).ToArray())
            Assert.Equal({"LIS-Gruppe A", "LIS-Gruppe A"}, ListenSpalte(strVorschau, "Bezeichnung"))
            ' Anzahl counts the listed services, two here. The codes are sorted because the rows
            ' carry no defined order.
            Assert.Equal("2", Variable(strVorschau, "Anzahl"))
        End Using
    End Sub

End Class
