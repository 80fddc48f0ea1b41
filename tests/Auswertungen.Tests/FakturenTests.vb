Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' The invoice evaluations (Auswertungen - Fakturen) through their own forms in a main window, as
''' the menu opens them: OK hands the rows to the report viewer, whose preview the tests read.
''' Ids 22000-22999.
''' </summary>
Partial Public Class AuswertungenTests

    Private Shared Sub FakSql(strSql As String, ParamArray werte() As Object)
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            Using cmd As New SqlCommand(strSql, cn)
                For i As Integer = 0 To werte.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, werte(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Projects FAKA (22001), FAKB (22002) and FAKC (22003) of department FAKABT, the services
    ''' 22001-22008 (one of each kind), FAKA's reports of March 2026 with one the day before, one
    ''' the day after and one invoiced in April, and the invoices: 22001 of FAKA (10.04., 1000, paid
    ''' 400 on 20.04., 100 deducted on 25.04.), 22002 of FAKB (25.03., 500, paid), 22003 of FAKA
    ''' (05.05., 300). The report projects are copied beside a documents folder, where the forms
    ''' look for them.
    ''' </summary>
    Private Shared Sub FakDaten()
        Sql("DELETE FROM mRapporte WHERE ProjekteId BETWEEN 22001 AND 22003", "DELETE FROM mRechnung WHERE FakturenNummer BETWEEN 22001 AND 22003",
            "DELETE FROM mProjekte WHERE ProjekteId BETWEEN 22001 AND 22003", "DELETE FROM mLeistungen WHERE LeistungenId BETWEEN 22001 AND 22008",
            "DELETE FROM mAbteilung WHERE AbteilungId BETWEEN 22001 AND 22002")
        FakSql("INSERT INTO mAbteilung (AbteilungId, FirmaId, AbteilungName) VALUES (22001, 1, @p0), (22002, 1, @p1)", "FAKABT", "FAKLEER")
        For Each intPro As Integer In {22001, 22002, 22003}
            FakSql("INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen, AbteilungId, Gesperrt) VALUES (@p0, 1, @p1, @p2, 1, '', 22001, '0')",
                   intPro, "FAK" & "ABC".Chars(intPro - 22001), CStr(intPro))
        Next
        For Each strLst As String In {"22001;122001;Std", "22002;922001;Std", "22003;422001;CHF", "22004;622001;CHF", "22005;700022;CHF", "22006;700122;CHF", "22007;700322;CHF", "22008;822001;CHF"}
            Dim a() As String = strLst.Split(";"c)
            FakSql("INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe, gesperrt) VALUES (@p0, 1, @p1, @p2, @p3, 'A', '0')",
                   CInt(a(0)), CInt(a(1)), "L" & a(1), a(2))
        Next
        ' Project;service;quantity;rate;discount;date;invoice number;invoice date
        For Each strRap As String In {"22001;22001;2;150;10;2026-03-01", "22001;22002;1;100;0;2026-03-31", "22001;22003;45.5;0;0;2026-03-15",
                                      "22001;22004;200;0;0;2026-03-15", "22001;22005;12;0;0;2026-03-15", "22001;22006;30;0;0;2026-03-15",
                                      "22001;22007;20;0;0;2026-03-15", "22001;22008;500;0;0;2026-03-15", "22001;22001;8;100;0;2026-02-28",
                                      "22001;22001;16;100;0;2026-04-01", "22001;22001;4;100;0;2026-03-20;22001;2026-04-10",
                                      "22002;22001;1;100;0;2026-03-10;22002;2026-03-25"}
            Dim a() As String = strRap.Split(";"c)
            FakSql("INSERT INTO mRapporte (ProjekteId, LeistungenId, MitarbeiterId, Anzahl, AnsatzBetrag, Rabatt, RapporteDatum, FakturenArt, FakturenNummer, FakturenDatum, " &
                   "LeistungenFaktor, ProAnzahl, AnsatzNummer, Jahr, SternFak) VALUES (@p0, @p1, 1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, 1, 1, 1, '2026', 0)",
                   CInt(a(0)), CInt(a(1)), Val(a(2)), Val(a(3)), Val(a(4)), CDate(a(5)), If(a.Length > 6, "1", "0"),
                   If(a.Length > 6, CInt(a(6)), 0), If(a.Length > 6, CObj(CDate(a(7))), DBNull.Value))
        Next
        ' Invoice number;type;date;amount;project
        For Each strFak As String In {"22001;1;2026-04-10;1000;22001", "22001;3;2026-04-20;400;22001", "22001;3;2026-04-25;-100;22001",
                                      "22002;1;2026-03-25;500;22002", "22002;3;2026-04-05;500;22002", "22003;1;2026-05-05;300;22001"}
            Dim a() As String = strFak.Split(";"c)
            FakSql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, ProjekteId, FakturenText) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                   CInt(a(0)), a(1), CDate(a(2)), Val(a(3)), CInt(a(4)), If(a(1) = "1", "Total Faktura", "Zahlung"))
        Next

        Dim strBasis As String = IO.Path.Combine(IO.Path.GetTempPath(), "siemi-fakturen-tests")
        IO.Directory.CreateDirectory(IO.Path.Combine(strBasis, "Auswertungen"))
        For Each strDatei As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src", "Auswertungen"), "Fak*.lst")
            IO.File.Copy(strDatei, IO.Path.Combine(strBasis, "Auswertungen", IO.Path.GetFileName(strDatei)), True)
        Next
        FakSql("UPDATE mFirma2012 SET PfadDokumente = @p0", strBasis.Replace("/", "\") & "\Dokumente\")
    End Sub

    ''' <summary>Detail zu Fakturen as the invoice window (FrmFakturenBearbeiten) opens it for invoice 22001.</summary>
    Private Shared Function DetailZuFaktura22001(haupt As Form) As FrmAusFakDetZuFak
        gWoher = "FrmFakturenBearbeiten"
        gUeFakpNr = 22001
        Dim frm As New FrmAusFakDetZuFak With {.MdiParent = haupt}
        Meldungen(Sub() frm.Show())
        Return frm
    End Function

    ''' <summary>
    ''' Clicks OK and returns the text the viewer shows (variables and the rows of every table),
    ''' or the messages shown instead when no viewer opens.
    ''' </summary>
    Private Shared Function FakAuswerten(haupt As Form, btnOK As Control) As String
        For Each f As Form In haupt.MdiChildren
            If f.GetType().Name.StartsWith("FrmViewControlLL") Then f.Close()
        Next
        Dim strMeldung As String = Meldungen(Sub() btnOK.GetType().GetMethod("PerformClick").Invoke(btnOK, Nothing))
        Dim viewer As Form = haupt.MdiChildren.LastOrDefault(Function(f) f.GetType().Name.StartsWith("FrmViewControlLL"))
        If viewer Is Nothing Then Return "Meldung: " & strMeldung
        Dim vorschau As Object = FakSteuerelemente(viewer).First(Function(c) c.GetType().Name = "ListLabelPreviewControl")
        Dim strText As String = IO.File.ReadAllText(CStr(vorschau.FileName).Replace("\", "/"))
        viewer.Close()
        Return strText
    End Function

    Private Shared Function FakSteuerelemente(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(FakSteuerelemente(k)))
    End Function

    ''' <summary>The rows of all tables in a viewer text, each as column name to shown value.</summary>
    Private Shared Function FakZeilen(strText As String) As List(Of Dictionary(Of String, String))
        Dim zeilen As New List(Of Dictionary(Of String, String))
        Dim astrKopf() As String = Nothing
        For Each strZeile As String In strText.Replace(vbCr, "").Split(vbLf(0))
            If strZeile.StartsWith("Table:") Then
                astrKopf = Nothing
            ElseIf strZeile.StartsWith("  ") AndAlso astrKopf Is Nothing AndAlso strZeile.Contains(vbTab) Then
                astrKopf = strZeile.Substring(2).Split(vbTab(0))
            ElseIf strZeile.StartsWith("  ") AndAlso astrKopf IsNot Nothing Then
                Dim astrWerte() As String = strZeile.Substring(2).Split(vbTab(0))
                zeilen.Add(Enumerable.Range(0, astrKopf.Length).ToDictionary(Function(i) astrKopf(i), Function(i) astrWerte(i)))
            ElseIf Not strZeile.StartsWith("  ") Then
                astrKopf = Nothing
            End If
        Next
        Return zeilen
    End Function
    <Fact>
    Public Sub UebersichtOffeneLeistungen_SummenProProjektImZeitbereich()
        FakDaten()
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusFakUeOffeneLeistungen With {.MdiParent = haupt}
            Meldungen(Sub() frm.Show())
            frm.CmbVonPro.Text = "FAKA"
            frm.CmbBisPro.Text = "FAKC"
            frm.DtpVonDat.Value = #3/1/2026#
            frm.DtpBisDat.Value = #3/31/2026#
            frm.CmbAbteilung.Text = ""
            frm.CmbZust.Text = ""
            frm.CmbExport.Text = ""
            frm.CbInklSp.Checked = False
            frm.CbMitLimiten.Checked = False
            frm.RbSortPro.Checked = True
            Dim zeilen = FakZeilen(FakAuswerten(haupt, frm.BtnOK))
            ' One row a project with open work in the period: FAKB's only report is invoiced, FAKC has none.
            Dim z = Assert.Single(zeilen)
            Assert.Equal("FAKA", z("ProjekteCode"))
            Assert.Equal(3, CDbl(z("Stunden")))          ' hours and internal services, both ends of the period
            Assert.Equal(370, CDbl(z("Honorar")))        ' 2 x 150 less 10 % and 1 x 100
            Assert.Equal(200, CDbl(z("Pauschalen")))
            Assert.Equal(20, CDbl(z("Abzuege")))
            Assert.Equal(45.5, CDbl(z("Spesen")))
            Assert.Equal(12, CDbl(z("Spesenpauschalen")))
            Assert.Equal(30, CDbl(z("Zuzuege")))
            Assert.Equal(-500, CDbl(z("Akonto")))
            Assert.Equal(580, CDbl(z("TotalHonorar")))   ' fees + flat rates - deductions + surcharges
            Assert.Equal(637.5, CDbl(z("TotalmitSpesen")))
            Assert.Equal(137.5, CDbl(z("Saldo")))        ' less the advance
            Assert.Equal("01.03.2026", z("RapDatum"))    ' the oldest open report
            Assert.Equal("05.05.2026", z("FakDatum"))    ' the project's last invoice, whatever the period

            ' Work invoiced after the period counts with "inklusive später fakturierte Leistungen";
            ' FAKB's, invoiced within the period, does not.
            frm.CbInklSp.Checked = True
            z = Assert.Single(FakZeilen(FakAuswerten(haupt, frm.BtnOK)))
            Assert.Equal(7, CDbl(z("Stunden")))
            Assert.Equal(770, CDbl(z("Honorar")))
            frm.CbInklSp.Checked = False

            ' A reversed period or project range finds nothing and says so.
            frm.DtpVonDat.Value = #3/31/2026#
            frm.DtpBisDat.Value = #3/1/2026#
            Assert.Equal("Meldung: Keine Daten vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.DtpVonDat.Value = #3/1/2026#
            frm.DtpBisDat.Value = #3/31/2026#
            frm.CmbVonPro.Text = "FAKC"
            frm.CmbBisPro.Text = "FAKA"
            Assert.Equal("Meldung: Keine offenen Leistungen zu den gewählten Kriterien vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DetailOffeneLeistungen_AusDerFakturierungMitDerenAuswahl_ProformaNachLeistung()
        FakDaten()
        Using haupt As New Hauptfenster
            haupt.Show()
            ' The button Detail of the invoicing window hands on its projects and period.
            gWoher = "FrmFakturenFakturieren"
            gUeProjekt = "FAKA"
            gUeProjekt2 = "FAKA"
            gUeVonDat = #3/1/2026#
            gUeBisDat = #3/31/2026#
            gAuswahl = ""
            Dim frm As New FrmAusFakDetOffeneLeistungen With {.MdiParent = haupt}
            Meldungen(Sub() frm.Show())
            Assert.Equal("FAKA", frm.CmbBisPro.Text)
            Assert.Equal(#3/1/2026#, CDate(frm.DtpVonDat.Value))
            Assert.Equal(#3/31/2026#, CDate(frm.DtpBisDat.Value))
            frm.CbStern.Checked = False
            frm.CbProMit.Checked = False
            frm.CbProLst.Checked = False
            frm.CbDirekt.Checked = False
            frm.CmbAbteilung.Text = ""

            frm.RbProforma.Checked = True
            Dim strText As String = FakAuswerten(haupt, frm.BtnOK)
            Dim betrag = FakZeilen(strText).ToDictionary(Function(r) CInt(r("LeistungenCode")), Function(r) CDbl(r("Betrag")))
            Assert.Equal({122001, 422001, 622001, 700022, 700122, 700322, 822001, 922001}, betrag.Keys.OrderBy(Function(k) k).ToArray())
            Assert.Equal(270, betrag(122001))
            Assert.Equal(45.5, betrag(422001))
            Assert.Equal(12, betrag(700022))     ' surcharges as the quantity
            Assert.Equal(-20, betrag(700322))    ' deductions and advances subtracted
            Assert.Equal(-500, betrag(822001))
            Assert.Equal(100, betrag(922001))
            Assert.Equal(3, CDbl(Variable(strText, "TotalAnzahl")))
            Assert.Equal(637.5, CDbl(Variable(strText, "TotalBetrag")))   ' without the advance

            ' The detail lists the open reports of the period, both ends included.
            frm.RbDetail.Checked = True
            Dim zeilen = FakZeilen(FakAuswerten(haupt, frm.BtnOK))
            Assert.Equal(8, zeilen.Count)
            Assert.All(zeilen, Sub(r) Assert.InRange(CDate(r("RAPDAT")), #3/1/2026#, #3/31/2026#))

            ' A reversed period gets the message, for one project and for several.
            frm.DtpVonDat.Value = #3/31/2026#
            frm.DtpBisDat.Value = #3/1/2026#
            Assert.Equal("Meldung: Keine Daten vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.CmbBisPro.Text = "FAKC"
            Assert.Equal("Meldung: Keine Daten vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UebersichtFakturen_SaldoNachZahlungenUndZustand()
        FakDaten()
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusFakUe With {.MdiParent = haupt}
            Meldungen(Sub() frm.Show())
            frm.CmbVonPro.Text = "FAKA"
            frm.CmbBisPro.Text = "FAKC"
            frm.DtpVonDat.Value = #3/1/2026#
            frm.DtpBisDat.Value = #4/30/2026#
            frm.CmbVonFakNr.Text = ""
            frm.CmbBisFakNr.Text = ""
            frm.CmbAbteilung.Text = ""
            frm.CmbZust.Text = ""
            frm.CmbExport.Text = ""
            frm.CbohneSpZa.Checked = False
            frm.CbNurProNr.Checked = False
            frm.RbSortFakNr.Checked = True
            frm.RbAlle.Checked = True
            ' The invoices of the period with their balance: 22003 is dated after it.
            Dim saldo = FakZeilen(FakAuswerten(haupt, frm.BtnOK)).ToDictionary(Function(r) CInt(r("FakturenNummer")), Function(r) CDbl(r("Saldo")))
            Assert.Equal({22001, 22002}, saldo.Keys.ToArray())
            Assert.Equal(500, saldo(22001))   ' 1000 less the payment of 400 and the deduction of 100
            Assert.Equal(0, saldo(22002))

            frm.RbOffen.Checked = True
            Assert.Equal({"22001"}, FakZeilen(FakAuswerten(haupt, frm.BtnOK)).Select(Function(r) r("FakturenNummer")).ToArray())
            frm.RbBezahlt.Checked = True
            Assert.Equal({"22002"}, FakZeilen(FakAuswerten(haupt, frm.BtnOK)).Select(Function(r) r("FakturenNummer")).ToArray())
            ' The payments list holds the postings of types 3 to 6 of the period.
            frm.RbZahlungen.Checked = True
            Assert.Equal({"400", "-100", "500"}, FakZeilen(FakAuswerten(haupt, frm.BtnOK)).Select(Function(r) r("FakturenBetrag")).ToArray())

            ' "ohne spätere Zahlungen" leaves out what was paid after the end of the period.
            frm.RbOffen.Checked = True
            frm.CbohneSpZa.Checked = True
            frm.DtpBisDat.Value = #4/22/2026#
            Assert.Equal(600, CDbl(Assert.Single(FakZeilen(FakAuswerten(haupt, frm.BtnOK)))("Saldo")))
            frm.CbohneSpZa.Checked = False

            frm.DtpVonDat.Value = #4/30/2026#
            frm.DtpBisDat.Value = #3/1/2026#
            Assert.Equal("Meldung: Keine Daten vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UebersichtFakturen_NummernkreisAusDerWahl()
        FakDaten()
        Sql("DELETE FROM mFunktionen WHERE Fenster = 'FrmFakturenFakturieren'")
        ' With no number range stored the chooser opens empty and closes again.
        Dim frmWahl As New FrmAdressenWahlSQLSuchen With {.strFenster = "FrmAusFakUe"}
        frmWahl.Show()
        frmWahl.Close()
        FakSql("INSERT INTO mFunktionen (Bezeichnung, Text, Fenster) VALUES (@p0, @p1, 'FrmFakturenFakturieren')", "FAK Kreis", "22002-22003")
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusFakUe With {.MdiParent = haupt}
            Meldungen(Sub() frm.Show())
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim dlg = Application.OpenForms.OfType(Of FrmAdressenWahlSQLSuchen).FirstOrDefault()
                                       If dlg IsNot Nothing Then
                                           timer.Stop()
                                           dlg.BtnOK.PerformClick()
                                       End If
                                   End Sub
            timer.Start()
            frm.BtnWahl.PerformClick()
            timer.Dispose()
            Assert.Equal(22002, CInt(frm.UneFakNrKreisVon.Value))
            Assert.Equal(22003, CInt(frm.UneFakNrKreisBis.Value))
            ' The invoices of the range alone.
            frm.CmbVonPro.Text = "FAKA"
            frm.CmbBisPro.Text = "FAKC"
            frm.DtpVonDat.Value = #3/1/2026#
            frm.DtpBisDat.Value = #5/31/2026#
            frm.CmbAbteilung.Text = ""
            frm.CmbZust.Text = ""
            frm.CmbExport.Text = ""
            frm.RbAlle.Checked = True
            Assert.Equal({"22002", "22003"}, FakZeilen(FakAuswerten(haupt, frm.BtnOK)).Select(Function(r) r("FakturenNummer")).ToArray())
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UebersichtFakturen_NummernkreisInDerWahlLoeschen()
        Sql("DELETE FROM mFunktionen WHERE Fenster = 'FrmFakturenFakturieren'")
        FakSql("INSERT INTO mFunktionen (Bezeichnung, Text, Fenster, FirmaId) VALUES (@p0, @p1, 'FrmFakturenFakturieren', 1)", "FAK Kreis", "22002-22003")
        ' The chooser of the invoice overview lists the invoicing window's ranges; a delete there
        ' answered with Yes removes the range.
        Dim frmWahl As New FrmAdressenWahlSQLSuchen With {.strFenster = "FrmAusFakUe"}
        frmWahl.Show()
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing Then
                                           timer.Stop()
                                           f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        frmWahl.BtnDel3.PerformClick()
        timer.Dispose()
        frmWahl.Close()
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            Assert.Equal(0, CInt(New SqlCommand("SELECT COUNT(*) FROM mFunktionen WHERE Fenster = 'FrmFakturenFakturieren'", cn).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub DetailZuFakturen_AusDemFakturafensterDieRapporteDerFaktura()
        FakDaten()
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As FrmAusFakDetZuFak = DetailZuFaktura22001(haupt)
            Assert.Equal(22001, CInt(frm.UneBisFakNr.Value))
            frm.RbMandantenliste.Checked = True
            frm.CbOhne9000.Checked = False
            frm.CbOhneBar.Checked = False
            frm.CbProProjekt.Checked = False
            frm.CbMitGruppen.Checked = False
            frm.CmbExport.Text = ""
            Dim z = Assert.Single(FakZeilen(FakAuswerten(haupt, frm.BtnOK)))
            Assert.Equal("22001", z("FAK_NR"))
            Assert.Equal(4, CDbl(z("LSTBETRAG")))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Mahnliste_OffeneFakturenBisZumStichdatumMitSaldoUndTagen()
        FakDaten()
        ' 22003 (05.05.) is partly paid after the cut-off date; it is not yet due at the 30.04.
        FakSql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, ProjekteId, FakturenText) VALUES (22003, '3', @p0, 100, 22001, 'Zahlung')", #5/10/2026#)
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusFakMahn With {.MdiParent = haupt}
            Meldungen(Sub() frm.Show())
            frm.DtpVonDat.Value = #4/30/2026#
            frm.CmbAbteilung.Text = "FAKABT"
            frm.CmbExport.Text = ""
            frm.CbDirekt.Checked = False
            ' Every posting of 22001 with the invoice's balance and its age at the cut-off date;
            ' 22002 is settled, 22003 dated after the cut-off and paid after it.
            Dim zeilen = FakZeilen(FakAuswerten(haupt, frm.BtnOK))
            Assert.Equal({"22001"}, zeilen.Select(Function(r) r("FakturenNummer")).Distinct().ToArray())
            Assert.Equal(3, zeilen.Count)
            Assert.All(zeilen, Sub(r) Assert.Equal(500, CDbl(r("Saldo"))))
            Assert.All(zeilen, Sub(r) Assert.Equal(20, CInt(r("DaysLeft"))))

            frm.CmbAbteilung.Text = "FAKLEER"
            Assert.Equal("Meldung: Keine Daten zu den gewählten Kriterien vorhanden!|", FakAuswerten(haupt, frm.BtnOK))
            frm.Close()
        End Using
    End Sub

End Class
