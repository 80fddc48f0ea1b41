Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The evaluations against the SQL Server stand-in (127.0.0.1, port SQLSTANDIN_PORT or 1433). Each
''' test writes the rows it reads, in its own id range, after removing what an earlier run left.
''' </summary>
<Collection("db")>
Public Class AuswertungenTests

    ''' <summary>
    ''' Builds the connection string for every test and fills the module values that the evaluation
    ''' code reads instead of starting the application.
    ''' </summary>
    Shared Sub New()
        Dim strPort As String = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        myConnectionString = "data source=127.0.0.1" & If(String.IsNullOrEmpty(strPort), "", "," & strPort) &
                             ";initial catalog=AUSWERTUNGENTEST;User ID=branevoSIEMI;Password=test"
        ' Company 1 matches the FirmaId 1 that Daten and the tests write into every row.
        gFirma = 1
        ' The start reads the window colours from the registry; opaque ones, as forms need them.
        myArrColorBackColor = {255, 240, 240, 240, 0}
        myArrColorMarkierung3 = {255, 0, 0, 200, 0}
    End Sub

    ' The main window the evaluation windows run in: they find it through IFormAction, as they
    ' find MdiSIEMI.
    Private Class Hauptfenster
        Inherits Form
        Implements IFormAction
        Public Sub New()
            ' Messages an earlier test's windows left in the queue would end the first message box
            ' at once.
            Application.DoEvents()
            ' Without this, setting an evaluation window's MdiParent to this form would throw,
            ' because WinForms accepts only MDI containers as parents.
            IsMdiContainer = True
        End Sub
        ''' <summary>
        ''' The IFormAction members do nothing here, so evaluation windows that call back into the
        ''' main window get no effect and no error.
        ''' </summary>
        Public Sub MdiFensterDarstellen(strFenster As String) Implements IFormAction.MdiFensterDarstellen
        End Sub
        Public Sub RapportErfassungAnzeigen() Implements IFormAction.RapportErfassungAnzeigen
        End Sub
        Public Sub PendenzenListeAnzeigen() Implements IFormAction.PendenzenListeAnzeigen
        End Sub
        Public Sub Zugriffsrechte() Implements IFormAction.Zugriffsrechte
        End Sub
        Public Sub AnzeigeAktuallisieren() Implements IFormAction.AnzeigeAktuallisieren
        End Sub
        Public Sub AnzeigeSchnittstelle() Implements IFormAction.AnzeigeSchnittstelle
        End Sub
        Public Sub AnzeigeFarbe() Implements IFormAction.AnzeigeFarbe
        End Sub
    End Class

    ''' <summary>
    ''' The rows of a table in a preview (the first, or the one named strTabelle), each as column
    ''' name to value.
    ''' </summary>
    Private Shared Function Zeilen(strVorschau As String, Optional strTabelle As String = "") As List(Of Dictionary(Of String, String))
        ' Line endings are cut down to LF first, so previews with CRLF or LF split the same way.
        Dim astrZeilen() As String = strVorschau.Replace(vbCr, "").Split(ChrW(10))
        ' This is a prefix match: with an empty strTabelle the first "Table: " line is taken, and
        ' a name such as "A" would also match "Table: AB".
        Dim i As Integer = Array.FindIndex(astrZeilen, Function(s) s.StartsWith("Table: " & strTabelle))
        Dim liste As New List(Of Dictionary(Of String, String))
        ' A preview without the table gives an empty list rather than an error.
        If i < 0 Then Return liste
        ' The line after the header holds the column names, indented by two spaces and separated
        ' by tabs.
        Dim astrSpalten() As String = astrZeilen(i + 1).Substring(2).Split(ControlChars.Tab)
        ' Rows are the following two-space-indented lines, and the first line without that indent
        ' ends the table.
        For Each strZeile As String In astrZeilen.Skip(i + 2).TakeWhile(Function(s) s.StartsWith("  "))
            Dim astrWerte() As String = strZeile.Substring(2).Split(ControlChars.Tab)
            ' Short rows are padded with "" and surplus values are dropped; header "  A\tB" and
            ' row "  1" give {A: "1", B: ""}. Repeated column names make ToDictionary throw.
            liste.Add(Enumerable.Range(0, astrSpalten.Length).ToDictionary(Function(k) astrSpalten(k), Function(k) If(k < astrWerte.Length, astrWerte(k), "")))
        Next
        Return liste
    End Function

    ''' <summary>The value of a report variable in a preview.</summary>
    Private Shared Function Variable(strVorschau As String, strName As String) As String
        ' The offset 5 covers the two leading spaces and " = ": for "  Titel = X" and strName
        ' "Titel" this is Substring(10), which is "X". A missing variable makes First throw.
        Return strVorschau.Split(vbLf(0)).Select(Function(z) z.TrimEnd(vbCr(0))).First(Function(z) z.StartsWith("  " & strName & " = ")).Substring(strName.Length + 5)
    End Function

    ''' <summary>Runs aufruf, closing the message boxes it shows; hands back their texts.</summary>
    Private Shared Function Meldungen(aufruf As Action) As String
        Dim strText As String = ""
        ' A WinForms timer ticks only while a message loop runs, here the loop of each modal box
        ' that aufruf opens, so the boxes are closed from inside that loop.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' OpenForms is copied first because closing a form changes the
                                   ' collection during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' Any open form with a private instance field msgbox_text
                                       ' counts as a message box; its text is collected and the
                                       ' form closed.
                                       Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If fld IsNot Nothing Then
                                           ' Each text is followed by "|", so boxes "A" then "B"
                                           ' give "A|B|", and no box gives "".
                                           strText &= CStr(fld.GetValue(f)) & "|"
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            aufruf()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return strText
    End Function

    ''' <summary>
    ''' Runs the statements in order on one connection without a transaction; the first failure
    ''' throws and leaves the earlier statements applied.
    ''' </summary>
    Private Shared Sub Sql(ParamArray astrSql() As String)
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            For Each strSql As String In astrSql
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Project pro (id intPro), services with ids = codes given, and the reports
    ''' "LeistungsCode;Anzahl;Ansatz;Rabatt;FakNr;Datum;MitarbeiterId" of that project.
    ''' </summary>
    Private Shared Sub Daten(intPro As Integer, strPro As String, aintCodes() As Integer, astrRapporte() As String)
        ' The project's reports and invoices go before the project, and the project is written
        ' again, so a rerun starts from the same rows.
        Sql("DELETE FROM mRapporte WHERE ProjekteId = " & intPro, "DELETE FROM mRechnung WHERE ProjekteId = " & intPro,
            "DELETE FROM mProjekte WHERE ProjekteId = " & intPro,
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen) VALUES (" & intPro & ", 1, '" & strPro & "', '" & intPro & "', 1, '')")
        For Each intCode As Integer In aintCodes
            ' Each service gets its id as its code as well, so the reports' first field is both.
            Sql("DELETE FROM mLeistungen WHERE LeistungenId = " & intCode,
                "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe) VALUES (" & intCode & ", 1, " & intCode & ", 'L" & intCode & "', 'Std', 'A')")
        Next
        For Each strRap As String In astrRapporte
            ' Fields by index: 0 service, 1 quantity, 2 rate, 3 discount, 4 invoice number (0 for
            ' none), 5 date, 6 employee; factor and ProAnzahl are fixed at 1.
            Dim a() As String = strRap.Split(";"c)
            Sql("INSERT INTO mRapporte (ProjekteId, LeistungenId, Anzahl, AnsatzBetrag, LeistungenFaktor, ProAnzahl, Rabatt, FakturenNummer, FakturenArt, RapporteDatum, MitarbeiterId) " &
                "VALUES (" & intPro & ", " & a(0) & ", " & a(1) & ", " & a(2) & ", 1, 1, " & a(3) & ", " & a(4) & ", '" & If(a(4) = "0", "0", "1") & "', '" & a(5) & "', " & a(6) & ")")
            If a(4) <> "0" Then
                ' Reports sharing an invoice number delete and insert it again each time, leaving
                ' one invoice row with amount 100.
                Sql("DELETE FROM mRechnung WHERE FakturenNummer = " & a(4),
                    "INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag) VALUES (" & a(4) & ", " & intPro & ", '1', '" & a(5) & "', 100)")
            End If
        Next
    End Sub

    <Fact>
    Public Sub DetailZuFakturen_ZeigtDieRapporteDerFakturenImBereich()
        Daten(9101, "DZF", {101}, {"101;1;100;0;9101;2023-03-01;1", "101;2;100;0;9102;2023-03-02;1", "101;3;100;0;9103;2023-03-03;1"})
        Dim strKrit As String = ""
        ' The range 9101 to 9102 is inclusive: two of the three invoices, in that order, because
        ' array equality also checks order.
        Dim ds As DataSet = FrmAusFakDetZuFak.DetailLesen(9101, 9102, 1, False, False, False, False, False, strKrit)
        Dim aintFak = ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("FAK_NR"))).ToArray()
        Assert.Equal({9101, 9102}, aintFak)
        ' A reversed range finds nothing.
        Assert.Equal(0, FrmAusFakDetZuFak.DetailLesen(9102, 9101, 1, False, False, False, False, False, strKrit).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub Dokumente_DateienDerAdressenImBereich()
        ' A GUID-named root keeps runs apart in the temporary folder.
        Dim strWurzel As String = IO.Path.Combine(IO.Path.GetTempPath(), "AusDok" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(strWurzel, "Dokumente", "ADMIN", "Briefe"))
        IO.Directory.CreateDirectory(IO.Path.Combine(strWurzel, "Dokumente", "DOKZZ"))
        IO.File.WriteAllText(IO.Path.Combine(strWurzel, "Dokumente", "ADMIN", "Briefe", "brief.txt"), "x")
        IO.File.WriteAllText(IO.Path.Combine(strWurzel, "Dokumente", "DOKZZ", "andere.txt"), "x")
        Sql("DELETE FROM mAdressen WHERE AdressenId = 9501",
            "INSERT INTO mAdressen (AdressenId, FirmaId, Suchschluessel, Name, Vorname) VALUES (9501, 1, 'DOKZZ', 'Zett', '')",
            "UPDATE mFirma2012 SET PfadDokumente = '" & IO.Path.Combine(strWurzel, "Dokumente").Replace("/", "\") & "\'")
        Dim dt As DataTable = FrmAusStaDok.DokumenteLesen("ADMIN", "ADMIN").Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Briefe", CStr(dt.Rows(0)("Ordner")))
        Assert.Equal("brief.txt", CStr(dt.Rows(0)("Datei")))
        ' From DOKZZ to ADMIN is a reversed range, which gives no rows even though DOKZZ has a
        ' file.
        Assert.Equal(0, FrmAusStaDok.DokumenteLesen("DOKZZ", "ADMIN").Tables(0).Rows.Count)
        ' The folder is removed only when every assertion before it passes.
        IO.Directory.Delete(strWurzel, True)
    End Sub

    <Fact>
    Public Sub Arbeitsstatistik_BetragNachLeistungsbereichUndTotale()
        Daten(9201, "AST", {100, 400001, 700100, 700300, 800001, 900001},
              {"100;2;150;10;9201;2023-04-01;1", "400001;50;0;0;9201;2023-04-01;1", "700100;10;0;0;9201;2023-04-01;1",
               "700300;20;0;0;9201;2023-04-01;1", "800001;100;0;0;9201;2023-04-01;1", "900001;3;100;0;9201;2023-04-01;1"})
        Dim strKrit As String = ""
        Dim dt As DataTable = FrmAusFakDetZuFak.DetailLesen(9201, 9201, 5, False, False, False, False, False, strKrit).Tables(0)
        Dim betrag = dt.Rows.Cast(Of DataRow).ToDictionary(Function(r) CInt(r("LeistungenCode")), Function(r) Math.Round(CDbl(r("Betrag")), 2))
        ' 2 x 150 x 1 x (100 - 10) / 100 = 270.
        Assert.Equal(270, betrag(100))       ' quantity x rate x factor x (100 - discount) / 100
        Assert.Equal(50, betrag(400001))     ' no rate
        Assert.Equal(10, betrag(700100))     ' the quantity itself
        Assert.Equal(-20, betrag(700300))    ' the quantity, deducted
        Assert.Equal(-100, betrag(800001))   ' advance, deducted
        ' 3 x 100 = 300; this rate-based row is still counted below.
        Assert.Equal(300, betrag(900001))
        Dim dblAnzahl, dblBetrag As Double
        FrmAusFakDetZuFak.ArbeitsstatistikTotale(dt, dblAnzahl, dblBetrag)
        ' Only codes 100 (quantity 2) and 900001 (quantity 3) add to the quantity: 2 + 3 = 5.
        Assert.Equal(5, dblAnzahl)            ' only services below 400000 and from 900000
        ' 270 + 50 + 10 - 20 + 300 = 610; the -100 of the advance is left out.
        Assert.Equal(610, Math.Round(dblBetrag, 2)) ' advances left out
        ' "nur verrechenbare Leistungen" drops the services from 900000 up.
        Dim dtOhne As DataTable = FrmAusFakDetZuFak.DetailLesen(9201, 9201, 5, True, False, False, False, False, strKrit).Tables(0)
        Assert.DoesNotContain(dtOhne.Rows.Cast(Of DataRow), Function(r) CInt(r("LeistungenCode")) >= 900000)
        ' strKrit is passed by reference and filled with the selection text.
        Assert.Equal("Auswahl: Nur verr. Leistungen", strKrit)
    End Sub

    <Fact>
    Public Sub Fakturasaldo_WieDieMahnliste()
        Dim dt As New DataTable
        For Each strSpalte As String In {"Bill", "neg3", "pos3", "pay4", "pay5", "pay6"}
            dt.Columns.Add(strSpalte, GetType(Double))
        Next
        ' Payments (negative type 3) reduce, positive type 3 postings are subtracted too, 4 to 6 add.
        Assert.Equal(450, FrmAusFakUe.FakturaSaldo(dt.Rows.Add(1000, -200, 50, -300, DBNull.Value, DBNull.Value)))
        ' 100.004 - 100 leaves 0.004, which comes back as 0.
        Assert.Equal(0, FrmAusFakUe.FakturaSaldo(dt.Rows.Add(100.004, -100, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)))
    End Sub

    <Fact>
    Public Sub Projektauswahl_BereichInklusiveUndUmgekehrtLeer()
        Daten(9301, "PA1", {}, {})
        Daten(9302, "PA2", {}, {})
        Daten(9303, "PA3", {}, {})
        ' The result is a comma-separated list of project ids; it is sorted because the assertion
        ' does not rely on its order.
        Assert.Equal({"9301", "9302"}, ModuleAuswahl.ProjekteAuswahl(False, "PA1", "PA2", 0, "", "").Split(","c).OrderBy(Function(s) s).ToArray())
        ' From PA3 to PA1 is reversed and yields an empty string, not an error.
        Assert.Equal("", ModuleAuswahl.ProjekteAuswahl(False, "PA3", "PA1", 0, "", ""))
    End Sub

    <Fact>
    Public Sub ArbeitsstatistikMitarbeiter_ZeitbereichInklusiveUndProMitarbeiterSummiert()
        Sql("DELETE FROM mMitarbeiter WHERE MitarbeiterId = 9401",
            "INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen) VALUES (9401, 1, 1, 'ZZZ')")
        ' Quantities 1, 2, 4, 8, 16 make each sum show which rows counted: 4/30 (8) and 6/1 (16)
        ' lie outside May.
        Daten(9401, "ARB", {9401}, {"9401;1;100;0;0;2023-05-01;1", "9401;2;100;0;0;2023-05-31;1", "9401;4;100;0;0;2023-05-31;9401",
                                    "9401;8;100;0;0;2023-04-30;1", "9401;16;100;0;0;2023-06-01;9401"})
        Using mdi As New Hauptfenster
            mdi.Show()
            ' The window reads its criteria from its controls, so these are set before the
            ' statistic is read.
            Dim frm As New FrmAusArbMit With {.MdiParent = mdi}
            frm.Show()
            frm.CmbVonPro.Text = "ARB"
            frm.CmbBisPro.Text = "ARB"
            frm.DtpVonDat.Value = #5/1/2023#
            frm.DtpBisDat.Value = #5/31/2023#
            frm.RbAlle.Checked = True
            Dim dt As DataTable = frm.ArbeitsstatistikLesen("").Tables(0)
            Dim anzahl = dt.Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Kurzzeichen")), Function(r) CDbl(r("Anzahl")))
            ' Both ends of the period count, the days before and after do not.
            Assert.Equal(3, anzahl("ADMIN"))
            Assert.Equal(4, anzahl("ZZZ"))
            ' 3 x 100 = 300.
            Assert.Equal(300, CDbl(dt.Select("Kurzzeichen = 'ADMIN'")(0)("Betrag")))
            frm.Close()
        End Using
    End Sub

End Class
