Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' One test a job of branevo.SIEMI2023.Rapporte: reports of work, tasks, invoices.
''' </summary>
<Collection("rapporte")>
Public Class JobsTests

    ''' <summary>
    ''' Walks one report through entry, search and editing on a single overview form. Each later
    ''' step works on the row the first save created, and the final count of 1 shows that the edit
    ''' updated that row instead of adding a second one.
    ''' </summary>
    <Fact>
    Public Sub Rapport_wird_erfasst_gefunden_und_geaendert()
        Dim objFirma As New Firma()
        ' The same overview form is used for the new entry and, further down, for reading the
        ' saved report back and changing it.
        Dim frm As FrmRapporteUebersicht = Firma.Zeigen(New FrmRapporteUebersicht())
        ' A new report: project, service, 2.5 hours, a comment; saved as the button does.
        Firma.Feld(frm, "CmbProjekteCode").Text = "P1"
        ' The project code is typed first. The project number is then set and the service list
        ' filled for that project, so that index 0 of the service combo refers to a service of P1.
        Firma.Aufruf(frm, "SetProjekteNummerItem")
        Firma.Aufruf(frm, "PopulateLeistungen")
        Firma.Feld(frm, "CmbLeistungsCode").SelectedIndex = 0
        ' The report is 2.5 hours at a rate of 150. Only the quantity is asserted afterwards,
        ' looked up by the comment typed below.
        Firma.Feld(frm, "UneAnzahl").Value = 2.5
        Firma.Feld(frm, "UneAnsatzBetrag").Value = 150
        Firma.Feld(frm, "TxtKommentar").Text = "Erster Rapport"
        ' The mode field and the button caption are set the way the form has them during a new
        ' entry, before its save handler is invoked with the form as sender.
        Firma.Setzen(frm, "strMode", "Neu")
        Firma.Feld(frm, "BtnNeuSave").Text = "&Speichern"
        Firma.Aufruf(frm, "BtnNeuSave_Click", frm, EventArgs.Empty)
        ' The new id is not known yet, so the saved row is found by its comment text.
        Assert.Equal(2.5, CDbl(Firma.Wert("SELECT Anzahl FROM mRapporte WHERE Kommentar = 'Erster Rapport'")))
        ' There is no WHERE clause here, so this relies on the table holding just this one report;
        ' the count check at the end bears that out.
        Dim intId As Integer = CInt(Firma.Wert("SELECT RapporteId FROM mRapporte"))

        ' The search finds it.
        Dim frmSuchen As FrmRapporteSuchen = Firma.Zeigen(New FrmRapporteSuchen())
        ' Printing before a search has nothing to write.
        Dim strProfil As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        ' USERPROFILE points at a fresh temporary folder that has a Downloads subfolder, so
        ' anything the print click derives from the profile lands in a throwaway place.
        IO.Directory.CreateDirectory(IO.Path.Combine(strProfil, "Downloads"))
        Environment.SetEnvironmentVariable("USERPROFILE", strProfil)
        ' Print is clicked while the grid is still empty, before any search; nothing is asserted
        ' about it.
        Firma.Aufruf(frmSuchen, "BtnDrucken_Click", frmSuchen, EventArgs.Empty)
        ' After the search, cell 0 of the first grid row must hold the id of the report saved
        ' above.
        Firma.Aufruf(frmSuchen, "BtnSuchen_Click", frmSuchen, EventArgs.Empty)
        Assert.Equal(intId, CInt(Firma.Feld(frmSuchen, "DataGridRapport").Rows(0).Cells(0).Value))
        frmSuchen.Dispose()

        ' Read back into the entry fields, changed and saved.
        gRapporteId = intId
        ' DatenLesen runs after gRapporteId was set to the saved id, which tells the form which
        ' report to load. The comment then read back shows that the right row arrived.
        Firma.Aufruf(frm, "DatenLesen")
        Assert.Equal("Erster Rapport", Firma.Feld(frm, "TxtKommentar").Text)
        ' The quantity changes from 2.5 to 4. Mode "Edit" together with the save caption sends the
        ' same handler down the change path.
        Firma.Feld(frm, "UneAnzahl").Value = 4
        Firma.Setzen(frm, "strMode", "Edit")
        Firma.Feld(frm, "BtnNeuSave").Text = "&Speichern"
        Firma.Aufruf(frm, "BtnNeuSave_Click", frm, EventArgs.Empty)
        ' The changed value is read by the remembered id.
        Assert.Equal(4.0, CDbl(Firma.Wert("SELECT Anzahl FROM mRapporte WHERE RapporteId = " & intId)))
        ' A count of one after the edit shows that the save updated the existing row and added
        ' none.
        Assert.Equal(1, CInt(Firma.Wert("SELECT COUNT(*) FROM mRapporte")))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Creates a task, closes it, checks that the closed task still shows on both tabs, deletes one
    ''' of two tasks, then searches with the own-data setting. Every step reuses the rows the
    ''' earlier steps left.
    ''' </summary>
    <Fact>
    Public Sub Pendenz_wird_erfasst_und_erledigt()
        Dim objFirma As New Firma()
        ' Exactly one task type exists, 'Abklaerung', so the type combo below has a single entry
        ' to match by its text.
        Firma.Sql("INSERT INTO mPendenzArten (PendenzArtenId, Art, Status, WiederholungAddJahre, DatumEingang, DatumErfassung, DatumErledigt, Prioritaet, Wiederholung, WiederholungDef, Monat1, Monat2, FallNr, Jahr, AusblendenNachTage, TageAusblenden, ProzentErledigt, TageVorherAnzeigen, AnzeigeTageVorher, FristIntern, Dauer) VALUES (1, 'Abklaerung', '0', 0, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0, 1, 10, 1, 1, 5, 0, 0)")
        ' The task lists leave the administrator (ADMIN) out: the task goes to a staff member of the company.
        Firma.Sql("INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, Status, Stundenlohn, Monatslohn, UpdatedBy, UpdatedDate) VALUES (2, 1, 1, 'PM', '0', 0, 1, 1, GETDATE())")
        ' This form stays open through creation, completion and deletion; it is only disposed
        ' before the search form is opened.
        Dim frm As FrmRapportePendenzenListe = Firma.Zeigen(New FrmRapportePendenzenListe())
        ' The new/save button is clicked once before the fields are filled, and a second time,
        ' after mode and caption are set, to save.
        Firma.Aufruf(frm, "BtnNeuSave_Click", frm, EventArgs.Empty)
        ' PM is the staff member inserted just above. ADMIN would be left out of the task lists.
        Firma.Feld(frm, "CmbSachbearbeiter").Text = "PM"
        Firma.Feld(frm, "CmbArt").Text = "Abklaerung"
        ' The task is hidden 10 days after completion. The checks after closing rely on the
        ' finished task still being listed within that span.
        Firma.Feld(frm, "UneAusbAnzTage").Value = 10
        Firma.Feld(frm, "CmbProjekteCode").Text = "P1"
        Firma.Feld(frm, "DtpDatFrist").Value = Date.Today.AddDays(7)
        Firma.Feld(frm, "UneJahr").Value = Date.Today.Year
        Firma.Feld(frm, "TxtKommentar").Text = "Offerte nachfassen"
        Firma.Setzen(frm, "strMode", "Neu")
        Firma.Feld(frm, "BtnNeuSave").Text = "&Speichern"
        Firma.Aufruf(frm, "BtnNeuSave_Click", frm, EventArgs.Empty)
        ' The id of the new task is found by its comment.
        Dim intId As Integer = CInt(Firma.Wert("SELECT PendenzenListeId FROM mPendenzenListe WHERE Kommentar = 'Offerte nachfassen'"))
        ' One row on the staff tab right after saving: the new task is listed at once.
        Assert.Equal(1, frm.DataGridPendenzenMit.Rows.Count)

        ' Closing the task shown: done today, 100 %.
        Firma.Setzen(frm, "intPendenzenListeId", intId)
        ' The id is put into the form's field and the task is displayed, so the completion click
        ' acts on this task.
        Firma.Aufruf(frm, "DatenAnzeigen", intId)
        Firma.Aufruf(frm, "BtnErledigt_Click", frm, EventArgs.Empty)
        ' Only the date part is compared, since DatumErledigt may carry a time of day. Together
        ' with 100 percent, this is what closing writes.
        Assert.Equal(Date.Today, CDate(Firma.Wert("SELECT DatumErledigt FROM mPendenzenListe WHERE PendenzenListeId = " & intId)).Date)
        Assert.Equal(100, CInt(Firma.Wert("SELECT ProzentErledigt FROM mPendenzenListe WHERE PendenzenListeId = " & intId)))
        ' The open tasks keep it for its 10 days to hide, on the staff and on the department tab.
        Firma.Feld(frm, "CmbWelchePendenzen").SelectedIndex = 1
        Firma.Aufruf(frm, "PopulateDataGridPendenzenMit")
        Assert.Equal(1, frm.DataGridPendenzenMit.Rows.Count)
        ' The department tab has its own combo and grid and is checked the same way.
        Firma.Feld(frm, "CmbWelchePendenzen3").SelectedIndex = 1
        Firma.Aufruf(frm, "PopulateDataGridPendenzenAbt")
        Assert.Equal(1, Firma.Feld(frm, "DataGridPendenzenAbt").Rows.Count)
        ' Deleting the first of two tasks on the department tab selects the one left.
        Firma.Sql("INSERT INTO mPendenzenListe (PendenzArtenId, MitarbeiterId, Kommentar, Status) VALUES (1, 2, 'Zweite', '0')")
        ' The grid is refilled so that the second task, inserted directly, joins the first on the
        ' department tab.
        Firma.Aufruf(frm, "PopulateDataGridPendenzenAbt")
        Dim grdAbt As Object = Firma.Feld(frm, "DataGridPendenzenAbt")
        ' Row 0 is both selected and activated before the delete click.
        grdAbt.Rows(0).Selected = True
        grdAbt.Rows(0).Activate()
        ' The delete click asks a question; MitMeldungen is handed Yes as the answer.
        Firma.MitMeldungen(Sub() Firma.Aufruf(frm, "BtnDelete3_Click", frm, EventArgs.Empty), DialogResult.Yes)
        ' Exactly one row now has Status '1', while both rows were inserted or saved with '0'. So
        ' the delete marked only the selected task and did not remove rows.
        Assert.Equal(1, CInt(Firma.Wert("SELECT COUNT(*) FROM mPendenzenListe WHERE Status = '1'")))
        frm.Dispose()

        ' Own data only and no staff member given: the search lists the user's own tasks.
        gKurzz = "PM" : gEigeneDaten = True
        ' gEigeneDaten is a shared global, so it is reset in Finally; without that, the remaining
        ' tests in the collection would run with own data only.
        Try
            Dim frmSuchen As FrmRapportePendenzenSuchen = Firma.Zeigen(New FrmRapportePendenzenSuchen())
            ' No staff code is given, so the own-data setting together with gKurzz "PM" decides
            ' whose tasks are listed.
            Firma.Feld(frmSuchen, "CmbKurzzeichen").Text = ""
            Firma.Aufruf(frmSuchen, "btnSuchen_Click", frmSuchen, EventArgs.Empty)
            Assert.Equal(1, Firma.Feld(frmSuchen, "DataGridPendenzen").Rows.Count)
            frmSuchen.Dispose()
        Finally
            gEigeneDaten = False
        End Try
    End Sub

    ''' <summary>
    ''' Bills one open report through the invoicing dialog. It then checks that the report carries
    ''' invoice type and number and that exactly one invoice row exists for that pair.
    ''' </summary>
    <Fact>
    Public Sub Offene_Leistungen_werden_fakturiert()
        Dim objFirma As New Firma()
        ' Invoices sit behind the product line of the licence.
        gSIEMI_Linie = 1
        ' Report 1 on project 1, service 1, 2 hours at 150, no discount.
        Firma.Rapport(1, 1, 1, 2, 150, 0)
        ' One project chosen in FrmFakturenFakturieren: its invoicing dialog writes the invoice.
        Dim frm As New FrmFakturenFakturierenUeLst With {.strRapporteId = "1", .intProjekteId = 1, .strMitarbeiter = "1", .strLeistungen = "1,2,3,4,5,6", .intFakNr = 1, .strRapJahr = "", .strKommentar = "",
            .dteVonDatum = Date.Today.AddDays(-30), .dteBisDatum = Date.Today, .dteFakDatum = Date.Today}
        Firma.Zeigen(frm)
        ' FncFakturaErstellen must return a value that converts to True. The queries below confirm
        ' what it wrote.
        Assert.True(CBool(Firma.Aufruf(frm, "FncFakturaErstellen", "1", "1", "1,2,3,4,5,6", "1", 1, 1)))
        ' Invoice type '1' and number 1 on the report tie it to the invoice. The count on
        ' mRechnung with the same pair must be exactly one.
        Assert.Equal("1", CStr(Firma.Wert("SELECT FakturenArt FROM mRapporte WHERE RapporteId = 1")))
        Assert.Equal(1, CInt(Firma.Wert("SELECT FakturenNummer FROM mRapporte WHERE RapporteId = 1")))
        Assert.Equal(1, CInt(Firma.Wert("SELECT COUNT(*) FROM mRechnung WHERE FakturenNummer = 1 AND FakturenArt = '1'")))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Sends an invoice by e-mail through the form. It then counts the items in the default Outlook
    ''' folder read below, which must be one.
    ''' </summary>
    <Fact>
    Public Sub Rechnung_wird_per_EMail_an_Outlook_uebergeben()
        Dim objFirma As New Firma()
        Environment.SetEnvironmentVariable("OUTLOOK_ACCOUNTS", "buero@firma.example")
        ' A message box on a broken path is closed, so the test fails instead of waiting.
        Dim tmr As New Timer With {.Interval = 500}
        ' Every 500 ms, the first open form whose type name contains "MessageBox" is closed, so a
        ' modal box cannot block the send click forever.
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType().Name.Contains("MessageBox") Then f.Close() : Exit For
                                 Next
                             End Sub
        tmr.Start()
        Dim frm As New FrmEMail With {.intFakturaNr = 1, .bolBetreffMitRe = True}
        frm.Show()
        ' DoEvents lets the shown form finish its pending messages before its fields are filled.
        Application.DoEvents()
        Firma.Feld(frm, "TxtAn").Text = "kunde@example.com"
        ' PerformClick goes through the button's own click path, not through a direct call of the
        ' handler.
        Firma.Feld(frm, "BtnSenden").PerformClick()
        tmr.Stop()
        ' Outlook is created late-bound from the interop type name, so the check reads the mail
        ' items through COM.
        Dim objOutlook As Object = Activator.CreateInstance(Type.GetType("Microsoft.Office.Interop.Outlook.Application, Office"))
        Dim objEntwuerfe As Object = objOutlook.GetNamespace("MAPI").GetDefaultFolder(16).Items
        Assert.Equal(1, CInt(objEntwuerfe.Count))
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Changes the hour rate from 150 to 180 across the widest ranges of projects, staff and
    ''' services. Only the report of the logged-in company may change.
    ''' </summary>
    <Fact>
    Public Sub Stundenansatz_wird_angepasst()
        Dim objFirma As New Firma()
        ' Report 501 is on project 1, service 1: 2 hours at 150, the old rate given below.
        Firma.Rapport(501, 1, 1, 2, 150, 0)
        ' A service with a two-digit code heads the service list.
        Firma.Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, StundenAnsatz1, StundenAnsatzNr, Faktor, MWSTId, Status) VALUES (20, 10, 'Kurz', 1, '0', 'Std', 150, 1, 1, 1, '0')")
        ' A second firm in the same database, with an employee and a project inside the ranges.
        Firma.Sql("INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, Kurzzeichen, Status) VALUES (2, 2, 'ADMIN', '0')")
        ' P15 belongs to company 2. Per the comment above, it lies within the project range the
        ' form offers, so the range alone does not keep it out.
        Firma.Sql("INSERT INTO mProjekte (ProjekteId, ProjekteCode, ProjekteNummer, FirmaId, Gesperrt, AdressenId, WaehrungId, MWSTBerechnen, Status) VALUES (3, 'P15', '1003', 2, '0', 1, 1, '0', '0')")
        ' Report 502 is moved to employee 2 of company 2. At 150 it matches the old rate and would
        ' be changed if the company were not respected.
        Firma.Rapport(502, 3, 1, 2, 150, 0)
        Firma.Sql("UPDATE mRapporte SET MitarbeiterId = 2 WHERE RapporteId = 502")
        Dim frm As FrmRapStdAnp = Firma.Zeigen(New FrmRapStdAnp())
        ' The from-combos sit at their first item and the to-combos at their last, so each range
        ' spans every entry listed.
        For Each strName As String In {"CmbVonPro", "CmbVonMit", "CmbVonLst"}
            Firma.Feld(frm, strName).SelectedIndex = 0
        Next
        For Each strName As String In {"CmbBisPro", "CmbBisMit", "CmbBisLst"}
            Firma.Feld(frm, strName).SelectedIndex = Firma.Feld(frm, strName).Items.Count - 1
        Next
        Firma.Feld(frm, "TxtAnsatzAlt").Value = 150
        Firma.Feld(frm, "TxtAnsatzNeu").Value = 180
        ' The confirmation is answered with Yes, any other message box is closed.
        Dim tmr As New Timer With {.Interval = 300}
        ' A box titled "SIEMI Sicherheitsabfrage" gets Yes and any other box OK. Setting
        ' DialogResult on a modal form closes it.
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         f.DialogResult = If(f.Text = "SIEMI Sicherheitsabfrage", DialogResult.Yes, DialogResult.OK)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Firma.Feld(frm, "BtnOK").PerformClick()
        tmr.Stop()
        ' 501 now stands at 180 and 502 still at 150: only this company's report was changed.
        Assert.Equal(180.0, CDbl(Firma.Wert("SELECT AnsatzBetrag FROM mRapporte WHERE RapporteId = 501")))
        Assert.Equal(150.0, CDbl(Firma.Wert("SELECT AnsatzBetrag FROM mRapporte WHERE RapporteId = 502")))
        frm.Dispose()
    End Sub

End Class
