''' <summary>
''' Master-data screens and their choosers as a new user meets them: banks, the place chooser,
''' the address list after a save, the address groups list, the company settings' checks.
''' </summary>
Public Class StammdatenMaskenTests

    ''' <summary>
    ''' The bank is saved through FrmBanken without showing the form, then deleted through the same
    ''' form.
    ''' </summary>
    <Fact>
    Public Sub Banken_ANewBankGetsItsNumberAndOnlyBanksAfterTheThirdCanBeDeleted()
        Anmelden()
        ' The first three bank numbers are protected; fillers make sure the new bank comes after them.
        While CInt(Wert("SELECT COUNT(*) FROM mBank")) < 3
            ' Each filler has BankNummer '0', and the loop stops at three rows in mBank; with one
            ' existing bank, two fillers are inserted.
            Wert("INSERT INTO mBank (BankNummer, Bank) VALUES ('0', 'Füller')")
        End While
        Dim strName As String = "Bank " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim meldung As String = ""
        Using frm As New FrmBanken
            Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
            ' The first click starts a new bank and the second one saves it; LblBankCode then
            ' shows the code the save gave it.
            btnNeu.InvokeOnClick()
            Feld(Of Control)(frm, "TxtBankNummer").Text = "1020"
            Feld(Of Control)(frm, "TxtBank").Text = strName
            btnNeu.InvokeOnClick()
            Dim intCode As Integer = CInt(Feld(Of Label)(frm, "LblBankCode").Text)
            Assert.True(intCode > 3)
            ' The code must be found in dBank under the bank's name and in mBank with that name,
            ' so the save writes both tables.
            Assert.Equal(intCode, CInt(Wert("SELECT BankCode FROM dBank WHERE Bank = @p0", strName)))
            Assert.Equal(strName, Wert("SELECT Bank FROM mBank WHERE BankCode = @p0", intCode))

            Dim btnLoeschen = Feld(Of Button)(frm, "BtnDelete1")
            ' Writing "2" into the label aims the delete at a protected bank without choosing it
            ' in a list; the refusal comes before any confirmation.
            Feld(Of Label)(frm, "LblBankCode").Text = "2"
            MitMeldung(Function() btnLoeschen.InvokeOnClick(), meldung)
            Assert.Contains("Die ersten drei Banken können nicht gelöscht werden!", meldung)

            Feld(Of Label)(frm, "LblBankCode").Text = CStr(intCode)
            ' With the real code, the confirmation is answered Yes, and the row must then be gone
            ' from both dBank and mBank.
            MitMeldung(Function() btnLoeschen.InvokeOnClick(), meldung, DialogResult.Yes)
            Assert.Contains("definitiv löschen", meldung)
            Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM dBank WHERE BankCode = @p0", intCode)))
            Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mBank WHERE BankCode = @p0", intCode)))
        End Using
    End Sub

    <Fact>
    Public Sub PLZOrtWahl_ListsThePlacesOfAPostcodeAndHandsBackTheChosenOne()
        Anmelden()
        ' Next(90000, 99999) gives a five-digit postcode up to 99998; deleting any earlier rows
        ' for it first leaves exactly the two places inserted next.
        Dim strPLZ As String = CStr(New Random().Next(90000, 99999))
        Wert("DELETE FROM dPost WHERE PLZ = @p0", strPLZ)
        Wert("INSERT INTO dPost (PLZ, Ort, Kanton) VALUES (@p0, 'Adorf', 'GR')", strPLZ)
        Wert("INSERT INTO dPost (PLZ, Ort, Kanton) VALUES (@p0, 'Bdorf', 'GR')", strPLZ)
        Using frm As New FrmPLZOrtWahl
            ' The query names @PLZ, and the check for two rows shows that the form fills it from
            ' strPLZ.
            frm.strSQL = "SELECT ID,PLZ,Ort from dPost WHERE PLZ = @PLZ "
            frm.strPLZ = strPLZ
            frm.strOrt = ""
            frm.Show()
            Assert.Equal(2, frm.DataGridPLZOrt.Rows.Count)

            ' The second row is made current; OK must close the chooser with DialogResult.OK and
            ' put that row's place, Bdorf, into strOrt.
            frm.DataGridPLZOrt.CurrentCell = frm.DataGridPLZOrt.Rows(1).Cells(1)
            Feld(Of Button)(frm, "BtnOK").PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal("Bdorf", frm.strOrt)
        End Using
    End Sub

    <Fact>
    Public Sub Adressen_AfterSavingTheFormShowsTheSavedAddressAndTheGroupListItsRows()
        Anmelden()
        ' "AS" plus eight upper-case hex digits makes a search key no earlier run has used.
        Dim strKey As String = "AS" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        ' Codes are short (place and letter, e.g. 01K); the search field takes three characters.
        Dim strCode As String = "9" & Guid.NewGuid.ToString("N").Substring(0, 2).ToUpper
        ' The group is stored under the logged-in company gFirma, so this company's group list can
        ' show it.
        Wert("INSERT INTO mAdressenGruppen (Code, Beschreibung, FirmaID) VALUES (@p0, 'Gruppe', @p1)", strCode, gFirma)
        Using frm As New FrmAdressen
            frm.Show()
            Application.DoEvents()
            ' FelderNeu and strModeA = "Neu" put the form into a new entry before the fields are
            ' filled; DatenSpeichern must return True.
            frm.FelderNeu()
            frm.strModeA = "Neu"
            Feld(Of TextBox)(frm, "TxtSuchschluessel").Text = strKey
            Feld(Of TextBox)(frm, "TxtName").Text = "Neue Adresse"
            Assert.True(frm.DatenSpeichern())
            Application.DoEvents()
            ' After the save, the form must still show the key and name just saved.
            Assert.Equal(strKey, Feld(Of TextBox)(frm, "TxtSuchschluessel").Text)
            Assert.Equal("Neue Adresse", Feld(Of TextBox)(frm, "TxtName").Text)

            ' Page 6 holds the groups list; typing the code into TxtSucheCode must bring up a row
            ' whose second cell is that code.
            Feld(Of TabControl)(frm, "TabControl1").SelectedIndex = 6
            Feld(Of Control)(frm, "TxtSucheCode").Text = strCode
            Assert.Contains(frm.DataGridAdressenGruppen.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(1).Value) = strCode)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FirmaBearbeiten_EverySaveAsksForTheCompanysPlaceAndTheUnregisteredNameSavesNothing()
        Anmelden()
        ' Ort is read as an Object so that the closing comparison also holds when it is NULL.
        Dim strOrtVorher As Object = Wert("SELECT Ort FROM mFirma2012 WHERE FirmaId = @p0", gFirma)
        Dim meldung As String = ""
        ' gVersionDB takes the last four characters of gSoftware, as in the licence test of the
        ' company form.
        gVersionDB = Strings.Right(gSoftware, 4)
        Using frm As New FrmFirmaBearbeiten
            ' Read as the form's Load does (the form is not shown: it closes into the main window).
            frm.GetType().GetMethod("DatenLesen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            ' The seed company reads as the unregistered version, which decides the second refusal
            ' below.
            Assert.Equal("UNREGISTRIETE VERSION", Feld(Of Control)(frm, "txtFirmaName").Text)
            Feld(Of Control)(frm, "TxtOrt").Text = ""
            ' Ticking cbProjektNrAktiv makes a change that a save would store, so the refusals
            ' below are tested on a form with pending changes.
            Feld(Of CheckBox)(frm, "cbProjektNrAktiv").Checked = True
            Dim btnSpeichern1 = Feld(Of Button)(frm, "BtnSpeichern1")
            ' The first check on save is the company's place: an empty TxtOrt is refused.
            MitMeldung(Function() btnSpeichern1.InvokeOnClick(), meldung)
            Assert.Contains("Bitte Ort für Firma erfassen!", meldung)

            ' The seed company is the unregistered version: its settings stay as they are.
            Feld(Of Control)(frm, "TxtOrt").Text = "Chur"
            ' Once Ort is filled, the save is refused for the missing company name and licence.
            MitMeldung(Function() btnSpeichern1.InvokeOnClick(), meldung)
            Assert.Contains("Bitte Firmenname und Lizenz eingeben!", meldung)
        End Using
        ' Ort in mFirma2012 is unchanged, so neither refused save wrote the company row.
        Assert.Equal(strOrtVorher, Wert("SELECT Ort FROM mFirma2012 WHERE FirmaId = @p0", gFirma))
    End Sub

    <Fact>
    Public Sub Benutzer_TheRightsGridShowsAndSavesTheRightsOfEachUserGroup()
        Anmelden()
        Using frm As New FrmBenutzer
            Dim dg = Feld(Of DataGridView)(frm, "DataGridStatus")
            ' PopulateStatusGrid is private and is reached by reflection; it fills the grid as the
            ' form does.
            Dim fuellen = frm.GetType().GetMethod("PopulateStatusGrid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            fuellen.Invoke(frm, Nothing)
            Assert.True(dg.Rows.Count > 0)
            ' The Admin column is always ticked.
            Assert.Equal(True, dg.Rows(0).Cells(4).FormattedValue)

            ' User2 (column 6) gets the first menu, User1 (column 5) loses it.
            dg.Rows(0).Cells(5).Value = False
            dg.Rows(0).Cells(6).Value = True
            ' Column 0 holds the menu id of the row, which the checks in mStatusFunktion2 use.
            Dim intMenu As Integer = CInt(dg.Rows(0).Cells(0).Value)
            ' The statuses are shared by all companies: another company's rights stay as they are.
            Dim intAndereFirma As Integer = gFirma + 1000
            ' Old rows for the other company are removed first, so the INSERT does not depend on
            ' earlier runs.
            Wert("DELETE FROM mStatusFunktion2 WHERE FirmaId = @p0", intAndereFirma)
            Wert("INSERT INTO mStatusFunktion2 (StatusId, FirmaId, MenuId, StatusFlag) VALUES (@p0, @p1, @p2, '1')", StatusIdLesen("User3"), intAndereFirma, intMenu)
            ' After DatenStatusSpeichern, User3's row for the other company must still read "1".
            Assert.True(frm.DatenStatusSpeichern())
            Assert.Equal("1", Wert("SELECT StatusFlag FROM mStatusFunktion2 WHERE StatusId = @p0 AND FirmaId = @p1", StatusIdLesen("User3"), intAndereFirma))
            Wert("DELETE FROM mStatusFunktion2 WHERE FirmaId = @p0", intAndereFirma)
            ' The flags are stored as the strings "1" and "0", matching the ticks set in columns 6
            ' and 5.
            Assert.Equal("1", Wert("SELECT StatusFlag FROM mStatusFunktion2 WHERE StatusId = @p0 AND MenuId = @p1", StatusIdLesen("User2"), intMenu))
            Assert.Equal("0", Wert("SELECT StatusFlag FROM mStatusFunktion2 WHERE StatusId = @p0 AND MenuId = @p1", StatusIdLesen("User1"), intMenu))

            ' Filling the grid again from the database must bring back the saved ticks.
            fuellen.Invoke(frm, Nothing)
            Assert.Equal(True, dg.Rows(0).Cells(6).FormattedValue)
            Assert.Equal(False, dg.Rows(0).Cells(5).FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub PendenzArten_SavesATaskTypeRefusesAnEmptyOrTakenNameAlsoOnClosingAndDeletesIt()
        Anmelden()
        Dim strArt As String = "Art " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim meldung As String = ""
        Using frm As New FrmPendenzArten
            Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
            btnNeu.InvokeOnClick()
            ' A second click with an empty name is refused instead of saving.
            MitMeldung(Function() btnNeu.InvokeOnClick(), meldung)
            Assert.Contains("Bitte Pendenzart erfassen!", meldung)

            Feld(Of Control)(frm, "TxtPendenzArt").Text = strArt
            ' With the name filled, the save stores one row, and the button goes back to "Neu".
            btnNeu.InvokeOnClick()
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mPendenzArten WHERE Art = @p0", strArt)))
            Assert.Equal("Neu", btnNeu.Text)

            btnNeu.InvokeOnClick()
            Feld(Of Control)(frm, "TxtPendenzArt").Text = strArt
            ' A new entry with a name already saved is refused as a duplicate.
            MitMeldung(Function() btnNeu.InvokeOnClick(), meldung)
            Assert.Contains("Pendenzart bereits vorhanden!", meldung)
            ' Closing with "Yes, save" meets the same duplicate: the closing is cancelled, the input stays.
            Dim schliessen As New ComponentModel.CancelEventArgs
            ' The private Closing handler is invoked by reflection with its own CancelEventArgs,
            ' so Cancel can be read without closing the form.
            Dim closing = frm.GetType().GetMethod("FrmPendenzArten_Closing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            MitMeldung(Function() closing.Invoke(frm, {frm, schliessen}), meldung, DialogResult.Yes)
            Assert.True(schliessen.Cancel)
            ' After the cancelled close, the form is still in edit mode and keeps the typed name.
            Assert.Equal("Speichern", btnNeu.Text)
            Assert.Equal(strArt, Feld(Of Control)(frm, "TxtPendenzArt").Text)

            ' After BtnClose1, the name in TxtPendenzArt decides which type BtnDelete1 deletes;
            ' its question is answered Yes.
            Feld(Of Button)(frm, "BtnClose1").InvokeOnClick()
            Feld(Of Control)(frm, "TxtPendenzArt").Text = strArt
            MitMeldung(Function() Feld(Of Button)(frm, "BtnDelete1").InvokeOnClick(), meldung, DialogResult.Yes)
            Assert.Contains("wirklich löschen", meldung)
        End Using
        ' The count is checked after the form is disposed: the deleted task type must be gone.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mPendenzArten WHERE Art = @p0", strArt)))
    End Sub

    <Fact>
    Public Sub AdressenWahlSQLSuchen_ListsTheSavedQueriesOfTheWindowAndHandsBackTheChosenOne()
        Anmelden()
        ' A window name no earlier run has used means the chooser lists exactly the two queries
        ' inserted here.
        Dim strFenster As String = "Fenster" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Wert("INSERT INTO mFunktionen (Bezeichnung, Text, Fenster) VALUES ('A-Abfrage', 'SELECT 1', @p0)", strFenster)
        Wert("INSERT INTO mFunktionen (Bezeichnung, Text, Fenster) VALUES ('B-Abfrage', 'SELECT 2', @p0)", strFenster)
        ' The chooser's copy in the evaluations part is the one built; the program reaches it there.
        Dim typ As Type = Reflection.Assembly.Load("branevo.SIEMI2023.Auswertungen").GetType("branevo.SIEMI2023.Auswertungen.FrmAdressenWahlSQLSuchen")
        Using frm As Form = CType(Activator.CreateInstance(typ), Form)
            ' strFenster is set before Show, so the list is filtered by this window when the form
            ' is shown.
            typ.GetField("strFenster").SetValue(frm, strFenster)
            frm.Show()
            Dim dg = CType(typ.GetField("DataGridSQLSuchen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), DataGridView)
            Assert.Equal(2, dg.Rows.Count)

            ' Choosing the second row and pressing OK must hand back that query's name and its SQL
            ' text.
            dg.CurrentCell = dg.Rows(1).Cells(1)
            Feld(Of Button)(frm, "BtnOK").InvokeOnClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal("B-Abfrage", typ.GetField("strSQLSuchen").GetValue(frm))
            Assert.Equal("SELECT 2", typ.GetField("strSQLText").GetValue(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Mitarbeiter_AfterSavingANewEmployeeTheDetailPageShowsTheSavedOne()
        Anmelden()
        gAnzMit = "1000" ' the licence's employee count, set for this test alone
        ' "M" plus four random digits, e.g. "M4821", gives the new employee's short code.
        Dim strKurzz As String = "M" & New Random().Next(1000, 9999).ToString()
        Dim strGezeigt As String = "", strZeile As String = ""
        ' The unregistered company's licence message may come with each employee read.
        NurMeldungenSchliessen(Sub()
                                   Using frm As New FrmMitarbeiter
                                       frm.Show()
                                       Application.DoEvents()
                                       ' Page 1 shows the employee's details, where TxtKurzzeichen
                                       ' is read after the save.
                                       Feld(Of TabControl)(frm, "TabControl1").SelectedIndex = 1
                                       Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
                                       btnNeu.InvokeOnClick()
                                       Feld(Of Control)(frm, "TxtKurzzeichen").Text = strKurzz
                                       ' The address as "Adresse wählen" hands it back.
                                       frm.GetType().GetField("intAdressenId", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, 1)
                                       ' The second click on BtnNeu1 saves the new employee.
                                       btnNeu.InvokeOnClick()
                                       Application.DoEvents()
                                       strGezeigt = Feld(Of Control)(frm, "TxtKurzzeichen").Text
                                       ' The grid is an Infragistics UltraGrid held in a private
                                       ' field; after the save, the short code must be in column 2
                                       ' of its active row.
                                       Dim grid = CType(frm.GetType().GetField("DataGridMitarbeiter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Infragistics.Win.UltraWinGrid.UltraGrid)
                                       strZeile = CStr(grid.ActiveRow.Cells(2).Value)
                                   End Using
                               End Sub)
        ' Exactly one row is stored with the short code.
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mMitarbeiter WHERE Kurzzeichen = @p0", strKurzz)))
        Assert.Equal(strKurzz, strGezeigt)
        Assert.Equal(strKurzz, strZeile)
    End Sub

    <Fact>
    Public Sub Mitarbeiter_ADeleteRefusedForAProjectKeepsTheEmployeesUser()
        Anmelden()
        Dim strKurzz As String = "D" & New Random().Next(1000, 9999).ToString()
        ' The employee is inserted directly with Status '0' and AdressenId 1, and its id is read
        ' back for the user and the project.
        Wert("INSERT INTO mMitarbeiter (FirmaId, Kurzzeichen, Status, AdressenId) VALUES (@p0, @p1, '0', 1)", gFirma, strKurzz)
        Dim intMitId As Integer = CInt(Wert("SELECT MitarbeiterId FROM mMitarbeiter WHERE FirmaId = @p0 AND Kurzzeichen = @p1", gFirma, strKurzz))
        Wert("INSERT INTO mBenutzer (BenutzerName, FirmaId, MitarbeiterId) VALUES (@p0, @p1, @p2)", "U" & strKurzz, gFirma, intMitId)
        ' The project names the employee as Zustaendig, which makes the first delete fail.
        Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode, Zustaendig) VALUES (@p0, @p1, @p2)", gFirma, "P" & strKurzz, intMitId)
        Dim meldung As String = ""
        Using frm As New FrmMitarbeiter
            ' The form is not shown; the short code in TxtKurzzeichen is what the delete uses to
            ' find the employee.
            Feld(Of Control)(frm, "TxtKurzzeichen").Text = strKurzz
            ' Yes to the delete and to deleting the user with it; then the project refuses the delete.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnDelete1").InvokeOnClick(), meldung, DialogResult.Yes)
            Assert.Contains("in Projekte noch verwendet", meldung)
            ' Even though Yes was given for deleting the user, the user row is still there after
            ' the refusal.
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mBenutzer WHERE BenutzerName = @p0", "U" & strKurzz)))

            ' Without the project the employee goes, and the user with it.
            Wert("UPDATE mProjekte SET Zustaendig = 0 WHERE Zustaendig = @p0", intMitId)
            Feld(Of Control)(frm, "TxtKurzzeichen").Text = strKurzz
            MitMeldung(Function() Feld(Of Button)(frm, "BtnDelete1").InvokeOnClick(), meldung, DialogResult.Yes)
        End Using
        ' Both the employee and the user tied to it are gone.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mMitarbeiter WHERE MitarbeiterId = @p0", intMitId)))
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mBenutzer WHERE BenutzerName = @p0", "U" & strKurzz)))
    End Sub

    ''' <summary>Runs aufruf and closes each message box it shows (the form itself stays open).</summary>
    Private Shared Sub NurMeldungenSchliessen(aufruf As Action)
        ' Every 300 ms the timer closes only forms whose type is named MessageBoxForm; disposing
        ' it at End Using stops the ticks.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If f.GetType().Name = "MessageBoxForm" Then f.Close()
                                       Next
                                   End Sub
            timer.Start()
            aufruf()
        End Using
    End Sub

End Class

Friend Module Klick

    ''' <summary>Clicks the button as the user does, also when its page is not the one shown.</summary>
    <Runtime.CompilerServices.Extension>
    Friend Function InvokeOnClick(btn As Button) As Boolean
        ' OnClick is protected, so it is invoked by reflection; this raises Click even when the
        ' button's tab page is hidden. Returning True lets the call be used as a Func(Of T) in
        ' MitMeldung.
        btn.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(btn, {EventArgs.Empty})
        Return True
    End Function

End Module
