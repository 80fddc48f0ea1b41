Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

''' <summary>
''' The rules the invoice jobs rest on: the amount with VAT per VAT code, rounded to 5 cents,
''' and the payment state of an invoice.
''' </summary>
<Collection("rapporte")>
Public Class RegelnTests

    ''' <summary>
    ''' 2 hours at 150 with 10 % discount: exclusive VAT 8.1 % adds the tax (291.87 rounds to
    ''' 291.85), inclusive VAT and a project abroad keep 270.
    ''' </summary>
    <Theory>
    <InlineData(1, 1, 1, 291.85)>
    <InlineData(1, 7, 2, 270.0)>
    <InlineData(2, 1, 1, 270.0)>
    Public Sub Mwst_Betrag_je_Code_rundet_auf_5_Rappen(ByVal intProjekt As Integer, ByVal intLeistung As Integer, ByVal intMwstCode As Short, ByVal dblErwartet As Double)
        Dim objFirma As New Firma()
        Firma.Rapport(1, intProjekt, intLeistung, 2, 150, 10, intMwstCode)
        Firma.Sql("UPDATE mRapporte SET FakturenArt = '1', FakturenNummer = 5")
        Dim frm As New FrmFakturenBearbeiten()
        Dim strBetrag As String = frm.MWST_Saetze_BetragLesen("5", intMwstCode, Date.Today.AddDays(-1), Date.Today.AddDays(1))
        Assert.Equal(dblErwartet, CDbl(strBetrag), 2)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The amount of a report line follows its service code: hours at their rate less discount,
    ''' a reduction (700200-700499) as minus the quantity, an advance (800000-899999) negative
    ''' without a rate.
    ''' </summary>
    <Fact>
    Public Sub Betrag_einer_Leistung_folgt_dem_Leistungscode()
        Dim objFirma As New Firma()
        Firma.Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, Faktor, MWSTId, Status) VALUES (20, 800100, 'Akonto', 1, '0', 'Fr.', 1, 1, '0')")
        Firma.Rapport(1, 1, 1, 2, 150, 10)
        Firma.Rapport(2, 1, 4, 50, 0, 0)
        Firma.Rapport(3, 1, 20, 500, 0, 0)
        Dim frm As FrmRapporteSuchen = Firma.Zeigen(New FrmRapporteSuchen())
        Firma.Aufruf(frm, "BtnSuchen_Click", frm, EventArgs.Empty)
        Dim dicBetrag As New Dictionary(Of Integer, Double)
        For Each objRow In Firma.Feld(frm, "DataGridRapport").Rows
            dicBetrag(CInt(objRow.Cells(0).Value)) = CDbl(objRow.Cells(10).Value)
        Next
        Assert.Equal(270.0, dicBetrag(1), 2)
        Assert.Equal(-50.0, dicBetrag(2), 2)
        Assert.Equal(-500.0, dicBetrag(3), 2)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A payment booked on an invoice of 324.30 leaves the rest open; the second one settles it.
    ''' </summary>
    <Fact>
    Public Sub Zahlung_vermindert_den_offenen_Betrag()
        Dim objFirma As New Firma()
        Firma.Sql("INSERT INTO dBank (BankCode, BankNummer, Bank, BankFlag, FirmaId) VALUES (100, '1020', 'Hausbank', '1', 1)")
        Firma.Sql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, ProjekteId, WaehrungId, MWSTB1, MWSTB2, MWSTB3) VALUES (7, '1', '" & Date.Today.ToString("yyyy-MM-dd") & "', 324.3, 0, 1, 1, 24.3, 0, 0)")
        Assert.Equal(324.3, SaldoFaktura(7), 2)
        For Each dblZahlung As Double In New Double() {300, 24.3}
            Dim frm As FrmFakturenZahlungenBearbeiten = Firma.Zeigen(New FrmFakturenZahlungenBearbeiten())
            frm.DatenNeu()
            Firma.Feld(frm, "UneFakNr").Value = 7
            Firma.Feld(frm, "CmbBanken").SelectedIndex = 0
            Firma.Feld(frm, "UneAnzahl").Value = dblZahlung
            Firma.Aufruf(frm, "BtnSpeichern_Click", frm, EventArgs.Empty)
            frm.Dispose()
        Next
        Assert.Equal(2, CInt(Firma.Wert("SELECT COUNT(*) FROM mRechnung WHERE FakturenNummer = 7 AND FakturenArt = '3'")))
        Assert.Equal(0.0, SaldoFaktura(7), 2)
    End Sub

End Class
