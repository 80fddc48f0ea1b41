Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FakturenJobsTests

    ''' <summary>
    ''' A foreign project (MWSTBerechnen 1) is invoiced without VAT: its whole amount is export
    ''' (MWSTB3), which the payment window splits as "Betrag Export". The discount and cash
    ''' discount lines lower it as they lower the total.
    ''' </summary>
    <Fact>
    Public Sub Exportbetrag_einer_Auslandfaktura_ist_ihr_Total()
        Dim objFirma As New Firma()
        gSIEMI_Linie = 1
        Firma.Rapport(1, 2, 1, 3, 150, 0)
        Dim frm As New FrmFakturenFakturierenProjekte With {.strRapporteId = "1", .strProjekteId = "2", .strMitarbeiterId = "1", .strLeistungenId = "1", .intFakNr = 1,
            .strJahr = "", .strKommentar = "", .dtVonDatum = Date.Today.AddDays(-30), .dtBisDatum = Date.Today, .dtFakDatum = Date.Today}
        Firma.Zeigen(frm)
        Assert.True(CBool(Firma.Aufruf(frm, "FncFakturaErstellen", "2", "1", "1", "1", 1, 2)))
        Assert.Equal(445.45, CDbl(Firma.Wert("SELECT FakturenBetrag FROM mRechnung WHERE FakturenNummer = 1")), 2)
        Assert.Equal(445.45, CDbl(Firma.Wert("SELECT MWSTB3 FROM mRechnung WHERE FakturenNummer = 1")), 2)
        frm.Dispose()
    End Sub

End Class
