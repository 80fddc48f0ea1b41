Imports System.IO

''' <summary>
''' Administration, tab Diverses: "PK einlesen" brings back the debtors that PKerstellen wrote to
''' the accounting mandant, and "Update Fibu" without invoice numbers asks for them.
''' </summary>
Public Class AdminTests

    <Fact>
    Public Sub Admin_PKEinlesenBringsBackTheDebtorsAddressAndItsProjectsPersonalAccount()
        Anmelden()
        Dim strCode As String = "PK" & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
        Dim intNr As Integer = New Random().Next(10000, 99999)
        gMandantBuchhaltung = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "siemi-mandant-" & strCode)).FullName
        Dim intAdrId = CInt(Wert("INSERT INTO mAdressen (FirmaId, Suchschluessel, Name, Ort, SpracheId, FAdressenId) VALUES (@p0, @p1, 'Debitor AG', 'Chur', 1, @p2); SELECT SCOPE_IDENTITY()", gFirma, strCode, CStr(intNr)))
        Dim intProId = CInt(Wert("INSERT INTO mProjekte (FirmaId, ProjekteCode, AdressenId, PersonenKonto) VALUES (@p0, @p1, @p2, @p3); SELECT SCOPE_IDENTITY()", gFirma, strCode, intAdrId, intNr))
        Assert.True(PKerstellen(intProId, "1100", ""))
        ' The company loses both; the accounting mandant keeps them.
        Wert("DELETE FROM mAdressen WHERE AdressenId = @p0", intAdrId)
        Wert("UPDATE mProjekte SET PersonenKonto = NULL WHERE ProjekteId = @p0", intProId)
        Using frm As New FrmAdmin
            Dim btnPK = Feld(Of Button)(frm, "BtnSageDebi")
            Feld(Of CheckBox)(frm, "CbnurAdressen").Checked = True
            btnPK.InvokeOnClick()
            Assert.Equal("1 Adressen eingelesen.", Feld(Of Control)(frm, "TxtInfo2").Text)
            Assert.Equal(DBNull.Value, Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProId))
            Feld(Of CheckBox)(frm, "CbnurAdressen").Checked = False
            btnPK.InvokeOnClick()
            Assert.Equal("1 Adressen eingelesen, 1 Projekten das Personenkonto zugewiesen.", Feld(Of Control)(frm, "TxtInfo2").Text)
        End Using
        Assert.Equal(intNr, Wert("SELECT PersonenKonto FROM mProjekte WHERE ProjekteId = @p0", intProId))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr))))
        Assert.Equal("Debitor AG", Wert("SELECT Name FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr)))
        Assert.Equal(strCode, Wert("SELECT Suchschluessel FROM mAdressen WHERE FirmaId = @p0 AND FAdressenId = @p1", gFirma, CStr(intNr)))
    End Sub

    <Fact>
    Public Sub Admin_UpdateFibuWithoutInvoiceNumbersAsksForThem()
        Anmelden()
        Dim meldung As String = ""
        Using frm As New FrmAdmin
            MitMeldung(Function() Feld(Of Button)(frm, "BtnFlagEinAus").InvokeOnClick(), meldung)
        End Using
        Assert.Contains("Bitte zuerst von/bis Fakturen-Nr. auswählen!", meldung)
    End Sub

End Class
