Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

''' <summary>
''' Invoice 7 of project 1 (address ADMIN) with a payment, its document files, and the report
''' overview's lock while a report is entered.
''' </summary>
<Collection("rapporte")>
Public Class FakturenTests

    ''' <summary>
    ''' Both rows belong to invoice 7 of project 1 in currency 1 and are dated today. The date is
    ''' formatted with a fixed pattern, so the SQL literal does not follow the thread's de-CH
    ''' culture that Firma sets.
    ''' </summary>
    Private Shared Sub FakturaMitZahlung()
        Dim strDatum As String = "'" & Date.Today.ToString("yyyy-MM-dd") & "'"
        ' The payment is written first, so the invoice's own row gets FakturenId 2.
        Firma.Sql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, ProjekteId, WaehrungId) VALUES (7, '3', " & strDatum & ", 100, 0, 1, 1)")
        Firma.Sql("INSERT INTO mRechnung (FakturenNummer, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, ProjekteId, WaehrungId) VALUES (7, '1', " & strDatum & ", 300, 0, 1, 1)")
    End Sub

    <Fact>
    Public Sub Jede_Zeile_einer_Faktura_hat_ihre_Id()
        ' Constructing Firma builds a fresh catalog and sets the shared globals, so it must come
        ' before any SQL. The object itself is not used again.
        Dim objFirma As New Firma()
        FakturaMitZahlung()
        ' The payments window and the exports find a row by its FakturenId.
        Assert.Equal(2, LesenFakturenID(7))
    End Sub

    <Fact>
    Public Sub Rechnungszeilen_ohne_Zahlungen()
        Dim objFirma As New Firma()
        FakturaMitZahlung()
        ' Report 1 is on project 1 with service 1: 2 units at 150 with no discount, which makes
        ' 300.
        Firma.Rapport(1, 1, 1, 2, 150, 0)
        ' The update has no WHERE clause, so it ties every report to invoice 7 as an invoice line.
        ' Only one report exists at this point.
        Firma.Sql("UPDATE mRapporte SET FakturenArt = '1', FakturenNummer = 7")
        Dim frm As New FrmFakturenBearbeiten()
        ' SQLFakturaDetail is reached through reflection. It returns SQL text, which is then run
        ' against the test catalog.
        Dim strSQL As String = CStr(Firma.Aufruf(frm, "SQLFakturaDetail", "", "7", Date.Today, 1, ""))
        Dim tbl As New DataTable()
        Using da As New SqlDataAdapter(strSQL, myConnectionString)
            da.Fill(tbl)
        End Using
        ' Invoice 7 has a payment of 100 and an invoice row of 300. The single row of 300 shows
        ' that the payment row is left out.
        Assert.Equal(1, tbl.Rows.Count)
        Assert.Equal(300.0, CDbl(tbl.Rows(0)("FakturenBetrag")), 2)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Rechnungszeile_ohne_Rabatt_zaehlt_voll()
        Dim objFirma As New Firma()
        FakturaMitZahlung()
        Firma.Rapport(1, 1, 1, 2, 150, 0)
        ' Rabatt is set to NULL, not 0, so this covers a report whose discount was never filled
        ' in.
        Firma.Sql("UPDATE mRapporte SET FakturenArt = '1', FakturenNummer = 7, Rabatt = NULL")
        Dim frm As New FrmFakturenBearbeiten()
        Dim ds As New DataSet()
        Using da As New SqlDataAdapter(CStr(Firma.Aufruf(frm, "SQLFakturaDetail", "", "7", Date.Today, 1, "")), myConnectionString)
            da.Fill(ds)
        End Using
        ' BillingCalculations writes into the Word body, so the form is given an empty body first.
        Firma.Setzen(frm, "_WordBody", New DocumentFormat.OpenXml.Wordprocessing.Body())
        ' The invoice lines of the document: 2 hours at 150 without discount.
        Dim args() As Object = {ds, "", 0.0, 0.0, False, Nothing, False}
        ' The args array itself is passed on, and MethodInfo.Invoke copies ByRef results back into
        ' it. args(2) therefore holds the computed total: 2 × 150 = 300, with no discount taken
        ' off.
        Firma.Aufruf(frm, "BillingCalculations", args)
        Assert.Equal(300.0, CDbl(args(2)), 2)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Rechnungszeile_mit_zwei_fetten_Spalten()
        Dim frm As New FrmFakturenBearbeiten()
        Dim objBody As New DocumentFormat.OpenXml.Wordprocessing.Body()
        Firma.Setzen(frm, "_WordBody", objBody)
        ' Each column text starts with %. The assertion expects the two texts without the mark, in
        ' column order.
        frm.ZeileSchreibenXML(2, {"%Total", "%100.00"}, 10, {0, 100}, {0, 2})
        Assert.Equal("Total|100.00", String.Join("|", objBody.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Text)().Select(Function(t) t.Text)))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Akonto_schliesst_mit_leerem_Nummernkreis()
        Dim objFirma As New Firma()
        ' Firma's seed has no Akonto service, so service 800100 is added here with LeistungenId
        ' 20.
        Firma.Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, Faktor, MWSTId, Status) VALUES (20, 800100, 'Akonto', 1, '0', 'Fr.', 1, 1, '0')")
        Dim frm As FrmFakturenAkonto = Firma.Zeigen(New FrmFakturenAkonto())
        Firma.Feld(frm, "UneFakNrKreisVon").Text = ""
        ' The test passes as long as the Closing handler does not throw with an empty range start.
        ' Finally still disposes the form if it does throw.
        Try
            Firma.Aufruf(frm, "FrmFakturenAkonto_Closing", frm, New ComponentModel.CancelEventArgs())
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Rechnungsdokumente_werden_geloescht()
        Dim objFirma As New Firma()
        FakturaMitZahlung()
        ' The folder takes the catalog's random name, so each Firma gets its own document tree.
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), myDB)
        Directory.CreateDirectory(Path.Combine(strOrdner, "ADMIN", "Fakturen"))
        ' The files sit under the main path, then the user short name ADMIN set by Firma, then
        ' Fakturen.
        gstrHauptPfad = strOrdner & Path.DirectorySeparatorChar
        ' The names the invoice document writes (Gem.Faktura_Erstellen).
        For Each strName As String In {"RE7.DOCX", "RE7PDF.DOCX", "RE7.PDF", "RE7LL.PDF"}
            File.WriteAllText(Path.Combine(strOrdner, "ADMIN", "Fakturen", strName), "")
        Next
        ' All four document names of invoice 7 are expected to be gone afterwards.
        FakturaDateienLoeschen(7)
        Assert.Empty(Directory.GetFiles(Path.Combine(strOrdner, "ADMIN", "Fakturen")))
        Directory.Delete(strOrdner, True)
    End Sub

    ''' <summary>
    ''' The QR slip alone (Fakturen bearbeiten, EZ) of invoice 7 for a debtor in Germany: the creditor,
    ''' the company's bank account in Zuerich, keeps the company's country CH and the debtor its DE.
    ''' </summary>
    <Fact>
    Public Sub QR_Einzahlungsschein_Kreditor_im_Land_der_Firma()
        Dim objFirma As New Firma()
        FakturaMitZahlung()
        ' Bank 1 holds the creditor's account and address that go onto the slip.
        Firma.Sql("INSERT INTO dBank (BankId, FirmaId, ESR, IBAN, UID, KundenName, KundenStrasse, KundenHausnummer, KundenPLZ, KundenOrt) VALUES (1, 1, '123456', 'CH4431999123000889012', 'CHE-123.456.789', 'Firma', 'Weg', '1', '8000', 'Zuerich')")
        ' Every invoice row, payment included, is linked to bank 1.
        Firma.Sql("UPDATE mRechnung SET BankId = 1")
        ' Address 1 is the address of project 1, so this makes the debtor German.
        Firma.Sql("UPDATE mAdressen SET Land = 'DE', PLZ = '10115', Ort = 'Berlin' WHERE AdressenId = 1")
        ' Wurzel finds the repository so the shipped templates can be copied in.
        Dim strWurzel As String = Firma.Wurzel()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), myDB)
        Directory.CreateDirectory(Path.Combine(strOrdner, "Vorlagen"))
        For Each strDatei As String In {Path.Combine("branevo.SIEMI2023.Rapporte", "src", "Vorlagen", "SIEMI.DOCX"), Path.Combine("SIEMI2023", "src", "Auswertungen", "Einzahlungsschein.lst")}
            File.Copy(Path.Combine(strWurzel, strDatei), Path.Combine(strOrdner, "Vorlagen", Path.GetFileName(strDatei)))
        Next
        ' The copied ini switches QR on and sets ESR to the same number as the bank row. The
        ' replacement only matches when the two keys stand on consecutive lines separated by a
        ' line feed.
        File.WriteAllText(Path.Combine(strOrdner, "Vorlagen", "Rechnung.ini"), File.ReadAllText(Path.Combine(strWurzel, "branevo.SIEMI2023.Rapporte", "src", "Vorlagen", "Rechnung.ini")).Replace("QR=0" & vbLf & "ESR=0", "QR=1" & vbLf & "ESR=123456"))
        ' The report lookup takes the slip from the Vorlagen folder beside the documents' path.
        Firma.Sql("UPDATE mFirma2012 SET PfadDokumente = '" & strOrdner & "\'")
        gstrHauptPfad = strOrdner & "\"
        Dim frm As FrmFakturenBearbeiten = Firma.Zeigen(New FrmFakturenBearbeiten())
        Firma.Feld(frm, "UneVonFakNr").Text = "7"
        Firma.Feld(frm, "UneVorlage").Text = "Rechnung.ini"
        Firma.Feld(frm, "CbEZ").Checked = True
        ' MitMeldungen answers any message box, so BtnOK_Click does not wait on a dialog.
        Firma.MitMeldungen(Sub() Firma.Aufruf(frm, "BtnOK_Click", frm, EventArgs.Empty))
        frm.Dispose()
        Dim strSchein As String = File.ReadAllText(Path.Combine(strOrdner, "ADMIN", "Fakturen", "RE7EZ.PDF"))
        ' The folder is removed before the assertions, so a failing assertion leaves no files
        ' behind.
        Directory.Delete(strOrdner, True)
        ' The payload's lines stand side by side in the report's text: creditor, then debtor.
        Assert.Contains(" S Firma Weg 1 8000 Zuerich CH ", strSchein)
        Assert.Contains(" 10115 Berlin DE QRR ", strSchein)
    End Sub

    <Fact>
    Public Sub Report_Rechnung_hat_ihre_Vorlage()
        Dim strWurzel As String = Firma.Wurzel()
        ' The Texte section, key tLLVorlage, of the shipped ini names the list file that the
        ' report uses.
        Dim strLst As String = INIFileInteropVB.INIWrapper.GetINIValue(Path.Combine(strWurzel, "branevo.SIEMI2023.Rapporte", "src", "Vorlagen", "Rechnung.ini"), "Texte", "tLLVorlage")
        Assert.True(File.Exists(Path.Combine(strWurzel, "SIEMI2023", "src", "Auswertungen", strLst)))
    End Sub

    <Fact>
    Public Sub Rapporte_Uebersicht_wird_nach_Speichern_und_Abbrechen_frei()
        Dim objFirma As New Firma()
        Dim frm As FrmRapporteUebersicht = Firma.Zeigen(New FrmRapporteUebersicht())
        Dim pnl As Control = Firma.Feld(frm, "PanelUebersicht")
        Firma.Feld(frm, "CmbProjekteCode").Text = "P1"
        ' The project must be chosen before PopulateLeistungen, so the service list is filled and
        ' SelectedIndex 0 exists.
        Firma.Aufruf(frm, "SetProjekteNummerItem")
        Firma.Aufruf(frm, "PopulateLeistungen")
        Firma.Feld(frm, "CmbLeistungsCode").SelectedIndex = 0
        Firma.Feld(frm, "UneAnzahl").Value = 2
        ' A changed field locks the overview, as the form's change handlers do.
        Firma.Aufruf(frm, "SeiteGeaendert")
        Assert.False(pnl.Enabled)
        ' Saving writes one report and unlocks the overview.
        Firma.Aufruf(frm, "BtnNeuSave_Click", frm, EventArgs.Empty)
        Assert.Equal(1, CInt(Firma.Wert("SELECT COUNT(*) FROM mRapporte")))
        Assert.True(pnl.Enabled)
        Firma.Aufruf(frm, "SeiteGeaendert")
        Assert.False(pnl.Enabled)
        ' Quitting without saving must unlock the overview too.
        Firma.Aufruf(frm, "BtnQuit_Click", frm, EventArgs.Empty)
        Assert.True(pnl.Enabled)
        frm.Dispose()
    End Sub

End Class
