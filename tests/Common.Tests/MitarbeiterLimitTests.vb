''' <summary>
''' The employee limit of the licence (gAnzMit, in whole posts): AnzMitarbeiterUeberpruefen sums the
''' employment percentages of this year's active staff, ADMIN left out.
''' </summary>
Public Class MitarbeiterLimitTests

    Private Sub MitarbeiterAnlegen(strKurzz As String, strAnstellung As String)
        Ausfuehren("INSERT INTO mMitarbeiter (FirmaId, Kurzzeichen, Status) VALUES (@p0, @p1, '0')", TestFirma, strKurzz)
        Ausfuehren("INSERT INTO mMitarbeiterSollIst (MitarbeiterId, FirmaId, GJahr, Anstellung) " &
                   "SELECT MitarbeiterId, FirmaId, @p2, @p1 FROM mMitarbeiter WHERE FirmaId = @p0 AND Kurzzeichen = @p3",
                   TestFirma, strAnstellung, CStr(Year(Date.Today)), strKurzz)
    End Sub

    <Fact>
    Public Sub AnzMitarbeiterUeberpruefen_RefusesANewEmployeeAtTheLimit()
        Verbinden()
        Ausfuehren("DELETE FROM mMitarbeiterSollIst WHERE FirmaId = @p0", TestFirma)
        Ausfuehren("DELETE FROM mMitarbeiter WHERE FirmaId = @p0", TestFirma)
        MitarbeiterAnlegen("AA", "100")
        MitarbeiterAnlegen("BB", "50")
        MitarbeiterAnlegen("ADMIN", "100")
        gAnzMit = "2"

        ' 150 of 200 percent: a new employee may still be entered.
        Assert.Equal(New Double() {2, 150}, CType(ModuleTools.AnzMitarbeiterLesen(), Double()))
        Assert.True(ModuleTools.AnzMitarbeiterUeberpruefen(True))

        ' 200 of 200: no new one, but the staff that is there may work.
        MitarbeiterAnlegen("CC", "50")
        Dim meldung As String = Nothing
        Assert.False(MitMeldung(Function() ModuleTools.AnzMitarbeiterUeberpruefen(True), meldung))
        Assert.Equal("SIEMI Fehlermeldung!", meldung)
        Assert.True(ModuleTools.AnzMitarbeiterUeberpruefen(False))

        ' Over the limit: refused from February on; January leaves time to adjust the new year.
        MitarbeiterAnlegen("DD", "10")
        Assert.Equal(Month(Date.Today) = 1, MitMeldung(Function() ModuleTools.AnzMitarbeiterUeberpruefen(False), meldung))
    End Sub

End Class
