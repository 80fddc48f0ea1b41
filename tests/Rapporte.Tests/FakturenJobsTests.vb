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

    ''' <summary>
    ''' The ESR import (FrmFakturenZahlungenESR) books the payment of a camt.054 file on the invoice
    ''' its reference names; a following payment that carries only a free text is not booked on
    ''' that invoice too.
    ''' </summary>
    <Fact>
    Public Sub Esr_Zahlung_ohne_Referenz_bucht_nicht_auf_die_vorige_Faktura()
        Dim objFirma As New Firma()
        Firma.Sql("INSERT INTO dBank (BankCode, BankNummer, Bank, BankFlag, FirmaId) VALUES (100, '1020', 'Hausbank', '1', 1)")
        Firma.Sql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, ProjekteId, WaehrungId, MWSTB1, MWSTB2, MWSTB3) VALUES (7, '1', '" & Date.Today.ToString("yyyy-MM-dd") & "', 324.3, 0, 1, 1, 24.3, 0, 0)")
        Dim strDatei As String = IO.Path.Combine(IO.Path.GetTempPath(), "camt_" & Guid.NewGuid().ToString("N") & ".xml")
        Dim strTag As String = Date.Today.ToString("yyyy-MM-dd")
        IO.File.WriteAllText(strDatei, "<Document><BkToCstmrDbtCdtNtfctn><GrpHdr><MsgId>M1</MsgId><CreDtTm>" & strTag & "</CreDtTm></GrpHdr><Ntfctn>" _
            & "<Ntry><Amt>150.00</Amt><ValDt><Dt>" & strTag & "</Dt></ValDt><NtryDtls>" _
            & "<TxDtls><Amt>100.00</Amt><RmtInf><Strd><CdtrRefInf><Ref>000000000000000000070000010</Ref></CdtrRefInf></Strd></RmtInf></TxDtls>" _
            & "<TxDtls><Amt>50.00</Amt><RmtInf><Ustrd>Rechnung 7</Ustrd></RmtInf></TxDtls>" _
            & "</NtryDtls></Ntry></Ntfctn></BkToCstmrDbtCdtNtfctn></Document>")
        Dim frm As FrmFakturenZahlungenESR = Firma.Zeigen(New FrmFakturenZahlungenESR())
        Firma.Feld(frm, "CbVorschau").Checked = False
        Firma.Feld(frm, "TxtFileName").Text = strDatei
        Try
            Firma.Aufruf(frm, "BtnOK_Click", frm, EventArgs.Empty)
        Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ComponentModel.Win32Exception
            ' Mono cannot open the written protocol with its program.
        End Try
        Assert.Equal(100.0, CDbl(Firma.Wert("SELECT SUM(FakturenBetrag) FROM mRechnung WHERE FakturenNummer = 7 AND FakturenArt = '3'")), 2)
        frm.Dispose()
    End Sub

End Class
