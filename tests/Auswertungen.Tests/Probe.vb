Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common.ModuleVariablen

' TEMPORARY probe (deleted after use): runs every evaluation's OK button once.
<Collection("db")>
Public Class ProbeTests
    Private Shared Sub Sql(ParamArray astrSql() As String)
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            For Each strSql As String In astrSql
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Probe()
        myConnectionString = "data source=127.0.0.1,14339;initial catalog=AUSPROBE;User ID=branevoSIEMI;Password=test"
        gFirma = 1 : gFirmaName = "Musterfirma" : gProjektBezeichnungEZ = "Projekt" : gProjektBezeichnungMZ = "Projekte" : gProjektBezeichnungEW = "Projekt"
        gLeitWaehrung = "CHF" : gBeginnGeschaeftsJahr = #1/1/2023# : gKurzz = "ADM" : gUserId = 1 : gStatus = 1 : gRapportZusatz = ""
        myArrColorBackColor = {255, 240, 240, 240, 0} : myArrColorMarkierung3 = {255, 0, 0, 200, 0}
        Sql("UPDATE mFirma2012 SET PfadDokumente = '\tmp\aus_run\Dokumente\'")
        Sql("DELETE FROM mRapporte", "DELETE FROM mRechnung", "DELETE FROM mProjekte", "DELETE FROM mLeistungen WHERE LeistungenId > 1000",
            "DELETE FROM mAdressen WHERE AdressenId > 1",
            "INSERT INTO mAdressen (AdressenId, FirmaId, Suchschluessel, Name, Vorname, AdressenGruppen) VALUES (2, 1, 'KUNDE1', 'Kunde', 'Eins', '')",
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen, Zustaendig) VALUES (11, 1, 'ALPHA', '100', 2, '', 1)",
            "INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer, AdressenId, ProjekteGruppen, Zustaendig) VALUES (12, 1, 'BETA', '200', 2, '', 1)",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe, MWSTId) VALUES (1100, 1, 100, 'Beratung', 'Std', 'A', 1)",
            "INSERT INTO mLeistungen (LeistungenId, FirmaId, LeistungenCode, Bezeichnung, Einheit, Gruppe, MWSTId) VALUES (1200, 1, 400001, 'Spesen', 'Fr', 'B', 1)",
            "INSERT INTO mRapporte (ProjekteId, LeistungenId, Anzahl, AnsatzBetrag, LeistungenFaktor, ProAnzahl, Rabatt, FakturenNummer, FakturenArt, RapporteDatum, MitarbeiterId, UpdatedBy, MWSTId) VALUES (11, 1100, 2, 150, 1, 1, 0, 0, '0', '2023-03-01', 1, 1, 1)",
            "INSERT INTO mRapporte (ProjekteId, LeistungenId, Anzahl, AnsatzBetrag, LeistungenFaktor, ProAnzahl, Rabatt, FakturenNummer, FakturenArt, RapporteDatum, MitarbeiterId, UpdatedBy, MWSTId) VALUES (12, 1200, 40, 0, 1, 1, 0, 0, '0', '2023-03-05', 1, 1, 1)",
            "INSERT INTO mRapporte (ProjekteId, LeistungenId, Anzahl, AnsatzBetrag, LeistungenFaktor, ProAnzahl, Rabatt, FakturenNummer, FakturenArt, RapporteDatum, FakturenDatum, MitarbeiterId, UpdatedBy, MWSTId) VALUES (11, 1100, 3, 150, 1, 1, 0, 501, '1', '2023-02-01', '2023-02-28', 1, 1, 1)",
            "INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, AdressenId) VALUES (501, 11, '1', '2023-02-28', 450, 2)",
            "INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, AdressenId) VALUES (501, 11, '3', '2023-03-15', -200, 2)")
        Dim strLog As String = ""
        Using mdi As New Form With {.IsMdiContainer = True, .Width = 1200, .Height = 900}
            mdi.Show()
            For Each t As Type In {GetType(FrmAusRapMit1), GetType(FrmAusRapPro1), GetType(FrmAusRapLei), GetType(FrmAusRapArbU), GetType(FrmAusRapArbD),
                                   GetType(FrmAusRapSpesen), GetType(FrmAusPendListe), GetType(FrmAusFakUeOffeneLeistungen), GetType(FrmAusFakDetOffeneLeistungen),
                                   GetType(FrmAusFakUe), GetType(FrmAusFakDetZuFak), GetType(FrmAusFakMahn), GetType(FrmAusArbPro1), GetType(FrmAusArbMit),
                                   GetType(FrmAusArbGesamt), GetType(FrmAusStuPro), GetType(FrmAusStuMit), GetType(FrmAusUms), GetType(FrmAusSollIst),
                                   GetType(FrmAusStaAdr), GetType(FrmAusStaAdrEti), GetType(FrmAusStaLeistung), GetType(FrmAusStaLeistungsGruppen),
                                   GetType(FrmAusStaMit), GetType(FrmAusStaPro), GetType(FrmAusStaDok)}
                Dim strName As String = t.Name
                If Environment.GetEnvironmentVariable("PROBE_ONLY") IsNot Nothing AndAlso Environment.GetEnvironmentVariable("PROBE_ONLY") <> strName Then Continue For
                IO.File.AppendAllText("/tmp/aus_probe.log", Now.ToString("HH:mm:ss") & " START " & strName & vbLf)
                Try
                    Dim frm As Form = CType(Activator.CreateInstance(t), Form)
                    frm.MdiParent = mdi
                    frm.Show()
                    Application.DoEvents()
                    For Each strDtp As String In {"DtpVonDat", "DtpBisDat"}
                        Dim f = t.GetField(strDtp, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
                        Dim p = If(f Is Nothing, t.GetProperty(strDtp, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public), Nothing)
                        Dim ctl = If(f IsNot Nothing, f.GetValue(frm), If(p IsNot Nothing, p.GetValue(frm), Nothing))
                        If ctl IsNot Nothing Then ctl.Value = If(strDtp = "DtpVonDat", #1/1/2023#, #12/31/2023#)
                    Next
                    Dim m = t.GetMethod("BtnOK_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                    Dim tt As Type = t
                    While m Is Nothing And tt.BaseType IsNot Nothing
                        tt = tt.BaseType
                        m = tt.GetMethod("BtnOK_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                    End While
                    Dim intVorher As Integer = mdi.MdiChildren.Length
                    m.Invoke(frm, {frm, EventArgs.Empty})
                    Application.DoEvents()
                    Dim strKinder As String = String.Join(",", mdi.MdiChildren.Select(Function(c) c.GetType().Name))
                    strLog &= strName & ": children " & strKinder & vbLf
                    IO.File.AppendAllText("/tmp/aus_probe.log", Now.ToString("HH:mm:ss") & " DONE " & strName & " " & strKinder & vbLf)
                    For Each c As Form In mdi.MdiChildren
                        c.Close()
                    Next
                Catch ex As Exception
                    Dim exi = If(ex.InnerException, ex)
                    strLog &= strName & ": " & exi.GetType().Name & " " & exi.Message & vbLf
                    IO.File.AppendAllText("/tmp/aus_probe.log", Now.ToString("HH:mm:ss") & " EXC " & strName & " " & exi.ToString() & vbLf)
                End Try
            Next
        End Using
        Assert.True(False, strLog)
    End Sub
End Class
