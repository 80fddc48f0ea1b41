Imports System.IO
Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' Jobs of the reports menu that were mended: the payroll export, the copy of chosen reports and the
''' project preview in the window list.
''' </summary>
<Collection("rapporte")>
Public Class RapporteJobsTests

    ''' <summary>
    ''' The payroll export of the monthly wages' hours up to today, every question answered with Yes:
    ''' the line the file holds.
    ''' </summary>
    Private Shared Function Lohnexport() As String
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "lohn_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        ' Every question is answered with Yes, every note closed.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType().Name.Contains("MessageBox") Then f.DialogResult = DialogResult.Yes : Exit For
                                 Next
                             End Sub
        tmr.Start()
        Dim frm As FrmRapporteExportLohn = Firma.Zeigen(New FrmRapporteExportLohn())
        Firma.Feld(frm, "txtOrdner").Text = strOrdner
        Firma.Feld(frm, "cbMonatsloehne").Checked = True
        Firma.Feld(frm, "cbStunden").Checked = True
        Firma.Feld(frm, "dtpBisDat").Value = Date.Today
        Firma.Feld(frm, "btnOK").PerformClick()
        tmr.Stop()
        frm.Dispose()
        Return File.ReadAllText(Directory.GetFiles(strOrdner)(0)).Trim(ChrW(&HFEFF), ChrW(13), ChrW(10))
    End Function

    <Fact>
    Public Sub Lohnexport_zaehlt_Stunden_einer_Leistung_mit_zwei_Faktoren_einmal()
        Dim objFirma As New Firma()
        Firma.Sql("UPDATE mFirma2012 SET Lohnartenschluessel_m = 1000 WHERE Version = 2020")
        ' 4 hours at factor 1 and 2 hours at factor 0.8 (as "Leistungsfaktor anpassen" leaves them).
        Firma.Rapport(1, 1, 1, 4, 150, 0)
        Firma.Rapport(2, 1, 1, 2, 150, 0)
        Firma.Sql("UPDATE mRapporte SET LeistungenFaktor = 0.8 WHERE RapporteId = 2")
        Assert.Equal("0,1000,6,,,,,,", Lohnexport())
        Assert.Equal(2, CInt(Firma.Wert("SELECT COUNT(*) FROM mRapporte WHERE LohnFlag = '1'")))
    End Sub

    <Fact>
    Public Sub Lohnexport_schreibt_die_letzte_Gruppe_in_die_Spalte_ihres_Ansatzes()
        Dim objFirma As New Firma()
        Firma.Sql("UPDATE mFirma2012 SET Lohnartenschluessel_m = 1000 WHERE Version = 2020")
        ' Two hour services of a monthly wage go to the company's monthly key, one group; its first
        ' service is paid by rate (fourth field), the one read last is not.
        Firma.Sql("UPDATE mLeistungen SET LohnAnsatz = 1 WHERE LeistungenId = 1")
        Firma.Rapport(1, 1, 1, 4, 150, 0)
        Firma.Rapport(2, 1, 7, 2, 150, 0)
        Assert.Equal("0,1000,,6,,,,,", Lohnexport())
    End Sub

    <Fact>
    Public Sub Lohnexport_liest_nur_die_Mitarbeiter_dieser_Firma()
        Dim objFirma As New Firma()
        Firma.Sql("UPDATE mFirma2012 SET Lohnartenschluessel_m = 1000 WHERE Version = 2020")
        ' The other company's employee has the same code, so it lies in the chosen range.
        Firma.Sql("INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, Status, Stundenlohn, Monatslohn, Personalnummer) VALUES (2, 2, 1, 'ADMIN', '0', 0, 1, 7)")
        Firma.Rapport(1, 1, 1, 4, 150, 0)
        Firma.Rapport(2, 1, 1, 2, 150, 0)
        Firma.Sql("UPDATE mRapporte SET MitarbeiterId = 2 WHERE RapporteId = 2")
        Assert.Equal("0,1000,4,,,,,,", Lohnexport())
        Assert.Equal(1, CInt(Firma.Wert("SELECT COUNT(*) FROM mRapporte WHERE LohnFlag = '1'")))
    End Sub

    <Fact>
    Public Sub Lohnexport_vermerkt_das_Transferdatum_nur_bei_dieser_Firma()
        Dim objFirma As New Firma()
        Firma.Sql("UPDATE mFirma2012 SET Lohnartenschluessel_m = 1000 WHERE Version = 2020")
        Firma.Sql("INSERT INTO mFirma2012 (Firma2012Id, FirmaId, FirmaName, Version) VALUES (3, 2, 'Andere', 2020)")
        Firma.Rapport(1, 1, 1, 4, 150, 0)
        Lohnexport()
        Assert.Equal(DBNull.Value, Firma.Wert("SELECT LohnDatumAbrechnung FROM mFirma2012 WHERE FirmaId = 2"))
    End Sub

    <Fact>
    Public Sub Lohnexport_schreibt_Dezimalstellen_mit_Punkt_in_jeder_Sprache()
        Dim objFirma As New Firma()
        Firma.Sql("UPDATE mFirma2012 SET Lohnartenschluessel_m = 1000 WHERE Version = 2020")
        Firma.Rapport(1, 1, 1, 1.5, 150, 0)
        Dim objKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Assert.Equal("0,1000,1.5,,,,,,", Lohnexport())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = objKultur
        End Try
    End Sub

    <Fact>
    Public Sub Kopieren_zeigt_den_Mitarbeiter_der_Quelle()
        Dim objFirma As New Firma()
        gRapporteKurzzF = "ADMIN" : gRapporteNrF = "20260105"
        Dim frm As New FrmRapporteAuswahlKopieren With {.strRapporteIds = "1"}
        frm.PopulateDaten()
        Assert.Equal("ADMIN", Firma.Feld(frm, "TxtVonMit").Text)
        frm.Dispose()
    End Sub

    ''' <summary>The main window's window list, as MdiSIEMI builds it from its children's titles.</summary>
    Private Class Hauptfenster
        Inherits Form
        Implements branevo.SIEMI2023.Common.IFormAction
        Public Fensterliste As New List(Of String)
        Public Sub New()
            IsMdiContainer = True
        End Sub
        Public Sub MdiFensterDarstellen(strFenster As String) Implements branevo.SIEMI2023.Common.IFormAction.MdiFensterDarstellen
            Fensterliste = MdiChildren.Select(Function(f) f.Text).ToList()
        End Sub
        Public Sub RapportErfassungAnzeigen() Implements branevo.SIEMI2023.Common.IFormAction.RapportErfassungAnzeigen
        End Sub
        Public Sub PendenzenListeAnzeigen() Implements branevo.SIEMI2023.Common.IFormAction.PendenzenListeAnzeigen
        End Sub
        Public Sub Zugriffsrechte() Implements branevo.SIEMI2023.Common.IFormAction.Zugriffsrechte
        End Sub
        Public Sub AnzeigeAktuallisieren() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeAktuallisieren
        End Sub
        Public Sub AnzeigeSchnittstelle() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeSchnittstelle
        End Sub
        Public Sub AnzeigeFarbe() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeFarbe
        End Sub
    End Class

    <Fact>
    Public Sub Projektvorschau_steht_in_der_Fensterliste()
        Dim objFirma As New Firma()
        Firma.Rapport(1, 1, 1, 4, 150, 0)
        Dim mdi As New Hauptfenster()
        mdi.Show()
        Dim frm As New FrmRapporteUebersicht With {.MdiParent = mdi}
        gProVorschauAusEin = True
        Firma.Aufruf(frm, "LetzteProjektLeistungenAnzeigen", 1)
        gProVorschauAusEin = False
        Assert.Contains("Letzte Rapporteinträge für P1", mdi.Fensterliste)
        mdi.Dispose()
    End Sub

    <Fact>
    Public Sub Zeit_ueber_Mitternacht_wird_voll_gezaehlt_und_eine_ungueltige_Zeit_gemeldet()
        Dim objFirma As New Firma()
        Dim frm As FrmRapporteUebersicht = Firma.Zeigen(New FrmRapporteUebersicht())
        ' 22:00 to 02:01 is 4 h 1 min, rounded up to whole 3 minutes: 4 h 3 min.
        Firma.Feld(frm, "TxtZeitVon").Text = "22:00"
        Firma.Feld(frm, "TxtZeitBis").Text = "02:01"
        Firma.Aufruf(frm, "ZeitBerechnen")
        Assert.Equal(4.05, CDbl(Firma.Feld(frm, "UneAnzahl").Value), 6)
        ' A typed time that is none is answered with the program's message, not an exception.
        Firma.Feld(frm, "TxtZeitBis").Text = "25:99"
        Assert.Contains("Bitte gültige Zeit erfassen!", Firma.MitMeldungen(Sub() Firma.Aufruf(frm, "ZeitBerechnen")))
        frm.Dispose()
    End Sub

End Class
