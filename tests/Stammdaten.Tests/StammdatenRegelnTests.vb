''' <summary>
''' Master data as a new user meets it: reading and saving addresses, service codes, a bank
''' changed after its insert, the seed's statuses, rights, VAT rates and company versions, and
''' the saved queries of the address export.
''' </summary>
Public Class StammdatenRegelnTests

    ''' <summary>
    ''' The address is inserted straight into the table under a key built fresh for this run, so no
    ''' earlier run's row can match it. The test then reads it through the form: reading alone must
    ''' leave the form out of edit mode. An emptied name must make the save return False with the
    ''' prompt.
    ''' </summary>
    <Fact>
    Public Sub Adressen_ReadingAnAddressIsNoChangeAndTheSaveChecksTheName()
        Anmelden()
        ' "AL" plus the first eight hex digits of a new GUID, upper-cased, gives a ten-character
        ' key such as "AL3F9A0C12".
        Dim strKey As String = "AL" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Land, Gesperrt, Status) VALUES (@p0, @p1, 'Lesen AG', 'CH', '0', '0')", gFirma, strKey)
        Dim meldung As String = ""
        Using frm As New FrmAdressen
            ' Show and DoEvents let the form's load and paint messages run before DatenLesen fills
            ' the fields, as they would for a user.
            frm.Show()
            Application.DoEvents()
            frm.DatenLesen(strKey)
            Assert.Equal("Lesen AG", Feld(Of TextBox)(frm, "TxtName").Text)
            ' strModeA must not read "Edit" and the next-page button must stay enabled; both show
            ' that filling the fields from the database counted as no change.
            Assert.NotEqual("Edit", frm.strModeA)
            Assert.True(Feld(Of Button)(frm, "BtnNext1").Enabled)

            ' Only the name is cleared; the key is still there, so the refusal comes from the name
            ' alone.
            Feld(Of TextBox)(frm, "TxtName").Text = ""
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("Bitte Suchschlüssel und Namen erfassen!", meldung)
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The code 100 lies below the six-digit range, so the save must return False, and its message
    ''' must name the range 100000 to 999999.
    ''' </summary>
    <Fact>
    Public Sub Leistungen_TheCodeTakesSixDigitsOnly()
        Anmelden()
        Dim meldung As String = ""
        Using frm As New FrmLeistungen
            ' FelderNeu puts the form into the state of a new service before the fields are set.
            frm.FelderNeu()
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneCode").Value = 100
            Feld(Of Control)(frm, "TxtBezeichnung").Text = "Beratung"
            Assert.False(MitMeldung(Function() frm.DatenSpeichern(), meldung))
            Assert.Contains("100000 bis 999999", meldung)
        End Using
    End Sub

    ''' <summary>
    ''' The same button is clicked three times. After the first click it reads "Speichern", as the
    ''' next test checks, so the second click saves the new bank and the third saves the renamed
    ''' one.
    ''' </summary>
    <Fact>
    Public Sub Banken_AChangeRightAfterTheInsertIsSaved()
        Anmelden()
        Dim strName As String = "Bank " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Using frm As New FrmBanken
            Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
            btnNeu.InvokeOnClick()
            Feld(Of Control)(frm, "TxtBankNummer").Text = "1030"
            Feld(Of Control)(frm, "TxtBank").Text = strName
            btnNeu.InvokeOnClick()
            Feld(Of Control)(frm, "TxtBank").Text = strName & " neu"
            btnNeu.InvokeOnClick()
        End Using
        ' A count of 0 would mean the rename made right after the insert was lost.
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM dBank WHERE Bank = @p0", strName & " neu")))
    End Sub

    ''' <summary>
    ''' The closing handler is called directly with a CancelEventArgs the test keeps, so Cancel can
    ''' be read after the handler has run.
    ''' </summary>
    <Fact>
    Public Sub Banken_ClosingWithASaveThatFailsKeepsTheFormAndItsInput()
        Anmelden()
        Dim meldung As String = ""
        Using frm As New FrmBanken
            Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
            btnNeu.InvokeOnClick()
            Feld(Of Control)(frm, "TxtBankNummer").Text = "1040"
            ' "Yes, save" meets the missing bank name: the closing is cancelled, the input stays.
            Dim schliessen As New ComponentModel.CancelEventArgs
            ' GetMethod needs NonPublic and Instance because the handler is not public; the form
            ' itself is passed as the sender.
            Dim closing = frm.GetType().GetMethod("FrmBanken_Closing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            MitMeldung(Function() closing.Invoke(frm, {frm, schliessen}), meldung, DialogResult.Yes)
            Assert.Contains("Bitte Bank erfassen!", meldung)
            Assert.True(schliessen.Cancel)
            ' The button still reading "Speichern" and the bank number still being 1040 show that
            ' the form kept its unsaved state.
            Assert.Equal("Speichern", btnNeu.Text)
            Assert.Equal("1040", Feld(Of Control)(frm, "TxtBankNummer").Text)
        End Using
    End Sub

    ''' <summary>
    ''' The code is typed with two leading spaces. The count by the bare code in the own company
    ''' finds the row only if the save stored it trimmed, the way the duplicate check reads it.
    ''' </summary>
    <Fact>
    Public Sub Waehrung_ANewCodeIsStoredAsTheDuplicateCheckReadsIt()
        Anmelden()
        ' "W" plus six hex digits gives a seven-character code.
        Dim strCode As String = "W" & Guid.NewGuid.ToString("N").Substring(0, 6).ToUpper
        Using frm As New FrmWaehrung
            Feld(Of Control)(frm, "TxtCode").Text = "  " & strCode
            Feld(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(frm, "UneFaktor").Value = 1.5
            Feld(Of Button)(frm, "BtnSpeichern").InvokeOnClick()
        End Using
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mWaehrung WHERE Code = @p0 AND FirmaId = @p1", strCode, gFirma)))
    End Sub

    ''' <summary>
    ''' First, every status name in mStatus must lead StatusIdLesen back to that row's own StatusId.
    ''' Then the default-rights button is answered Yes, and the seed's rights are checked.
    ''' </summary>
    <Fact>
    Public Sub Seed_StatusNamesAreFoundAndTheDefaultRightsLetEveryUserQuit()
        Anmelden()
        Using cnn As New SqlClient.SqlConnection(myConnectionString)
            cnn.Open()
            Using rdr = New SqlClient.SqlCommand("SELECT StatusId, StatusName FROM mStatus", cnn).ExecuteReader()
                While rdr.Read()
                    Assert.Equal(rdr.GetInt32(0), StatusIdLesen(rdr.GetString(1)))
                End While
            End Using
        End Using
        Dim meldung As String = ""
        Using frm As New FrmBenutzer
            frm.Show()
            ' PopulateStatusGrid is not public, so it is invoked by reflection to fill the status
            ' grid before BtnDefault is clicked.
            frm.GetType().GetMethod("PopulateStatusGrid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            MitMeldung(Function() Feld(Of Button)(frm, "BtnDefault").InvokeOnClick(), meldung, DialogResult.Yes)
            Assert.Contains("Defaultwerte", meldung)
        End Using
        ' After the defaults, status 3 must carry StatusFlag "1" for the menu entry mnuBeenden.
        Assert.Equal("1", Wert("SELECT StatusFlag FROM mStatusFunktion2 INNER JOIN mMenu2 ON mStatusFunktion2.MenuId = mMenu2.MenuId WHERE StatusId = 3 AND MenuName = 'mnuBeenden'"))
    End Sub

    <Fact>
    Public Sub Seed_TheCompanyHasItsVatRatesAndBothVersionRows()
        Anmelden()
        ' The culture is set on the test thread before the rate lookups run.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-CH")
        ' The date picks the rate in force on that day: code 3 gives 7.7 on the last day of one
        ' year and 8.1 on the first day of the next. Code 4 gives 2.6.
        Assert.Equal(7.7, LesenMWSTSatz(3, #12/31/2023#))
        Assert.Equal(8.1, LesenMWSTSatz(3, #1/1/2024#))
        Assert.Equal(2.6, LesenMWSTSatz(4, #1/1/2024#))
        ' Exactly one row per version must exist for the company, one for 2020 and one for 2023.
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mFirma2012 WHERE FirmaId = @p0 AND Version = 2020", gFirma)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mFirma2012 WHERE FirmaId = @p0 AND Version = 2023", gFirma)))
    End Sub

    <Fact>
    Public Sub AdressenExport_ASavedQueryKeepsAllItsConditions()
        Anmelden()
        Dim strBez As String = "Abfrage " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim meldung As String = ""
        Using frm As New FrmAdressenExport
            ' The two conditions go into the list the way the form shows them, one line each, one
            ' joined with AND and one with OR.
            Feld(Of ListBox)(frm, "LbSQL").Items.AddRange({"AND Ort = 'Chur'", "OR PLZ = '7000'"})
            Feld(Of Control)(frm, "TxtBez").Text = strBez
            ' The OK answer dismisses the confirmation that the save shows.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnSaveFunk").InvokeOnClick(), meldung, DialogResult.OK)
        End Using
        ' The stored Text must end with the ¦ separator, followed by both conditions joined by
        ' CRLF in list order; the text before the ¦ is not checked.
        Assert.EndsWith("¦AND Ort = 'Chur'" & vbCrLf & "OR PLZ = '7000'", CStr(Wert("SELECT Text FROM mFunktionen WHERE Bezeichnung = @p0", strBez)))
    End Sub

    ''' <summary>
    ''' Three addresses cover every group case. The two group lists are ORed by Rboder1, which lets
    ''' A and C through and drops B with its NULL groups. The query Ort = 'Bern' then drops A from
    ''' Chur.
    ''' </summary>
    <Fact>
    Public Sub AdressenExport_TheGroupsTheQueryAndTheContactCodeChooseTheExportedAddresses()
        Anmelden()
        Dim strKey As String = "EX" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        ' A has group K at position 7, B has no groups stored (NULL), C has group L at position 8.
        Dim strLeer As String = New String("."c, 60)
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Zusatz2, Ort, Land, AdressenGruppen, Gesperrt, Status) VALUES (@p0, @p1, 'A AG', 'Zusatz A', 'Chur', 'CH', @p2, '0', '0')", gFirma, strKey & "A", strLeer.Substring(0, 6) & "K" & strLeer.Substring(7))
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Zusatz2, Ort, Land, Gesperrt, Status) VALUES (@p0, @p1, 'B AG', 'Zusatz B', 'Bern', 'CH', '0', '0')", gFirma, strKey & "B")
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Zusatz2, Ort, Land, AdressenGruppen, Gesperrt, Status) VALUES (@p0, @p1, 'C AG', 'Zusatz C', 'Bern', 'CH', @p2, '0', '0')", gFirma, strKey & "C", strLeer.Substring(0, 7) & "L" & strLeer.Substring(8))
        Dim strOrdner As String = IO.Path.GetTempPath()
        Using frm As New FrmAdressenExport
            Feld(Of Control)(frm, "TxtFileName").Text = strOrdner
            Feld(Of Control)(frm, "TxtDateiName").Text = strKey
            ' The key range from A to C takes in all three addresses, so only the groups and the
            ' query decide the result.
            Feld(Of Control)(frm, "CmbVonAdr").Text = strKey & "A"
            Feld(Of Control)(frm, "CmbBisAdr").Text = strKey & "C"
            Feld(Of Control)(frm, "CmbCode").Text = "alle"
            ' Group K or group L, and then the query Ort = 'Bern': only C is left.
            Feld(Of ListBox)(frm, "LbAdressgruppen").Items.Add("07K")
            Feld(Of ListBox)(frm, "LbAdressgruppen2").Items.Add("08L")
            Feld(Of RadioButton)(frm, "Rboder1").Checked = True
            Feld(Of ListBox)(frm, "LbSQL").Items.Add("AND Ort = 'Bern'")
            Try
                Feld(Of Button)(frm, "BtnOK").InvokeOnClick()
            Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ComponentModel.Win32Exception
                ' Mono cannot open the written file with its program.
            End Try
        End Using
        ' The file is named after TxtDateiName with ".CSV" in the temp folder; Skip(1) drops the
        ' header line.
        Dim zeilen = IO.File.ReadAllLines(IO.Path.Combine(strOrdner, strKey & ".CSV")).Skip(1).ToList()
        ' C has no contact person, so with the code "alle" its own Zusatz2 is exported.
        Assert.Equal({strKey & "C;;C AG;;;Zusatz C;"}, zeilen.Select(Function(z) z.Substring(0, z.IndexOf("Zusatz C;") + 9)))
    End Sub

    ''' <summary>
    ''' The header has 20 columns. The first row has 21 fields because of its trailing semicolon,
    ''' and the second has exactly 20. The second key already belongs to company gFirma + 1000, so
    ''' the import must create it for the own company and leave the other company's row alone.
    ''' </summary>
    <Fact>
    Public Sub AdressenImport_ImportsAShortRowWithATrailingSemicolonAndKeepsAnotherCompanysAddress()
        Anmelden()
        Dim strKey As String = "IM" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        ' The other company already has the second key.
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Land, Gesperrt, Status) VALUES (@p0, @p1, 'Andere AG', 'CH', '0', '0')", gFirma + 1000, strKey & "B")
        Dim strDatei As String = IO.Path.Combine(IO.Path.GetTempPath(), strKey & ".csv")
        IO.File.WriteAllLines(strDatei, {"Suchschluessel;Anrede;Name;Vorname;Zusatz1;Zusatz2;Strasse;Hausnummer;Postfach;Land;PLZ;Ort;Briefanrede1;Briefanrede2;Kurzadresse;FrauName;FrauVorname;Sprache;Code_AP;Frei",
                                         strKey & "A;Herr;Erste AG;;;;Weg;1;;CH;7000;Chur;;;;;;;;;",
                                         strKey & "B;Frau;Zweite AG;;;;Weg;2;;CH;7000;Chur;;;;;;;;"})
        Dim meldung As String = ""
        Using frm As New FrmAdressenImport
            Feld(Of Control)(frm, "TxtFileName").Text = strDatei
            Feld(Of RadioButton)(frm, "RbAdresse").Checked = True
            Feld(Of RadioButton)(frm, "RbAscii").Checked = True
            Feld(Of CheckBox)(frm, "CbMutieren").Checked = True
            ' No answer is given, so any message the import shows is simply collected into
            ' meldung.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnOK").InvokeOnClick(), meldung)
        End Using
        Assert.Contains("Total 2 Adressen importiert.", meldung)
        Assert.Equal("Erste AG", Wert("SELECT Name FROM mAdressen WHERE FirmaId = @p0 AND Suchschluessel = @p1", gFirma, strKey & "A"))
        Assert.Equal("Zweite AG", Wert("SELECT Name FROM mAdressen WHERE FirmaId = @p0 AND Suchschluessel = @p1", gFirma, strKey & "B"))
        ' The other company's row under the same key must still hold its own name after the import
        ' with CbMutieren checked.
        Assert.Equal("Andere AG", Wert("SELECT Name FROM mAdressen WHERE FirmaId = @p0 AND Suchschluessel = @p1", gFirma + 1000, strKey & "B"))
    End Sub

    ''' <summary>
    ''' The two companies share one key, and each address gets its own remark. Deleting the remarks
    ''' through the form must remove only the remark of the own company's address.
    ''' </summary>
    <Fact>
    Public Sub Adressen_DeletingTheRemarksLeavesAnotherCompanysAddressWithTheSameKey()
        Anmelden()
        Dim strKey As String = "BD" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        ' The other company's address is inserted first, so a lookup by the key alone finds it.
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Land, Gesperrt, Status) VALUES (@p0, @p1, 'Andere AG', 'CH', '0', '0')", gFirma + 1000, strKey)
        Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Land, Gesperrt, Status) VALUES (@p0, @p1, 'Eigene AG', 'CH', '0', '0')", gFirma, strKey)
        ' Both ids are read back by company and key, so each remark is tied to the right address.
        Dim intAndere As Integer = CInt(Wert("SELECT AdressenId FROM mAdressen WHERE FirmaId = @p0 AND Suchschluessel = @p1", gFirma + 1000, strKey))
        Dim intEigene As Integer = CInt(Wert("SELECT AdressenId FROM mAdressen WHERE FirmaId = @p0 AND Suchschluessel = @p1", gFirma, strKey))
        Wert("INSERT INTO mAdressenBemerkung (AdressenId, Bemerkung, FirmaId) VALUES (@p0, 'andere', @p1)", intAndere, gFirma + 1000)
        Wert("INSERT INTO mAdressenBemerkung (AdressenId, Bemerkung, FirmaId) VALUES (@p0, 'eigene', @p1)", intEigene, gFirma)
        Dim meldung As String = ""
        Using frm As New FrmAdressen
            frm.Show()
            Application.DoEvents()
            ' The test writes the key into the label that the remarks page shows, then deletes
            ' from that page.
            Feld(Of Label)(frm, "LblSuchschluessel3").Text = strKey
            Dim btnDelete3 = Feld(Of Button)(frm, "BtnDelete3")
            MitMeldung(Function() btnDelete3.InvokeOnClick(), meldung, DialogResult.Yes)
            frm.Close()
        End Using
        ' The own remark must be gone, and the other company's remark must still be counted once.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mAdressenBemerkung WHERE AdressenId = @p0", intEigene)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAdressenBemerkung WHERE AdressenId = @p0", intAndere)))
    End Sub

End Class
