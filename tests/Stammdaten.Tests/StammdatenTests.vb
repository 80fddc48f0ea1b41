''' <summary>
''' The login and the master-data jobs through the forms' own save and read code, then the rules
''' they rest on (required fields, duplicates, the licence key).
''' </summary>
Public Class StammdatenTests

    ''' <summary>
    ''' Login returns an empty string on success and a message text otherwise. A successful login
    ''' also sets the global user, company, database and status names checked below.
    ''' </summary>
    <Fact>
    Public Sub Login_AcceptsTheSeedUserAndRefusesAWrongPassword()
        Assert.Equal("Benutzer oder Passwort falsch!", Login("Admin", "falsch"))
        ' With "XY" as its third argument, the login stops at the company choice even though the
        ' password is right.
        Assert.Equal("Bitte eine Firma wählen!", Login("Admin", "admin", "XY"))
        Assert.Equal("", Login("Admin", "admin"))
        Assert.Equal("Admin", gBenutzerName)
        Assert.True(gFirma > 0)
        ' The catalog the tests use must be the database the login opened.
        Assert.Equal(Katalog, myDB)
        Assert.Equal("Admin", gStatusName)
    End Sub

    <Fact>
    Public Sub Login_AcceptsAUserAsFrmBenutzerSavesIt()
        Anmelden()
        ' A five-digit random number gives a short code such as "T48213"; the user name is "U" in
        ' front of it.
        Dim strKurzz As String = "T" & New Random().Next(10000, 99999).ToString()
        ' The employee row must exist before the form can link the new user to the short code.
        Wert("INSERT INTO mMitarbeiter (FirmaId, Kurzzeichen, Status, AdressenId) VALUES (@p0, @p1, '0', 1)", gFirma, strKurzz)
        Using frm As New FrmBenutzer
            frm.Show()
            Feld(Of TabControl)(frm, "TabControl1").SelectedIndex = 1
            Feld(Of Button)(frm, "BtnNeu1").PerformClick()
            Feld(Of TextBox)(frm, "TxtBenutzer").Text = "U" & strKurzz
            Feld(Of TextBox)(frm, "TxtPasswort").Text = "geheim"
            Feld(Of TextBox)(frm, "TxtPasswortW").Text = "geheim"
            Feld(Of ComboBox)(frm, "CmbKurzz").Text = strKurzz
            Feld(Of ComboBox)(frm, "CmbStatus").Text = "Admin"
            Dim meldung As String = ""
            ' An empty meldung together with True shows that the save went through without any
            ' message.
            Dim ok As Boolean = MitMeldung(Function() frm.DatenSpeichern(), meldung)
            Assert.Equal("", meldung)
            Assert.True(ok)
        End Using
        ' "Geheim" differs from the saved password only in its first letter's case, and it must be
        ' refused.
        Assert.Equal("Benutzer oder Passwort falsch!", Login("U" & strKurzz, "Geheim"))
        Assert.Equal("", Login("U" & strKurzz, "geheim"))
        ' After the login, gKurzz must hold the short code of the employee that was linked in the
        ' form.
        Assert.Equal(strKurzz, gKurzz)
    End Sub

    ''' <summary>
    ''' The first save inserts the department. Setting intAbteilungId to the row's id turns the next
    ''' save into an update of that row, and DatenLoeschen then removes it.
    ''' </summary>
    <Fact>
    Public Sub Abteilungen_ListsAddsChangesAndDeletesARow()
        Anmelden()
        Dim strName As String = "Abt " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Using frm As New FrmAbteilungen
            Feld(Of TextBox)(frm, "TxtAbteilung").Text = strName
            Assert.True(frm.DatenSpeichern())
            frm.PopulateDataGrid()
            Dim dt = CType(Feld(Of DataGridView)(frm, "DataGridAbteilungen").DataSource, DataTable)
            ' The name is "Abt " plus hex digits, so it holds no quote that could break the Select
            ' filter. Single fails if there are zero matches or more than one.
            Dim row = dt.Select("AbteilungName = '" & strName & "'").Single()

            frm.intAbteilungId = CInt(row("AbteilungId"))
            Feld(Of TextBox)(frm, "TxtAbteilung").Text = strName & " neu"
            Assert.True(frm.DatenSpeichern())
            Assert.Equal(strName & " neu", Wert("SELECT AbteilungName FROM mAbteilung WHERE AbteilungId = @p0", frm.intAbteilungId))

            frm.DatenLoeschen()
            Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mAbteilung WHERE AbteilungName = @p0", strName & " neu")))
        End Using
    End Sub

    <Fact>
    Public Sub Abteilungen_RefusesAnEmptyNameAndADuplicate()
        Anmelden()
        Dim strName As String = "Dup " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim meldung As String = ""
        Using frm As New FrmAbteilungen
            ' Two spaces count as an empty name.
            Feld(Of TextBox)(frm, "TxtAbteilung").Text = "  "
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("Bitte Abteilung eingeben!", meldung)

            Feld(Of TextBox)(frm, "TxtAbteilung").Text = strName
            Assert.True(frm.DatenSpeichern())
            ' Saving the same name a second time is refused, and the count of 1 below shows that
            ' nothing was inserted twice.
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("bereits vorhanden", meldung)
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAbteilung WHERE AbteilungName = @p0", strName)))
        End Using
    End Sub

    <Fact>
    Public Sub Leistungen_SavesReadsAndRefusesADuplicateCode()
        Anmelden()
        ' Random.Next excludes its upper bound, so the code lies from 100000 to 999998, inside the
        ' six-digit range.
        Dim intCode As Integer = New Random().Next(100000, 999999)
        Dim meldung As String = ""
        Using frm As New FrmLeistungen
            frm.FelderNeu()
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneCode").Value = intCode
            Feld(Of TextBox)(frm, "TxtBezeichnung").Text = "Beratung"
            Feld(Of TextBox)(frm, "TxtEinheit").Text = "h"
            Feld(Of CheckBox)(frm, "CbGesperrt").Checked = True
            Assert.True(frm.DatenSpeichern())
            Dim intId As Integer = frm.intLeistungenId

            ' Reading by the id that the save left in intLeistungenId must bring back the code,
            ' the description and the locked flag.
            frm.DatenLesen(intId)
            Assert.Equal(intCode, CInt(Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneCode").Value))
            Assert.Equal("Beratung", Feld(Of TextBox)(frm, "TxtBezeichnung").Text)
            Assert.True(Feld(Of CheckBox)(frm, "CbGesperrt").Checked)

            ' After FelderNeu, the same code with another description must be refused as a
            ' duplicate.
            frm.FelderNeu()
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneCode").Value = intCode
            Feld(Of TextBox)(frm, "TxtBezeichnung").Text = "Zweite"
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("Leistungscode bereits vorhanden!", meldung)

            ' The id is set back to the saved row so the delete targets it, whatever FelderNeu
            ' left in the field.
            frm.intLeistungenId = intId
            Assert.True(frm.DatenLoeschen())
            Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mLeistungen WHERE LeistungenId = @p0", intId)))
        End Using
    End Sub

    <Fact>
    Public Sub Adressen_SavesAndReadsAnAddressAndRefusesAnEmptySearchKey()
        Anmelden()
        Dim strKey As String = "TEST" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        Dim meldung As String = ""
        Using frm As New FrmAdressen
            frm.FelderNeu()
            ' strModeA "Neu" marks the record as new before the first save.
            frm.strModeA = "Neu"
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("Bitte Suchschlüssel und Namen erfassen!", meldung)

            Feld(Of TextBox)(frm, "TxtSuchschluessel").Text = strKey
            Feld(Of TextBox)(frm, "TxtName").Text = "Muster"
            Feld(Of TextBox)(frm, "TxtOrt").Text = "Chur"
            Assert.True(frm.DatenSpeichern())

            ' FelderNeu clears the form first, so the values checked below can only come from
            ' DatenLesen.
            frm.FelderNeu()
            frm.DatenLesen(strKey)
            Assert.True(frm.intAdressenId > 0)
            Assert.Equal("Muster", Feld(Of TextBox)(frm, "TxtName").Text)
            Assert.Equal("Chur", Feld(Of TextBox)(frm, "TxtOrt").Text)
        End Using
    End Sub

    ''' <summary>
    ''' The test saves a year, tries the same year again, then reads it back. DatenLoeschen runs
    ''' before the input and before the read, and the saved values still read back afterwards, so
    ''' here it clears the form and not the stored year.
    ''' </summary>
    <Fact>
    Public Sub Mitarbeiter_SavesATargetHoursYearAndRefusesTheSameYearTwice()
        Anmelden()
        Dim strCode As String = New Random().Next(10000, 99999).ToString()
        Wert("INSERT INTO mSollZeit (FirmaId, SollZeitCode, Status) VALUES (@p0, @p1, '0')", gFirma, strCode)
        ' The scalar query takes the first employee of the company.
        Dim intMitId As Integer = CInt(Wert("SELECT MitarbeiterId FROM mMitarbeiter WHERE FirmaId = @p0", gFirma))
        ' A year from 2100 to 2998 keeps clear of any year the seed or other tests store for this
        ' employee.
        Dim strJahr As String = CStr(New Random().Next(2100, 2999))
        Dim meldung As String = ""
        Using frm As New FrmMitarbeiterSollIst
            frm.intMitarbeiterId = intMitId
            frm.DatenLoeschen()
            Feld(Of TextBox)(frm, "TxtGJahr").Text = strJahr
            Feld(Of ComboBox)(frm, "CmbSollZeit").Text = strCode
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneFerien").Value = 25
            Assert.True(frm.DatenSpeichern())
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("bereits vorhanden", meldung)

            frm.strGJahr = strJahr
            frm.DatenLoeschen()
            frm.DatenLesen()
            Assert.Equal(strCode, Feld(Of ComboBox)(frm, "CmbSollZeit").Text)
            Assert.Equal(25, CDbl(Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneFerien").Value))
        End Using
    End Sub

    ''' <summary>
    ''' The new-year button opens a modal dialog, so the click does not return until that dialog
    ''' closes. A form timer reads the dialog's fields, cancels it and closes any message box. The
    ''' chosen year holds 25 days plus 3 carried over and 12 hours of flexitime.
    ''' </summary>
    <Fact>
    Public Sub Mitarbeiter_ANewYearFromAChosenYearCarriesOverItsHolidaysAndFlexitime()
        Anmelden()
        Dim strCode As String = New Random().Next(10000, 99999).ToString()
        Wert("INSERT INTO mSollZeit (FirmaId, SollZeitCode, Status) VALUES (@p0, @p1, '0')", gFirma, strCode)
        Dim intSollZeitId As Integer = CInt(Wert("SELECT SollZeitId FROM mSollZeit WHERE FirmaId = @p0 AND SollZeitCode = @p1", gFirma, strCode))
        Dim intMitId As Integer = CInt(Wert("SELECT MitarbeiterId FROM mMitarbeiter WHERE FirmaId = @p0 AND Status = '0'", gFirma))
        Dim strKurzz As String = CStr(Wert("SELECT Kurzzeichen FROM mMitarbeiter WHERE MitarbeiterId = @p0", intMitId))
        Dim strJahr As String = CStr(New Random().Next(2030, 2078)) ' the bookings' dates are smalldatetime
        ' The chosen year: 25 days plus 3 carried over, 12 hours of flexitime carried over, no bookings.
        Wert("INSERT INTO mMitarbeiterSollIst (FirmaId, MitarbeiterId, GJahr, SollZeitId, Ferien, FerienVJ, Vorjahr) VALUES (@p0, @p1, @p2, @p3, 25, 3, 12)", gFirma, intMitId, strJahr, intSollZeitId)
        Dim objFerienVJ As Object = Nothing, objGleitzeitVJ As Object = Nothing, strNeuesJahr As String = ""
        ' The handler runs on the UI thread, whose message loop keeps running while the modal
        ' dialog is open; so it can read the dialog's fields.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If TypeOf f Is FrmMitarbeiterSollIst Then
                                               objFerienVJ = Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(f, "UneFerienVJ").Value
                                               objGleitzeitVJ = Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(f, "UneGleitzeitVJ").Value
                                               strNeuesJahr = Feld(Of TextBox)(f, "TxtGJahr").Text
                                               ' Setting DialogResult closes the modal dialog, and
                                               ' the button click returns.
                                               f.DialogResult = DialogResult.Cancel
                                           ElseIf f.GetType().Name = "MessageBoxForm" Then
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            Using frm As New FrmMitarbeiter
                frm.Show()
                Application.DoEvents()
                Feld(Of TabControl)(frm, "TabControl1").SelectedIndex = 1
                frm.DatenLesen(strKurzz)
                ' The grid is a non-public field and is read by reflection. The row whose second
                ' cell holds the chosen year becomes the current cell, so the new year is built
                ' from that year.
                Dim grid = CType(frm.GetType().GetField("DataGridSollIst", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), DataGridView)
                For Each row As DataGridViewRow In grid.Rows
                    If CStr(row.Cells(1).Value).Trim = strJahr Then grid.CurrentCell = row.Cells(1)
                Next
                Feld(Of Button)(frm, "BtnNeuSIVJ").InvokeOnClick()
            End Using
            timer.Stop()
        End Using
        ' For a chosen year of 2040, the dialog must offer 2041; holidays carried over are 25 + 3
        ' = 28, and the 12 hours of flexitime pass on unchanged.
        Assert.Equal(CStr(CInt(strJahr) + 1), strNeuesJahr)
        Assert.Equal(28, CDbl(objFerienVJ))
        Assert.Equal(12, CDbl(objGleitzeitVJ))
    End Sub

    <Fact>
    Public Sub ProjekteGruppen_ANewDescriptionAloneIsSavedWithoutAskingAboutTheProjects()
        Anmelden()
        ' The code is a number from 30 to 39 followed by a letter from A to Y, since both upper
        ' bounds of Next are excluded.
        Dim strCode As String = CStr(New Random().Next(30, 40)) & Chr(New Random().Next(65, 90))
        ' Any row left with this code is deleted first, so the insert cannot collide with an
        ' earlier run.
        Wert("DELETE FROM mProjekteGruppen WHERE FirmaId = @p0 AND Code = @p1", gFirma, strCode)
        Wert("INSERT INTO mProjekteGruppen (FirmaId, Code, Beschreibung) VALUES (@p0, @p1, 'Alt')", gFirma, strCode)
        Dim meldung As String = ""
        Using frm As New FrmProjekteGruppen
            frm.strCode = strCode
            frm.DatenLesen()
            Feld(Of Control)(frm, "TxtBeschreibung").Text = "Neu"
            ' A question about the projects would be answered No.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnSpeichern").InvokeOnClick(), meldung, DialogResult.No)
            ' The form must close with OK, and the empty meldung below shows that no question
            ' about the projects was asked.
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Assert.Equal("", meldung)
        Assert.Equal("Neu", CStr(Wert("SELECT Beschreibung FROM mProjekteGruppen WHERE FirmaId = @p0 AND Code = @p1", gFirma, strCode)))
    End Sub

    <Fact>
    Public Sub FirmaSichern_WritesTheBackupOfTheCompanyDatabase()
        Anmelden()
        ' A folder with a new GUID in its name keeps this run's backup apart; the folder is
        ' deleted at the end.
        Dim strOrdner As String = IO.Path.Combine(IO.Path.GetTempPath(), "siemi-sichern-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(strOrdner)
        Using frm As New FrmFirmaSichern
            Feld(Of TextBox)(frm, "TxtPfad").Text = strOrdner
            Dim strDatei As String = frm.FirmaSichern()
            ' The returned path must start with the folder joined with the catalog name, and the
            ' file must not be empty.
            Assert.StartsWith(IO.Path.Combine(strOrdner, Katalog), strDatei)
            Assert.True(New IO.FileInfo(strDatei).Length > 0)
        End Using
        IO.Directory.Delete(strOrdner, True)
    End Sub

    <Fact>
    Public Sub Lizenz_AWrongKeySavesNothing()
        Anmelden()
        Dim strVorher As Object = Wert("SELECT FirmaName FROM mFirma2012 WHERE FirmaId = @p0", gFirma)
        Dim meldung As String = ""
        Using frm As New FrmFirmaBearbeitenName
            Feld(Of TextBox)(frm, "TxtFirma").Text = "Meine Firma AG"
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneAnzahl").Value = 5
            Feld(Of TextBox)(frm, "TxtSchluessel").Text = "00-11-22"
            ' LizenzSpeichern must return False and name the licence key in its message.
            Assert.False(MitMeldung(Function() frm.LizenzSpeichern(), meldung))
            Assert.Contains("Lizenzschlüssel", meldung)
        End Using
        ' The company name read before the failed save must still be the one stored afterwards.
        Assert.Equal(strVorher, Wert("SELECT FirmaName FROM mFirma2012 WHERE FirmaId = @p0", gFirma))
    End Sub

    <Fact>
    Public Sub Login_OffersTheReleaseOfAUserLeftInTheLoginList()
        Anmelden()
        ' The release code is the sum of year, month and day, times the sum of year and month,
        ' times 3, all taken from today.
        Dim strCode As String = CStr((Year(Today) + Month(Today) + DateAndTime.Day(Today)) * (Year(Today) + Month(Today)) * 3)
        Dim meldungen As New List(Of String)
        Dim bolFreigabe As Boolean = False
        ' A session that was not closed left its row in the login list: the release answers it.
        Assert.Equal(DialogResult.OK, LoginMitOffenerSitzung(Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf f Is FrmBenutzerfreigabe Then
                                           If Not bolFreigabe Then
                                               bolFreigabe = True
                                               Feld(Of TextBox)(f, "txtPW").Text = strCode
                                               f.BeginInvoke(Sub() Feld(Of Button)(f, "btnOK").PerformClick())
                                           End If
                                       ElseIf Not TypeOf f Is FrmLogin Then
                                           ' The release's questions and messages, answered with OK.
                                           meldungen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                                           f.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub))
        Assert.True(bolFreigabe)
        Assert.Contains(meldungen, Function(m) m.StartsWith("Soll der Benutzer Admin"))
        Assert.Contains("Benutzer gelöscht!", meldungen)
        ' After the release, no row for Admin must remain in mLogin.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mLogin WHERE BenutzerName = @p0", "Admin")))
    End Sub

    <Fact>
    Public Sub Admin_RemovesOnlyTheTasksMarkedDeleted()
        Anmelden()
        ' SCOPE_IDENTITY in the same batch returns the id of the row just inserted.
        Dim intGeloescht As Integer = CInt(Wert("INSERT INTO mPendenzenListe (Status, Bemerkung) VALUES ('1', 'weg'); SELECT SCOPE_IDENTITY()"))
        Dim intOffen As Integer = CInt(Wert("INSERT INTO mPendenzenListe (Status, Bemerkung) VALUES ('0', 'bleibt'); SELECT SCOPE_IDENTITY()"))
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            ' The click handler is not public, so it is invoked by reflection with Nothing as the
            ' sender.
            Dim klick = frm.GetType().GetMethod("BtnDelDef_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Answered No, nothing is removed.
            MitMeldung(Function() klick.Invoke(frm, {Nothing, EventArgs.Empty}), meldung, DialogResult.No)
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mPendenzenListe WHERE PendenzenListeId = @p0", intGeloescht)))
            ' Answered Yes, only the row with status "1" must be removed, while the row with
            ' status "0" stays.
            MitMeldung(Function() klick.Invoke(frm, {Nothing, EventArgs.Empty}), meldung, DialogResult.Yes)
        End Using
        Assert.Contains("endgültig entfernt", meldung)
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mPendenzenListe WHERE PendenzenListeId = @p0", intGeloescht)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mPendenzenListe WHERE PendenzenListeId = @p0", intOffen)))
    End Sub

End Class
