Imports branevo.SIEMI2023.Rapporte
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

End Class
