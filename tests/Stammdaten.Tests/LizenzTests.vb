''' <summary>
''' The licence and login gates through the forms: the company form leaves the licence values to
''' the licence dialog, "Neu" on the employee form checks the licence's employee count, and a login
''' whose release is cancelled does not go on.
''' </summary>
Public Class LizenzTests

    <Fact>
    Public Sub FirmaBearbeiten_TheLicenceValuesCannotBeChangedOnTheCompanyForm()
        Anmelden()
        gVersionDB = Strings.Right(gSoftware, 4)
        Using frm As New FrmFirmaBearbeiten
            frm.GetType().GetMethod("DatenLesen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            For Each strName As String In {"uosLinie", "txtMaxUsers", "uneGRNA", "uneGRJU", "unePlaetzeNA", "unePlaetzeJU", "cbFristen", "cbSpez", "cbVST", "cbTaxware"}
                Assert.False(Feld(Of Control)(frm, strName).Enabled, strName)
            Next
            Assert.True(Feld(Of Control)(frm, "TxtStrasse").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Mitarbeiter_NeuPastTheLicencesEmployeeCountStartsNoEmployee()
        Anmelden()
        Dim meldung As String = ""
        Using frm As New FrmMitarbeiter
            Dim btnNeu = Feld(Of Button)(frm, "BtnNeu1")
            ' The unregistered company's licence counts no employees; a licence with room lets Neu start one.
            gAnzMit = "0"
            MitMeldung(Function() btnNeu.InvokeOnClick(), meldung)
            Assert.Contains("Anzahl Mitarbeiter für Ihre Lizenz erreicht!", meldung)
            Assert.NotEqual("Speichern", btnNeu.Text)
            gAnzMit = "1000"
            btnNeu.InvokeOnClick()
            Assert.Equal("Speichern", btnNeu.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Login_ACancelledReleaseDoesNotLogIn()
        Anmelden()
        Dim bolFreigabe As Boolean = False
        Assert.Equal(DialogResult.None, LoginMitOffenerSitzung(Sub()
                                                                   For Each f As FrmBenutzerfreigabe In Application.OpenForms.OfType(Of FrmBenutzerfreigabe).ToList()
                                                                       bolFreigabe = True
                                                                       f.BeginInvoke(Sub() Feld(Of Button)(f, "btnQuit").PerformClick())
                                                                   Next
                                                               End Sub))
        Assert.True(bolFreigabe)
        Wert("DELETE FROM mLogin WHERE BenutzerName = @p0", "Admin")
    End Sub

End Class
