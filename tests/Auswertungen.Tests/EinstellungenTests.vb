Imports Microsoft.Win32
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' Options of the invoice detail and the settings the turnover list reads, through their forms.
''' </summary>
Partial Public Class AuswertungenTests

    ''' <summary>
    ''' The test adds a report for the surcharge service 700122 to invoice 22001 and runs the detail
    ''' twice, first with every option box cleared and then with CbZuAb alone, so only the surcharge
    ''' option can change the rows.
    ''' </summary>
    <Fact>
    Public Sub DetailZuFakturen_OhneZuUndAbschlaegeLaesstSieWeg()
        FakDaten()
        ' A surcharge (700122) on invoice 22001 beside its hours.
        FakSql("INSERT INTO mRapporte (ProjekteId, LeistungenId, MitarbeiterId, Anzahl, AnsatzBetrag, Rabatt, RapporteDatum, FakturenArt, FakturenNummer, LeistungenFaktor, ProAnzahl, AnsatzNummer, Jahr, SternFak) " &
               "VALUES (22001, 22006, 1, 30, 0, 0, @p0, '1', 22001, 1, 1, 1, '2026', 0)", #3/20/2026#)
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As FrmAusFakDetZuFak = DetailZuFaktura22001(haupt)
            ' Clearing all five boxes first means any row that disappears in the second run is
            ' dropped by CbZuAb and not by an option left over from the form's start.
            For Each cb As CheckBox In {frm.CbOhne9000, frm.CbOhneBar, frm.CbProProjekt, frm.CbMitGruppen, frm.CbZuAb}
                cb.Checked = False
            Next
            frm.RbMandantenliste.Checked = True
            frm.CmbExport.Text = ""
            ' With no option set, the hours and the surcharge both come back; sorting the codes
            ' makes the check independent of the viewer's row order.
            Assert.Equal({"122001", "700122"}, FakZeilen(FakAuswerten(haupt, frm.BtnOK)).Select(Function(r) r("LSTCODE")).OrderBy(Function(s) s))
            frm.CbZuAb.Checked = True
            Dim strText As String = FakAuswerten(haupt, frm.BtnOK)
            Assert.Equal("122001", Assert.Single(FakZeilen(strText))("LSTCODE"))
            Assert.Equal("Auswahl: Ohne Zu-/Abschläge", Variable(strText, "Kriterien"))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Umsatzliste_OhneEigeneEinstellungenBleibtDasProgrammBeiSeinenEinstellungen()
        ' With throwOnMissingSubKey False, the delete also passes when the key does not exist, so
        ' the form always opens without stored settings of its own.
        Registry.CurrentUser.DeleteSubKeyTree(gPfadReg & "AuswertungenUmsatzliste", False)
        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusUms With {.MdiParent = haupt}
            frm.Show()
            ' The form reads the previous version's settings, then hands the program its own back.
            Assert.Equal({"SIEMI2023", "Software\SIEMI2023\"}, {gSoftware, gPfadReg})
            frm.Close()
        End Using
        ' The assertion expects FuncRegistry to return True for the value "Leistungen" under
        ' AuswertungenUmsatzliste once the form has been closed.
        Assert.True(ModuleTools.FuncRegistry("CurrentUser", "AuswertungenUmsatzliste", "Leistungen"))
    End Sub

End Class
