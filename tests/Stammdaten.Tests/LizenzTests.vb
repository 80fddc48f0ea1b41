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
        Wert("DELETE FROM mLogin WHERE BenutzerName = @p0", "Admin")
        Wert("INSERT INTO mLogin (FirmaId, BenutzerName, StartZeit, Produkt) VALUES (@p0, @p1, @p2, @p3)", gFirma, "Admin", Now, gSoftware)
        Dim bolFreigabe As Boolean = False
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f As FrmBenutzerfreigabe In Application.OpenForms.OfType(Of FrmBenutzerfreigabe).ToList()
                                           bolFreigabe = True
                                           f.BeginInvoke(Sub() Feld(Of Button)(f, "btnQuit").PerformClick())
                                       Next
                                   End Sub
            Using frm As New FrmLogin
                frm.Show()
                frm.FirmenLesen()
                Feld(Of ComboBox)(frm, "CmbFirma").Text = Katalog
                Feld(Of TextBox)(frm, "TxtBenutzer").Text = "Admin"
                Feld(Of TextBox)(frm, "TxtPasswort").Text = "admin"
                timer.Start()
                Feld(Of Button)(frm, "BtnOK").PerformClick()
                Assert.Equal(DialogResult.None, frm.DialogResult)
            End Using
        End Using
        Assert.True(bolFreigabe)
        Wert("DELETE FROM mLogin WHERE BenutzerName = @p0", "Admin")
    End Sub

End Class
