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

    ''' <summary>
    ''' The invoice chooser of the exports (FrmFakturenUeFakturen) ticks invoices in its "gewählt"
    ''' column (mRechnung.Transfer): OK hands back only the ticked ones.
    ''' </summary>
    <Fact>
    Public Sub Auswahl_gibt_nur_die_gewaehlte_Faktura()
        Dim objFirma As New Firma()
        For Each intNr As Integer In {1, 2}
            Firma.Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, FakturenDatum, BuchungFibu) VALUES (" & intNr & ", 1, '1', 100, GETDATE(), '0')")
        Next
        Dim frm As FrmFakturenUeFakturen = Firma.Zeigen(New FrmFakturenUeFakturen With {.bolRechnungen = True})
        frm.DataGridFakturen.DisplayLayout.Rows(1).Cells(1).Value = True
        Firma.Aufruf(frm, "BtnOK_Click", frm, EventArgs.Empty)
        Assert.Equal("2", frm.strRechnungenGewaehlt)
        frm.Dispose()
    End Sub

End Class
