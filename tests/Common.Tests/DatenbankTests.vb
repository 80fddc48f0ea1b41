Imports System.Data.SqlClient

Public Class DatenbankTests

    <Fact>
    Public Sub EineFehlerhafteAnweisungKommtAlsSqlExceptionMitIhrerMeldung()
        Verbinden()
        Dim ex = Assert.Throws(Of SqlException)(Sub() Ausfuehren("UPDATE mGibtEsNicht SET Feld = @p0", 1))
        Assert.Contains("mGibtEsNicht", ex.Message)
    End Sub

End Class
