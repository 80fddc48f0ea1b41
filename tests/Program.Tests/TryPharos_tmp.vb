Imports Xunit
Imports System.Reflection
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

Public Class TryPharosTmp
    <Fact>
    Public Sub PharosTry()
        Anmelden() : gLeitWaehrung = "CHF"
        Sql("DELETE FROM mRapporte WHERE FakturenNummer = 9101")
        Sql("DELETE FROM mRechnung WHERE FakturenNummer = 9101")
        Sql("INSERT INTO mProjekte (ProjekteNummer, FirmaId, Gesperrt, ProjekteCode, AdressenId, MWSTBerechnen, PersonenKonto) VALUES ('PharosMandat', 1, '0', 'PHAROSTRY', 1, '1', 1100)")
        Dim intP = CInt(Wert("SELECT MAX(ProjekteId) FROM mProjekte WHERE ProjekteCode = 'PHAROSTRY'"))
        Sql("INSERT INTO dMWST (MWSTCode, Satz, Satz2, ExportCode, ExportCode2, InklExkl, FirmaId) VALUES (1, 8.1, 7.7, 'V81', 'V77', 'exkl', 1)")
        Dim intM = CInt(Wert("SELECT MAX(Mwstid) FROM dMWST"))
        Sql("INSERT INTO mLeistungen (LeistungenCode, FibuKonto, Kostenart, Kostenstelle, Bezeichnung, FirmaId) VALUES (100001, 3200, 0, 0, 'Beratung', 1)")
        Dim intL = CInt(Wert("SELECT MAX(LeistungenId) FROM mLeistungen"))
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, FakturenDatum, MWSTB1, WaehrungId, BuchungFibu) VALUES (9101, @p0, '1', 540.5, @p1, 40.5, 1, '0')", intP, New Date(2026, 12, 1))
        Sql("INSERT INTO mRapporte (LeistungenId, FakturenNummer, RapporteDatum, Anzahl, AnsatzBetrag, WaehrungId, ProjekteId, LeistungenFaktor, MWSTId, WaehrungFaktor, ProAnzahl, Rabatt, FakturenArt) VALUES (@p0, 9101, @p1, 2.5, 200, 1, @p2, 1, @p3, 1, 1, 0, '1')", intL, New Date(2026, 11, 20), intP, intM)
        Dim strDir = Path.Combine(Path.GetTempPath(), "p2pharos") & "/"
        Directory.CreateDirectory(strDir)
        For Each f In Directory.GetFiles(strDir) : File.Delete(f) : Next
        Using frm As New FrmFakturenExportPharos
            frm.Show()
            Feld(Of Control)(frm, "TxtOrdner").Text = strDir
            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9101"
            frm.GetType().GetMethod("BtnOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            File.AppendAllText("/tmp/p2_try.txt", "RTB: " & Feld(Of Control)(frm, "RichTextBox1").Text & vbLf)
        End Using
        For Each f In Directory.GetFiles(strDir)
            File.AppendAllText("/tmp/p2_try.txt", "FILE " & f & ":" & vbLf & File.ReadAllText(f) & vbLf)
        Next
    End Sub

    <Fact>
    Public Sub SageTry()
        Anmelden() : gLeitWaehrung = "CHF"
        Sql("UPDATE mRechnung SET BuchungFibu = '0' WHERE FakturenNummer = 9101")
        Dim strDir = Path.Combine(Path.GetTempPath(), "p2sage") & "/"
        Directory.CreateDirectory(strDir)
        For Each f In Directory.GetFiles(strDir) : File.Delete(f) : Next
        Using frm As New frmFakturenExportFibuSage200
            frm.Show()
            Feld(Of Control)(frm, "txtOrdner").Text = strDir
            Feld(Of Control)(frm, "txtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "cmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "cmbBisFakNr").Text = "9101"
            frm.GetType().GetMethod("btnOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            File.AppendAllText("/tmp/p2_try.txt", "RTB: " & Feld(Of Control)(frm, "RichTextBox1").Text & vbLf)
        End Using
        For Each f In Directory.GetFiles(strDir)
            File.AppendAllText("/tmp/p2_try.txt", "FILE " & f & ":" & vbLf & File.ReadAllText(f) & vbLf)
        Next
    End Sub
    <Fact>
    Public Sub PayTry()
        Anmelden() : gLeitWaehrung = "CHF"
        Dim intP = CInt(Wert("SELECT MAX(ProjekteId) FROM mProjekte WHERE ProjekteCode = 'PHAROSTRY'"))
        Sql("DELETE FROM mRechnung WHERE FakturenNummer = 9101 AND FakturenArt = '3'")
        Sql("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenBetrag, FakturenDatum, WaehrungId, BuchungFibu, ZahlungFibu) VALUES (9101, @p0, '3', 540.5, @p1, 1, '0', '0')", intP, New Date(2026, 12, 10))
        Dim strDir = Path.Combine(Path.GetTempPath(), "p2pay") & "/"
        Directory.CreateDirectory(strDir)
        For Each f In Directory.GetFiles(strDir) : File.Delete(f) : Next
        Using frm As New FrmFakturenExportFibuZahlungenSage200
            frm.Show()
            Feld(Of Control)(frm, "txtOrdner").Text = strDir
            Feld(Of Control)(frm, "txtFibuKontoDebi").Text = "1100"
            Feld(Of Control)(frm, "txtFibuKontoZahlungen").Text = "1020"
            Feld(Of Control)(frm, "cmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "cmbBisFakNr").Text = "9101"
            frm.GetType().GetMethod("btnOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            File.AppendAllText("/tmp/p2_try.txt", "RTB: " & Feld(Of Control)(frm, "RichTextBox1").Text & vbLf)
        End Using
        For Each f In Directory.GetFiles(strDir)
            File.AppendAllText("/tmp/p2_try.txt", "FILE " & f & ":" & vbLf & File.ReadAllText(f) & vbLf)
        Next
    End Sub
    <Fact>
    Public Sub BusTry()
        Anmelden() : gLeitWaehrung = "CHF"
        Sql("UPDATE mRechnung SET ZahlungFibu = '0' WHERE FakturenNummer = 9101 AND FakturenArt = '3'")
        Sql("UPDATE mAdressen SET FAdressenId = '1100', PLZ = '8000', Ort = 'Zuerich' WHERE AdressenId = 1")
        Dim strDir = Path.Combine(Path.GetTempPath(), "p2bus") & "/"
        Directory.CreateDirectory(strDir)
        For Each f In Directory.GetFiles(strDir) : File.Delete(f) : Next
        Using frm As New FrmFakturenExportFibuZahlungenBuspro
            frm.Show()
            Feld(Of Control)(frm, "TxtOrdner").Text = strDir
            Feld(Of Control)(frm, "TxtFibuKontoZahlungen").Text = "1020"
            Feld(Of Control)(frm, "CmbVonFakNr").Text = "9101"
            Feld(Of Control)(frm, "CmbBisFakNr").Text = "9101"
            frm.GetType().GetMethod("BtnOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            File.AppendAllText("/tmp/p2_try.txt", "RTB: " & Feld(Of Control)(frm, "RichTextBox1").Text & vbLf)
        End Using
        For Each f In Directory.GetFiles(strDir)
            File.AppendAllText("/tmp/p2_try.txt", "FILE " & f & ":" & vbLf & File.ReadAllText(f) & vbLf)
        Next
    End Sub
End Class
