''' <summary>
''' Master data as a new user meets it: the codes' detail page deletes the code it shows, and the
''' countries' detail page keeps a new country after its save.
''' </summary>
Public Class CodeUndLandTests

    ''' <summary>
    ''' The code under strErster is stored beside the new one, so the last check shows that the
    ''' delete took only the code on the detail page and left the other row in mCode.
    ''' </summary>
    <Fact>
    Public Sub Code_DeleteOnTheDetailPageTakesTheCodeJustSaved()
        Anmelden()
        ' "A" plus eight hex digits from a new GUID gives a code no earlier run has used, e.g.
        ' "A3f9c01b2"; strNeu is built the same way with "Z".
        Dim strErster As String = "A" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim strNeu As String = "Z" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Wert("INSERT INTO mCode (Code, Ansprechperson, Unteradresse) VALUES (@p0, 1, 1)", strErster)
        Dim meldung As String = ""
        Using frm As New FrmCode
            frm.Show()
            Application.DoEvents()
            ' BtnNeu starts a new entry and BtnNeu1 then stores the typed code; the checks below
            ' show that strNeu was saved before BtnDelete1 removed it.
            Feld(Of Button)(frm, "BtnNeu").InvokeOnClick()
            Feld(Of Control)(frm, "TxtCode").Text = strNeu
            Feld(Of Button)(frm, "BtnNeu1").InvokeOnClick()
            ' MitMeldung answers the delete question with Yes, and the text it captures must
            ' contain strNeu, so the question names the code being deleted.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnDelete1").InvokeOnClick(), meldung, DialogResult.Yes)
            frm.Close()
        End Using
        Assert.Contains(strNeu, meldung)
        Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mCode WHERE Code = @p0", strNeu)))
        Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mCode WHERE Code = @p0", strErster)))
    End Sub

    <Fact>
    Public Sub Code_OkOnTheListOpensTheChosenCode()
        Anmelden()
        Wert("INSERT INTO mCode (Code, Ansprechperson, Unteradresse) VALUES (@p0, 1, 1)", "A" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Dim meldung As String = ""
        Using frm As New FrmCode
            frm.Show()
            Application.DoEvents()
            ' The first row is selected at load; OK opens it without asking for a choice.
            MitMeldung(Function() Feld(Of Button)(frm, "BtnOK").InvokeOnClick(), meldung)
            ' TxtCode is read after OK: the code it holds must exist in mCode, and an empty
            ' meldung shows that no message box asked for a choice.
            Dim strCode As String = Feld(Of Control)(frm, "TxtCode").Text
            frm.Close()
            Assert.Equal("", meldung)
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mCode WHERE Code = @p0", strCode)))
        End Using
    End Sub

    <Fact>
    Public Sub Land_AfterSavingANewCountryTheDetailPageKeepsIt()
        Anmelden()
        ' "Z" plus two upper-case hex digits gives a three-character code, e.g. "Z4F"; the DELETE
        ' at the end removes it again.
        Dim strCode As String = "Z" & Guid.NewGuid.ToString("N").Substring(0, 2).ToUpper
        Using frm As New FrmLaender
            frm.Show()
            Application.DoEvents()
            Feld(Of Button)(frm, "BtnNeu").InvokeOnClick()
            Feld(Of Control)(frm, "TxtCode").Text = strCode
            Feld(Of Control)(frm, "TxtName").Text = "Neu " & strCode
            Feld(Of Button)(frm, "BtnNeu1").InvokeOnClick()
            ' After the first save the detail page must still show the code just entered.
            Assert.Equal(strCode, Feld(Of Control)(frm, "TxtCode").Text)
            Feld(Of Control)(frm, "TxtName").Text = "Geändert " & strCode
            ' The second save changes the name of the same country, which the final SELECT on
            ' dLand checks.
            Feld(Of Button)(frm, "BtnNeu1").InvokeOnClick()
            ' Saving on close fails (no name): the form stays open with the entry.
            Dim meldung As String = ""
            Feld(Of Control)(frm, "TxtName").Text = ""
            Dim bolAbgebrochen As Boolean = False
            ' The handler records whether Close was cancelled; MitMeldung answers the
            ' save-on-close question with Yes, and saving with an empty name then fails.
            AddHandler frm.Closing, Sub(o, ev) bolAbgebrochen = ev.Cancel
            MitMeldung(Function()
                           frm.Close()
                           Return bolAbgebrochen
                       End Function, meldung, DialogResult.Yes)
            Assert.True(bolAbgebrochen)
            Assert.Contains("Bitte Name erfassen!", meldung)
            ' The button still reading "Speichern" shows that the form stayed in edit mode with
            ' the entry.
            Assert.Equal("Speichern", Feld(Of Button)(frm, "BtnNeu1").Text)
            Feld(Of Control)(frm, "TxtName").Text = "Geändert " & strCode
            Feld(Of Button)(frm, "BtnNeu1").InvokeOnClick()
            frm.Close()
        End Using
        ' Pending window messages from the close are processed before the database is checked.
        Application.DoEvents()
        Assert.Equal("Geändert " & strCode, CStr(Wert("SELECT Name FROM dLand WHERE Code = @p0", strCode)))
        Wert("DELETE FROM dLand WHERE Code = @p0", strCode)
    End Sub

End Class
