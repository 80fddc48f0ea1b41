Imports System.Data.SqlClient

Public Class DatenbankTests

    <Fact>
    Public Sub EineFehlerhafteAnweisungKommtAlsSqlExceptionMitIhrerMeldung()
        Verbinden()
        ' The UPDATE names a table that does not exist, so the server refuses it. Ausfuehren does
        ' not catch the error, so the SqlException reaches Assert.Throws, and its message names
        ' the table.
        Dim ex = Assert.Throws(Of SqlException)(Sub() Ausfuehren("UPDATE mGibtEsNicht SET Feld = @p0", 1))
        Assert.Contains("mGibtEsNicht", ex.Message)
    End Sub

    ''' <summary>A new project gets the number after the highest one, not after the highest text.</summary>
    <Fact>
    Public Sub NeueProjektNummerBestimmen_FolgtAufDieHoechsteNummer()
        Verbinden()
        ' The table is emptied first, so the only numbers present are the three inserted below.
        Ausfuehren("DELETE FROM mProjekte")
        For Each strNr As String In {"999", "1000", "85"}
            ' The same @p1 fills both ProjekteNummer and ProjekteCode, so each row's code equals
            ' its number text.
            Ausfuehren("INSERT INTO mProjekte (FirmaId, ProjekteNummer, ProjekteCode) VALUES (@p0, @p1, @p1)", TestFirma, strNr)
        Next
        ' Compared as text, "999" is the highest of "999", "1000" and "85", which would give 1000.
        ' Compared as numbers, 1000 is the highest, so the next number is 1001.
        Assert.Equal(1001, ModuleTools.NeueProjektNummerBestimmen())
    End Sub

End Class
