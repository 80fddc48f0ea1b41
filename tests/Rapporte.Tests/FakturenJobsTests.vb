Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FakturenJobsTests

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
