Imports System.IO

''' <summary>
''' Administration, tab Diverses: "PK einlesen" brings back the debtors that PKerstellen wrote to
''' the accounting mandant, and "Update Fibu" without invoice numbers asks for them.
''' </summary>
Public Class AdminTests

    ''' <summary>
    ''' Writes a debtor into the accounting mandant with PKerstellen and removes it from the
    ''' company. It then reads it back twice, first with addresses only, then with project accounts
    ''' as well.
    ''' </summary>
    <Fact>
    Public Sub Admin_PKEinlesenBringsBackTheDebtorsAddressAndItsProjectsPersonalAccount()
        Anmelden()
        ' A random code and number keep this test's rows apart from other rows in the database.
        Dim strCode As String = "PK" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        Dim intNr As Integer = New Random().Next(10000, 99999)
        ' The mandant is a freshly created temporary folder named after the code, so each run
        ' starts from an empty one.
        gMandantBuchhaltung = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "siemi-mandant-" & strCode)).FullName
        ' FAdressenId holds the number as text; the final checks find the re-read address by
        ' company and that text.
        Dim intAdrId = CInt(Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Ort, SpracheId, FAdressenId) VALUES (@p0, @p1, 'Debitor AG', 'Chur', 1, @p2); SELECT SCOPE_IDENTITY()", gFirma, strCode, CStr(intNr)))
        ' PersonenKonto on the project gets the same number, which links project and debtor.
        Dim intProId = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode, AdressenId, PersonenKonto) VALUES (@p0, @p1, @p2, @p3); SELECT SCOPE_IDENTITY()", gFirma, strCode, intAdrId, intNr))
        ' PKerstellen must return True for the project before anything is removed.
        Assert.True(PKerstellen(intProId, "1100", ""))
        ' The company loses both; the accounting mandant keeps them.
        Wert("DELETE FROM mAdressen WHERE AdressenId = @p0", intAdrId)
        Wert("UPDATE mProjekte SET PersonenKonto = NULL WHERE ProjekteId = @p0", intProId)
        Using frm As New FrmAdmin
            Dim btnPK = Feld(Of Button)(frm, "BtnSageDebi")
            ' With addresses only, the address is restored but the project's PersonenKonto stays
            ' empty, as the next assertion shows.
            Feld(Of CheckBox)(frm, "CbnurAdressen").Checked = True
            btnPK.InvokeOnClick()
            Assert.Equal("1 Adressen eingelesen.", Feld(Of Control)(frm, "TxtInfo2").Text)
            Assert.Equal(DBNull.Value, Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProId))
            Feld(Of CheckBox)(frm, "CbnurAdressen").Checked = False
            ' The second run still reports one address. The count of 1 checked after the form
            ' closes shows that it added no duplicate.
            btnPK.InvokeOnClick()
            Assert.Equal("1 Adressen eingelesen, 1 Projekten das Personenkonto zugewiesen.", Feld(Of Control)(frm, "TxtInfo2").Text)
        End Using
        ' The number is back on the project, and exactly one address carries the name and search
        ' key that were deleted.
        Assert.Equal(intNr, Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProId))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr))))
        Assert.Equal("Debitor AG", Wert("SELECT Name FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr)))
        Assert.Equal(strCode, Wert("SELECT Suchschluessel FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr)))
    End Sub

    ''' <summary>
    ''' Runs the integrity check with file-stream documents switched on. Only the attachment bound
    ''' to a missing report, and its data row, may be removed.
    ''' </summary>
    <Fact>
    Public Sub Admin_DatenintegritaetRemovesOnlyTheAttachmentOfADeletedReport()
        Anmelden()
        ' 'andere.pdf' has no attachment row at all and must survive.
        Dim intAndere = CInt(Wert("INSERT INTO mAnhangDaten (DateiName) VALUES ('andere.pdf'); SELECT SCOPE_IDENTITY()"))
        Dim intDaten = CInt(Wert("INSERT INTO mAnhangDaten (DateiName) VALUES ('verwaist.pdf'); SELECT SCOPE_IDENTITY()"))
        Dim intDatenBleibt = CInt(Wert("INSERT INTO mAnhangDaten (DateiName) VALUES ('bleibt.pdf'); SELECT SCOPE_IDENTITY()"))
        ' RapporteId 2000000000 refers to no report, which makes this attachment the orphan.
        Dim intVerwaist = CInt(Wert("INSERT INTO mAnhang (AnhangDatenId, RapporteId, DateiName) VALUES (@p0, @p1, 'verwaist.pdf'); SELECT SCOPE_IDENTITY()", intDaten, 2000000000))
        ' This attachment has no RapporteId and must be kept along with its data row.
        Dim intBleibt = CInt(Wert("INSERT INTO mAnhang (AnhangDatenId, DateiName) VALUES (@p0, 'bleibt.pdf'); SELECT SCOPE_IDENTITY()", intDatenBleibt))
        ' gBelegeFileStream is a shared global, so it is saved and restored in Finally.
        Dim bolFileStream As Boolean = gBelegeFileStream
        gBelegeFileStream = True
        gLeitWaehrung = "CHF"
        Dim meldung As String = ""
        Try
            Using frm As New FrmAdmin
                ' The click handler is non-public, so it is fetched through reflection and invoked
                ' with a Nothing sender.
                Dim klick = frm.GetType().GetMethod("BtnDBrefresh_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' The message text that MitMeldung gathers into meldung must stay empty; this is
                ' checked after the form closes.
                MitMeldung(Function() klick.Invoke(frm, {Nothing, EventArgs.Empty}), meldung)
                Assert.Contains("Überprüfung erfolgreich abgeschlossen!", Feld(Of Control)(frm, "TxtInfo").Text)
            End Using
        Finally
            gBelegeFileStream = bolFileStream
        End Try
        Assert.Equal("", meldung)
        ' The orphan and its data are gone; the unbound attachment, its data and the unreferenced
        ' data row remain.
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mAnhang WHERE AnhangId = @p0", intVerwaist)))
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mAnhangDaten WHERE AnhangDatenId = @p0", intDaten)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAnhang WHERE AnhangId = @p0", intBleibt)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAnhangDaten WHERE AnhangDatenId = @p0", intDatenBleibt)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAnhangDaten WHERE AnhangDatenId = @p0", intAndere)))
    End Sub

    ''' <summary>
    ''' Update Fibu without a from/to invoice range gives the prompt instead of changing anything.
    ''' </summary>
    <Fact>
    Public Sub Admin_UpdateFibuWithoutInvoiceNumbersAsksForThem()
        Anmelden()
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            MitMeldung(Function() Feld(Of Button)(frm, "BtnFlagEinAus").InvokeOnClick(), meldung)
        End Using
        Assert.Contains("Bitte zuerst von/bis Fakturen-Nr. auswählen!", meldung)
    End Sub

    ''' <summary>
    ''' Sets the booking flags for a range of invoice numbers. The middle number belongs to another
    ''' company's project and must keep its flags.
    ''' </summary>
    <Fact>
    Public Sub Admin_UpdateFibuSetsTheFlagsOfThisCompanysInvoicesOnly()
        Anmelden()
        ' A high random band of numbers keeps these invoices apart from others in the table.
        Dim intNr As Integer = New Random().Next(800000000, 899999999)
        Dim intEigen = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", gFirma, "TF" & intNr))
        Dim intFremd = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", gFirma + 1000, "TF" & intNr))
        ' Another company's invoice lies within this company's range.
        Const strRechnung As String = "INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, BuchungFibu, ZahlungFibu) VALUES (@p0, @p1, '1', '0', '0')"
        ' Own invoices are at intNr and intNr + 2 and the foreign one at intNr + 1, so the foreign
        ' invoice lies inside the range.
        Wert(strRechnung, intNr, intEigen)
        Wert(strRechnung, intNr + 1, intFremd)
        Wert(strRechnung, intNr + 2, intEigen)
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            Feld(Of RadioButton)(frm, "RbSetFlag").Checked = True
            Feld(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(frm, "CmbVonFakNr").Text = CStr(intNr)
            Feld(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(frm, "CmbBisFakNr").Text = CStr(intNr + 2)
            MitMeldung(Function() Feld(Of Button)(frm, "BtnFlagEinAus").InvokeOnClick(), meldung, DialogResult.Yes)
        End Using
        Const strFlags As String = "SELECT BuchungFibu + ZahlungFibu FROM mRechnung WHERE FakturenNummer = @p0"
        ' The two flag columns are concatenated: '11' means both set, '00' means untouched.
        Assert.Equal("11", Wert(strFlags, intNr))
        Assert.Equal("11", Wert(strFlags, intNr + 2))
        Assert.Equal("00", Wert(strFlags, intNr + 1))
    End Sub

    ''' <summary>
    ''' Opening staff from addresses must use only this company's addresses.
    ''' </summary>
    <Fact>
    Public Sub Admin_MitarbeiterEroeffnenTakesTheShortSignOfThisCompanysAddresses()
        Anmelden()
        Dim intNr As Integer = New Random().Next(10000, 99999)
        ' Kurzadresse is written in lower case while the expected Kurzzeichen is upper case, for
        ' example m12345 giving M12345.
        Const strAdresse As String = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, FAdressenId, Kurzadresse, Bemerkung1) VALUES (@p0, @p1, 'Mitarbeiter', @p2, @p3, ''); SELECT SCOPE_IDENTITY()"
        Dim intEigen = CInt(Wert(strAdresse, gFirma, "0ME" & intNr, CStr(intNr), "m" & intNr))
        ' Same FAdressenId but a different company id, so no staff member may be opened from it.
        Dim intFremd = CInt(Wert(strAdresse, gFirma + 1000, "0MA" & intNr, CStr(intNr), "x" & intNr))
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            MitMeldung(Function() Feld(Of Button)(frm, "BtnMitErstellen").InvokeOnClick(), meldung)
        End Using
        Assert.Equal("M" & intNr, Wert("SELECT Kurzzeichen FROM mMitarbeiter WHERE FirmaId = @p0 AND AdressenId = @p1", gFirma, intEigen))
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mMitarbeiter WHERE AdressenId = @p0", intFremd)))
    End Sub

    ''' <summary>
    ''' Opening projects from addresses must use only this company's addresses.
    ''' </summary>
    <Fact>
    Public Sub Admin_ProjekteEroeffnenOpensProjectsForThisCompanysAddressesOnly()
        Anmelden()
        ' The suffixes 'E' and 'A' tell the own address from the foreign one.
        Dim strCode As String = "0PE" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        Const strAdresse As String = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Name) VALUES (@p0, @p1, 'Projekt AG'); SELECT SCOPE_IDENTITY()"
        Dim intEigen = CInt(Wert(strAdresse, gFirma, strCode & "E"))
        Wert(strAdresse, gFirma + 1000, strCode & "A")
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            MitMeldung(Function() Feld(Of Button)(frm, "BtnProErstellen").InvokeOnClick(), meldung)
        End Using
        ' The new project carries the own address's id, and the address's search key becomes its
        ' code.
        Assert.Equal(intEigen, Wert("SELECT AdressenId FROM mProjekte WHERE FirmaId = @p0 AND ProjekteCode = @p1", gFirma, strCode & "E"))
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mProjekte WHERE ProjekteCode = @p0", strCode & "A")))
    End Sub

    ''' <summary>
    ''' Update Debitoren gives this company's project FibuKonto 1100; the foreign project keeps its
    ''' 2000.
    ''' </summary>
    <Fact>
    Public Sub Admin_UpdateDebitorenGivesThisCompanysProjectsTheAccountOnly()
        Anmelden()
        Dim strCode As String = "DK" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        ' Both projects start with FibuKonto 2000 and the same code, so only the company tells
        ' them apart.
        Const strProjekt As String = "INSERT INTO mProjekte (FirmaId, ProjekteCode, FibuKonto) VALUES (@p0, @p1, 2000); SELECT SCOPE_IDENTITY()"
        Dim intEigen = CInt(Wert(strProjekt, gFirma, strCode))
        Dim intFremd = CInt(Wert(strProjekt, gFirma + 1000, strCode))
        Using frm As New FrmAdmin
            Feld(Of Button)(frm, "BtnDebiNr").InvokeOnClick()
        End Using
        Assert.Equal(1100, Wert("SELECT FibuKonto FROM mProjekte WHERE ProjekteId = @p0", intEigen))
        Assert.Equal(2000, Wert("SELECT FibuKonto FROM mProjekte WHERE ProjekteId = @p0", intFremd))
    End Sub

    ''' <summary>
    ''' Writes off the open rest of this company's invoice on the chosen day.
    ''' </summary>
    <Fact>
    Public Sub Admin_RechnungenAusbuchenGivesThePaymentTheForeignAmountAndTheDayOfThisCompanysOpenBalance()
        Anmelden()
        Dim intNr As Integer = New Random().Next(700000000, 799999999)
        Dim datum As New Date(1951, 3, 1)
        Dim intProId = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", gFirma, "RA" & intNr))
        ' An invoice of 1000 (800 in foreign currency) with 400 paid: 600 are open.
        Wert("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, MWSTB1, WaehrungId) VALUES (@p0, @p1, '1', @p2, 1000, 800, 77, 2)", intNr, intProId, datum)
        ' Type '3' pays 400 of 1000, leaving 600 open. In foreign currency, 800 minus 320 leaves
        ' 480.
        Wert("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, WaehrungId) VALUES (@p0, @p1, '3', @p2, 400, 320, 2)", intNr, intProId, datum)
        ' Another company's open invoice of the same day stays open.
        Dim intFremd = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", gFirma + 1000, "RA" & intNr))
        ' Another company's open invoice of 500 on the same date, number intNr + 1, must get no
        ' write-off.
        Wert("INSERT INTO mRechnung (FakturenNummer, ProjekteId, FakturenArt, FakturenDatum, FakturenBetrag, FakturenBetragFW, WaehrungId) VALUES (@p0, @p1, '1', @p2, 500, 500, 2)", intNr + 1, intFremd, datum)
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            Feld(Of Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)(frm, "DtpDatumAusbuchen").Value = datum
            MitMeldung(Function() Feld(Of Button)(frm, "BtnREausbuchen").InvokeOnClick(), meldung, DialogResult.Yes)
        End Using
        Const strZahlung As String = "FROM mRechnung WHERE FakturenNummer = @p0 AND FakturenText = 'automatische Ausbuchung'"
        ' The write-off row holds 600 = 1000 − 400 and, in foreign currency, 480 = 800 − 320.
        ' DatumVon and DatumBis both carry the chosen day.
        Assert.Equal(600.0, CDbl(Wert("SELECT FakturenBetrag " & strZahlung, intNr)))
        Assert.Equal(480.0, CDbl(Wert("SELECT FakturenBetragFW " & strZahlung, intNr)))
        Assert.Equal(datum, CDate(Wert("SELECT DatumVon " & strZahlung, intNr)))
        Assert.Equal(datum, CDate(Wert("SELECT DatumBis " & strZahlung, intNr)))
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) " & strZahlung, intNr + 1)))
    End Sub

    ''' <summary>
    ''' In a catalog without mFirma2012, the update of the company row fails, and the message must
    ''' reach the user.
    ''' </summary>
    <Fact>
    Public Sub Admin_SageMandantWhoseCompanyUpdateFailsShowsTheMessage()
        Anmelden()
        ' The connection, interface and mandant globals are saved and restored in Finally whatever
        ' happens.
        Dim strVerbindung As String = myConnectionString
        Dim intSchnittstelle As Short = gSchnittstelle
        Dim strMandant As String = gMandantBuchhaltung
        Dim meldung As String = ""
        ' A catalog of its own whose company table is gone: the server refuses the UPDATE.
        myConnectionString = New SqlClient.SqlConnectionStringBuilder(strVerbindung) With {.InitialCatalog = "SIEMI_ADMINTEST_OHNEFIRMA"}.ConnectionString
        Try
            ' The table is dropped only if it exists, so repeated runs work.
            Wert("IF EXISTS (SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'mFirma2012') DROP TABLE mFirma2012")
            gSchnittstelle = 2
            Using frm As New FrmAdmin
                MitMeldung(Function() Feld(Of Button)(frm, "KnopfVerz").InvokeOnClick(), meldung)
            End Using
        Finally
            myConnectionString = strVerbindung
            gSchnittstelle = intSchnittstelle
            gMandantBuchhaltung = strMandant
        End Try
        Assert.Contains("Änderungen konnten nicht in Firma gespeichert werden", meldung)
    End Sub

    ''' <summary>
    ''' Imports one report line and checks that its currency factor of 1.25 is stored unchanged.
    ''' </summary>
    <Fact>
    Public Sub Admin_RapporteImportKeepsTheCurrencyFactor()
        Anmelden()
        Dim strNr As String = "W" & New Random().Next(10000, 99999)
        Dim intProId = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", gFirma, strNr))
        Dim intLstId = CInt(Wert("INSERT INTO mLeistungen (FirmaId, LeistungenCode, Bezeichnung) VALUES (@p0, @p1, 'Beratung'); SELECT SCOPE_IDENTITY()", gFirma, New Random().Next(10000, 99999)))
        Dim intMitId = CInt(Wert("SELECT MIN(MitarbeiterId) FROM mMitarbeiter WHERE FirmaId = @p0", gFirma))
        Dim intWaeId = CInt(Wert("SELECT MIN(WaehrungId) FROM mWaehrung WHERE FirmaId = @p0", gFirma))
        Dim strDatei As String = Path.Combine(Path.GetTempPath(), "siemi-import-" & Guid.NewGuid.ToString("N") & ".txt")
        ' Fields are separated by '¦' with a header line first. The date and 1.25 are written in
        ' the current culture's format.
        File.WriteAllText(strDatei, "RapporteId¦RapporteNummer¦MitarbeiterId¦RapporteDatum¦ProjekteId¦LeistungenId¦Anzahl¦WaehrungId¦WaehrungFaktor" & vbCrLf &
                          "1¦" & strNr & "¦" & intMitId & "¦" & Date.Today.ToShortDateString & "¦" & intProId & "¦" & intLstId & "¦2¦" & intWaeId & "¦" & 1.25.ToString & vbCrLf, Text.Encoding.Default)
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            Feld(Of Control)(frm, "TxtVerzDateiImport").Text = strDatei
            ' The import's question is answered with Yes, and the final message must report one
            ' report read.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnOKRapImport").InvokeOnClick(), meldung, DialogResult.Yes)
        End Using
        File.Delete(strDatei)
        Assert.Contains("Total 1 Rapporte eingelesen!", meldung)
        Assert.Equal(1.25, CDbl(Wert("SELECT WaehrungFaktor FROM mRapporte WHERE ProjekteId = @p0 AND RapporteNummer = @p1", intProId, strNr)))
    End Sub

    ''' <summary>
    ''' A date that cannot be read skips the line: the total is 0 and a message is shown instead of
    ''' an exception.
    ''' </summary>
    <Fact>
    Public Sub Admin_RapporteImportWithAnUnreadableDateSkipsTheLine()
        Anmelden()
        Dim strDatei As String = Path.Combine(Path.GetTempPath(), "siemi-import-" & Guid.NewGuid.ToString("N") & ".txt")
        ' The line has only four columns and 'kein Datum' in RapporteDatum.
        File.WriteAllText(strDatei, "RapporteId¦RapporteNummer¦MitarbeiterId¦RapporteDatum" & vbCrLf & "1¦R1¦1¦kein Datum" & vbCrLf, Text.Encoding.Default)
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            Feld(Of Control)(frm, "TxtVerzDateiImport").Text = strDatei
            MitMeldung(Function() Feld(Of Button)(frm, "BtnOKRapImport").InvokeOnClick(), meldung)
        End Using
        File.Delete(strDatei)
        Assert.Contains("Total 0 Rapporte eingelesen!", meldung)
    End Sub

End Class
