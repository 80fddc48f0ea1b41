Imports branevo.SIEMI2023.Rapporte
Imports System.IO
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FakturierenTests

    ''' <summary>
    ''' Several projects chosen with the services 100100 only, the foreign project 2 (no VAT) invoiced:
    ''' the small-expense flat rate, discount and cash discount lines that the invoice adds (700000,
    ''' 700300, 700400, 1 % each) are counted in its total and belong to it, and its whole amount is
    ''' export (MWSTB3, the payment window's "Betrag Export"), lowered by the discounts as the total is.
    ''' </summary>
    <Fact>
    Public Sub Zusatzleistungen_gehoeren_zur_Faktura()
        Dim objFirma As New Firma()
        gSIEMI_Linie = 1
        Firma.Rapport(1, 2, 1, 3, 150, 0)
        Dim frm As New FrmFakturenFakturierenProjekte With {.strRapporteId = "1", .strProjekteId = "1,2", .strMitarbeiterId = "1", .strLeistungenId = "1", .intFakNr = 1,
            .strJahr = "", .strKommentar = "", .dtVonDatum = Date.Today.AddDays(-30), .dtBisDatum = Date.Today, .dtFakDatum = Date.Today}
        Firma.Zeigen(frm)
        Assert.True(CBool(Firma.Aufruf(frm, "FncFakturaErstellen", "2", "1", "1", "1", 1, 2)))
        Assert.Equal(445.45, CDbl(Firma.Wert("SELECT FakturenBetrag FROM mRechnung WHERE FakturenNummer = 1")), 2)
        Assert.Equal(445.45, CDbl(Firma.Wert("SELECT MWSTB3 FROM mRechnung WHERE FakturenNummer = 1")), 2)
        Assert.Equal(4, CInt(Firma.Wert("SELECT COUNT(*) FROM mRapporte WHERE FakturenNummer = 1 AND FakturenArt = '1'")))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A project billed in euros (factor 0.9 to the francs): the invoice and its reports carry the
    ''' project's currency and factor, and the invoice its total in euros.
    ''' </summary>
    <Fact>
    Public Sub Faktura_in_der_Waehrung_des_Projekts()
        Dim objFirma As New Firma()
        gSIEMI_Linie = 1
        Firma.Sql("INSERT INTO mWaehrung (WaehrungId, FirmaId, Code, Faktor, WaehrungFlag) VALUES (2, 1, 'EUR', 0.9, 0)")
        Firma.Sql("UPDATE mProjekte SET WaehrungId = 2 WHERE ProjekteId = 1")
        Firma.Rapport(1, 1, 1, 3, 150, 0)
        Dim frm As New FrmFakturenFakturierenProjekte With {.strRapporteId = "1", .strProjekteId = "1", .strMitarbeiterId = "1", .strLeistungenId = "1", .intFakNr = 1,
            .strJahr = "", .strKommentar = "", .dtVonDatum = Date.Today.AddDays(-30), .dtBisDatum = Date.Today, .dtFakDatum = Date.Today}
        Firma.Zeigen(frm)
        Assert.True(CBool(Firma.Aufruf(frm, "FncFakturaErstellen", "1", "1", "1", "1", 1, 1)))
        frm.Dispose()
        Assert.Equal(2, CInt(Firma.Wert("SELECT WaehrungId FROM mRechnung WHERE FakturenNummer = 1")))
        Assert.Equal(Math.Round(CDbl(Firma.Wert("SELECT FakturenBetrag FROM mRechnung WHERE FakturenNummer = 1")) * 0.9, 2),
                     CDbl(Firma.Wert("SELECT FakturenBetragFW FROM mRechnung WHERE FakturenNummer = 1")), 2)
        Assert.Equal({2, 0.9}, {CDbl(Firma.Wert("SELECT WaehrungId FROM mRapporte WHERE RapporteId = 1")), CDbl(Firma.Wert("SELECT WaehrungFaktor FROM mRapporte WHERE RapporteId = 1"))})
    End Sub

    ''' <summary>
    ''' The same special line (service 2, the small-expense flat rate of project 1) saved twice in one
    ''' second, as the per-report invoicing loop can: each save returns its own report, the newer one last.
    ''' </summary>
    <Fact>
    Public Sub Spezialleistung_gibt_ihren_eigenen_Rapport_zurueck()
        Dim objFirma As New Firma()
        Dim frm As New FrmFakturenFakturierenProjekte With {.strJahr = ""}
        ' Both saves start early in a second, so they carry the same time stamp.
        Do While Date.Now.Millisecond > 300 : Threading.Thread.Sleep(10) : Loop
        Dim intErste As Integer = CInt(Firma.Aufruf(frm, "SpezialleistungenSpeichern", Date.Today, 1, 2, 1.0, 5.0, 1))
        Assert.Equal(intErste + 1, CInt(Firma.Aufruf(frm, "SpezialleistungenSpeichern", Date.Today, 1, 2, 1.0, 5.0, 1)))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Invoicing open work closed with the start of its number range cleared: it closes, and the
    ''' range is kept as 0 to 0.
    ''' </summary>
    <Fact>
    Public Sub Schliessen_mit_geleertem_Nummernkreis()
        Dim objFirma As New Firma()
        Firma.Rapport(1, 1, 1, 3, 150, 0)
        Dim frm As FrmFakturenFakturieren = Firma.Zeigen(New FrmFakturenFakturieren())
        Firma.Feld(frm, "UneFakNrKreisBis").Text = "5999"
        Firma.Feld(frm, "UneFakNrKreisVon").Text = ""
        frm.Close()
        Using objReg As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenFakturieren")
            Assert.Equal({0, 0}, {CInt(objReg.GetValue("VonFakturaNrKreis")), CInt(objReg.GetValue("BisFakturaNrKreis"))})
        End Using
    End Sub

    ''' <summary>
    ''' The invoice document (Fakturen bearbeiten, Worddatei) of invoice 1 written from the shipped
    ''' Rechnung.ini and SIEMI.DOCX: every total line carries its label from the template.
    ''' </summary>
    <Fact>
    Public Sub Rechnungsdokument_beschriftet_jedes_Total()
        Dim objFirma As New Firma()
        gSIEMI_Linie = 1
        ' Normal rate (VAT code 3): 8.1 % up to 2023 and from 2024, as in the seed.
        Firma.Sql("INSERT INTO dMWST (Mwstid, MWSTCode, Satz, VonDatumSatz, BisDatumSatz, Satz2, vonDatumSatz2, BisDatumSatz2, InklExkl, FirmaId) VALUES (3, 3, 7.7, '01.01.2018', '31.12.2023', 8.1, '01.01.2024', '31.12.2099', 'E', 1)")
        Firma.Sql("UPDATE mLeistungen SET MWSTId = 3")
        Firma.Rapport(1, 1, 1, 3, 150, 0, 3)
        Dim frmFak As New FrmFakturenFakturierenProjekte With {.strRapporteId = "1", .strProjekteId = "1", .strMitarbeiterId = "1", .strLeistungenId = "1", .intFakNr = 1,
            .strJahr = "", .strKommentar = "", .dtVonDatum = Date.Today.AddDays(-30), .dtBisDatum = Date.Today, .dtFakDatum = Date.Today}
        Firma.Zeigen(frmFak)
        Assert.True(CBool(Firma.Aufruf(frmFak, "FncFakturaErstellen", "1", "1", "1", "1", 1, 1)))
        frmFak.Dispose()
        Dim strWurzel As String = Firma.Wurzel()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), myDB)
        Directory.CreateDirectory(Path.Combine(strOrdner, "Vorlagen"))
        For Each strName As String In {"Rechnung.ini", "SIEMI.DOCX"}
            File.Copy(Path.Combine(strWurzel, "branevo.SIEMI2023.Rapporte", "src", "Vorlagen", strName), Path.Combine(strOrdner, "Vorlagen", strName))
        Next
        Firma.Sql("UPDATE mFirma2012 SET PfadDokumente = '" & strOrdner & "/'")
        gstrHauptPfad = strOrdner & "/"
        Dim frm As FrmFakturenBearbeiten = Firma.Zeigen(New FrmFakturenBearbeiten())
        Firma.Feld(frm, "UneVonFakNr").Text = "1"
        Firma.Feld(frm, "UneVorlage").Text = "Rechnung.ini"
        Firma.Feld(frm, "URbWord").Checked = True
        ' Mono cannot open the written document with its program; the form says so and goes on.
        Firma.MitMeldungen(Sub() Firma.Aufruf(frm, "BtnOK_Click", frm, EventArgs.Empty))
        frm.Dispose()
        Dim lstTotale As New List(Of String)
        Using doc As DocumentFormat.OpenXml.Packaging.WordprocessingDocument = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(Path.Combine(strOrdner, "ADMIN", "Fakturen", "RE1.DOCX"), False)
            For Each objAbsatz In doc.MainDocumentPart.Document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)()
                Dim lstTexte As List(Of String) = objAbsatz.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Text)().Select(Function(t) t.Text).ToList()
                If lstTexte.Contains("CHF") Then lstTotale.Add(String.Join("|", lstTexte))
            Next
            Assert.Contains("Zahlbar innert 30 Tagen.", doc.MainDocumentPart.Document.Body.InnerText)
        End Using
        Directory.Delete(strOrdner, True)
        Assert.Contains("MWST|445.45|CHF|36.10", lstTotale)
        Assert.Equal("Total inkl. MWST|CHF|481.55", lstTotale.Last())
        Assert.DoesNotContain(lstTotale, Function(strZeile) strZeile.StartsWith("|") OrElse strZeile.StartsWith("0|"))
    End Sub

End Class
