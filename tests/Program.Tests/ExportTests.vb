Imports Xunit
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

''' <summary>
''' The Topal debtor export: a project with an invoice is opened as a debtor in Topal (the
''' accounting stand-in writes what it gets to its journal) and the project keeps the debtor number.
''' Checking the invoice's projects again updates that debtor, with first and last name in place.
''' </summary>
Public Class ExportTests

    <Fact>
    Public Sub TopalDebitorWirdEroeffnetUndAmProjektVermerkt()
        Dim strJournal As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-accounting")
        Environment.SetEnvironmentVariable("ACCOUNTING_EXPORT_DIR", strJournal)
        If File.Exists(Path.Combine(strJournal, "Topal.txt")) Then File.Delete(Path.Combine(strJournal, "Topal.txt"))

        Anmelden()
        Sql("DELETE FROM mRechnung WHERE ProjekteId IN (SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'TOPALTEST')")
        Sql("DELETE FROM mProjekte WHERE ProjekteCode = 'TOPALTEST'")
        Sql("UPDATE mAdressen SET Name = @p0, Vorname = 'Anna', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1", "Muster Treuhand")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Mandat', 1, '0', 'TOPALTEST', 1)")
        Dim intProjekteId = CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'TOPALTEST'"))
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, BuchungFibu) VALUES (9001, @p0, '1', 540, '0')", intProjekteId)

        Using frm As New FrmFakturenExportDebiTopal
            Feld(Of Control)(frm, "TxtId").Text = "Mandant1"
            Feld(Of Control)(frm, "TxtUser").Text = "admin"
            Feld(Of Control)(frm, "TxtZahlBed").Text = "30"
            Assert.True(frm.TopalMandantOeffnen())

            Dim intDebiNr = frm.TopalDebitorErstellen(intProjekteId, "1100")

            Assert.True(intDebiNr >= 20000)
            Assert.Equal(intDebiNr, CInt(Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProjekteId)))
            Dim strTopal = File.ReadAllText(Path.Combine(strJournal, "Topal.txt"))
            Assert.Contains("Party", strTopal)
            Assert.Contains("Muster Treuhand", strTopal)
            Assert.Contains("Zürich", strTopal)

            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9001"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9001"
            frm.GetType().GetField("strAuswahlFakturen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, "")
            frm.PKTesten(False, "1100")
            Dim strDebitor = File.ReadAllLines(Path.Combine(strJournal, "Topal.txt")).Last(Function(z) z.Contains(vbTab & "Debtor" & vbTab))
            Assert.EndsWith(vbTab & "Anna" & vbTab & "Muster Treuhand", strDebitor)
        End Using
    End Sub

    ''' <summary>
    ''' The Buspro payment export over a number range: only the logged-in firm's payments are written
    ''' and marked as transferred; another firm's payment in the same range stays open.
    ''' </summary>
    <Fact>
    Public Sub BusproZahlungenNurDerEigenenFirmaWerdenTransferiert()
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "siemi-program-tests-buspro") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strOrdner)
        If File.Exists(strOrdner & "ExportSIEMI_BusproZahlungen.txt") Then File.Delete(strOrdner & "ExportSIEMI_BusproZahlungen.txt")

        Anmelden()
        Sql("DELETE FROM mRechnung WHERE FakturenNummer IN (9101, 9102)")
        Sql("DELETE FROM mProjekte WHERE ProjekteCode IN ('BUSPRO1', 'BUSPRO2')")
        Sql("UPDATE mAdressen SET FAdressenId = '1001', PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Eigene', 1, '0', 'BUSPRO1', 1)")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId) VALUES ('Andere', 2, '0', 'BUSPRO2', 1)")
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, ZahlungFibu) VALUES (9101, @p0, '3', 0, '0')",
            CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'BUSPRO1'")))
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, ZahlungFibu) VALUES (9102, @p0, '3', 0, '0')",
            CInt(Wert("SELECT ProjekteId FROM mProjekte WHERE ProjekteCode = 'BUSPRO2'")))

        Using frm As New FrmFakturenExportFibuZahlungenBuspro
            Feld(Of Control)(frm, "TxtOrdner").Text = strOrdner
            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9102"
            frm.GetType().GetField("strAuswahlFakturen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, "")
            ' The export's questions are answered with Yes.
            Using timer As New Timer With {.Interval = 300}
                AddHandler timer.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               f.DialogResult = DialogResult.Yes
                                           Next
                                       End Sub
                timer.Start()
                frm.GetType().GetMethod("BtnOK_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty})
            End Using
        End Using

        Assert.Equal("1", CStr(Wert("SELECT ZahlungFibu FROM mRechnung WHERE FakturenNummer = 9101")))
        Assert.Equal("0", CStr(Wert("SELECT ZahlungFibu FROM mRechnung WHERE FakturenNummer = 9102")))
    End Sub

End Class
