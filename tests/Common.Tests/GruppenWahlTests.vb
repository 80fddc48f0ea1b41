Imports System.Windows.Forms

''' <summary>
''' The address group chooser (FrmAdressgruppen, opened by the address and evaluation forms): it
''' shows the chosen groups of a position string and hands back the new string on OK.
''' </summary>
Public Class GruppenWahlTests

    Private Shared Function Knopf(frm As Form, strName As String) As Button
        ' Find(strName, True) searches nested controls as well, and the first match is taken. An
        ' unknown name makes the empty array's (0) throw rather than return Nothing.
        Return CType(frm.Controls.Find(strName, True)(0), Button)
    End Function

    <Fact>
    Public Sub FrmAdressgruppen_HandsBackTheChosenGroups_OneLetterAPosition()
        Verbinden()
        ' Only the test company's groups are removed, so the lists show exactly the three groups
        ' inserted below.
        Ausfuehren("DELETE FROM mAdressenGruppen WHERE FirmaID = @p0", TestFirma)
        For Each gruppe As String() In {New String() {"01A", "Kunden"}, New String() {"01B", "Lieferanten"}, New String() {"03C", "Presse"}}
            Ausfuehren("INSERT INTO mAdressenGruppen (Code, Beschreibung, FirmaID) VALUES (@p0, @p1, @p2)", gruppe(0), gruppe(1), TestFirma)
        Next

        ' The position string is 60 characters long: letter A at position 1, then 59 dots, each
        ' dot an empty position.
        Using frm As New FrmAdressgruppen With {.strPAdrgru = "A" & New String("."c, 59)}
            frm.Show()
            Dim lbAll As ListBox = CType(frm.Controls.Find("LbAll", True)(0), ListBox)
            Dim lbSelected As ListBox = CType(frm.Controls.Find("LbSelected", True)(0), ListBox)
            ' The digits of a code give its position and its letter the value. "01A" matches the A
            ' at position 1, so only it starts out chosen, and the other two groups remain in
            ' LbAll.
            Assert.Equal(New Object() {"01A" & vbTab & "Kunden"}, lbSelected.Items.Cast(Of Object).ToArray())
            Assert.Equal(2, lbAll.Items.Count)

            ' A second letter at position 1 is refused and the dialog stays open.
            lbAll.SelectedItem = "01B" & vbTab & "Lieferanten"
            Knopf(frm, "BtnSelOne").PerformClick()
            ' BtnSelOne still moves 01B across, giving two entries with a letter at position 1.
            ' The check comes only on OK.
            Assert.Equal(2, lbSelected.Items.Count)
            Dim meldung As String = Nothing
            MitMeldung(Function()
                           ' MitMeldung closes the message box this click raises and hands back
                           ' its caption. The lambda returns True only because MitMeldung needs a
                           ' result.
                           Knopf(frm, "BtnOK").PerformClick()
                           Return True
                       End Function, meldung)
            Assert.Equal("SIEMI", meldung)
            Assert.Equal(DialogResult.None, frm.DialogResult)

            lbSelected.SelectedItem = "01B" & vbTab & "Lieferanten"
            Knopf(frm, "BtnDelOne").PerformClick()
            lbAll.SelectedItem = "03C" & vbTab & "Presse"
            Knopf(frm, "BtnSelOne").PerformClick()
            Knopf(frm, "BtnOK").PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            ' After 01B is removed and 03C added, position 1 keeps A and position 3 gets C. The
            ' string is still 60 characters: "A.C" plus 57 dots.
            Assert.Equal("A.C" & New String("."c, 57), frm.strPAdrgru)
        End Using
    End Sub

End Class
