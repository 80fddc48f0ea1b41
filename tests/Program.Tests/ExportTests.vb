Imports Xunit
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

''' <summary>
''' The Topal debtor export: a project with an invoice is opened as a debtor in Topal (the
''' accounting stand-in writes what it gets to its journal) and the project keeps the debtor number.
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
        Sql("UPDATE mAdressen SET Name = @p0, PLZ = '8000', Ort = 'Zürich' WHERE AdressenId = 1", "Muster Treuhand")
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
        End Using
    End Sub

End Class
