' Handles the First, Next and Last navigation buttons of the address form's tab pages, the checks
' that guard them, and reading and encoding address groups. Most navigation handlers first ask a
' FunkStop function whether unsaved edits block the move. Each handler then takes a key from
' column 1 of DataGridAdressen, loads it with DatenLesen and refreshes whatever its page shows.
' The shared counter gIntRow follows the move: it is reset to 0 on First, set to the last index on
' Last and advanced by one on Next. AdressenGruppenLesen fills LbAdressgruppen from the database,
' and AdressGruppenZuString turns entries of that list into a fixed-position group string.
Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools


Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region "  Global Data Declarations  "

#End Region

    ''' <summary>
    ''' Steps page 3 to the grid row after the address in the search box, then reloads the remarks
    ''' page for it.
    ''' </summary>
    Private Sub BtnNext3_Click(sender As Object, e As EventArgs) Handles BtnNext3.Click
        If FunkStop3() Then Exit Sub
        ' The key is trimmed and upper-cased, then compared exactly with column 1 of each grid
        ' row.
        Dim strHilfe As String = TxtSuchschluessel.Text.Trim.ToUpper

        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        For i As Integer = 0 To anzahl - 1 'Für jeden Datensatz...
            If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strHilfe Then 'Suchschlüssel identisch?
                ' If the match is the last row, or no row matches at all, strHilfe keeps the
                ' current key, so the same record is simply read again.
                If i >= anzahl - 1 = True Then Exit For
                strHilfe = DataGridAdressen.DisplayLayout.Rows(i + 1).Cells(1).Value 'Dann entspricht strHilfe dem Schlüssel des nächsten Datensatzes
                Exit For
            End If
        Next

        ' DatenLesen loads the main record first, and FelderNeu3 runs before DatenLesen3 fills
        ' page 3 for the same key.
        Call DatenLesen(strHilfe)
        Call FelderNeu3()
        Call DatenLesen3(strHilfe)
        LblSuchschluessel3.Text = strHilfe
        ' gIntRow is advanced independently of the index found above and stops at the last index:
        ' with 5 rows, a value of 4 stays 4 and a value of 2 becomes 3.
        If gIntRow <> anzahl - 1 Then gIntRow += 1

        'Suchfelder leeren, da ein neuer Suchdatensatz noch nicht abgefragt wurde
        TxtSuchBem.Text = ""
        LblSuchschluesselSuche.Text = ""
        TxtBemerkungSuche.Text = ""
    End Sub

    ''' <summary>
    ''' Unlike the other Next handlers this one runs without a FunkStop check, so no save prompt
    ''' comes before the move.
    ''' </summary>
    Private Sub BtnNext4_Click(sender As Object, e As EventArgs) Handles BtnNext4.Click
        Dim strHilfe As String = TxtSuchschluessel.Text.Trim.ToUpper

        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        For i As Integer = 0 To anzahl - 1 'Für jeden Datensatz...
            If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strHilfe Then 'Suchschlüssel identisch?
                If i >= anzahl - 1 = True Then Exit For
                strHilfe = DataGridAdressen.DisplayLayout.Rows(i + 1).Cells(1).Value 'Dann entspricht strHilfe dem Schlüssel des nächsten Datensatzes
                Exit For
            End If
        Next

        Call DatenLesen(strHilfe)
        Try
            LblSuchschluessel4.Text = strHilfe
            ' No separator is inserted, so gstrHauptPfad has to end with one for the key to name a
            ' subfolder: a base ending in a backslash plus key ABC yields that base followed by
            ' ABC.
            strHilfe = Common.ModuleVariablen.gstrHauptPfad + strHilfe
            Try
                ' A FileNotFoundException from DateienInPfadAnzeigen is caught here and only
                ' reported, so the method still goes on to advance gIntRow.
                Call DateienInPfadAnzeigen(strHilfe)
            Catch exs1 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        Catch exs As FileNotFoundException
            ' This handler lists gstrHauptPfad itself, and it also reports a FileNotFoundException
            ' instead of passing it on.
            Try
                Call DateienInPfadAnzeigen(gstrHauptPfad)
            Catch exs2 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        End Try
        If gIntRow <> anzahl - 1 Then gIntRow += 1
    End Sub

    ''' <summary>
    ''' Page 5 takes its starting key from LblSuchschluessel5 rather than the search text box, so it
    ''' steps from the address shown on that page.
    ''' </summary>
    Private Sub BtnNext5_Click(sender As Object, e As EventArgs) Handles BtnNext5.Click
        If FunkStop5() Then Exit Sub
        Dim StrHilfe As String = LblSuchschluessel5.Text.Trim.ToUpper
        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        For i As Integer = 0 To anzahl - 1 'Für jeden Datensatz...
            If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = StrHilfe Then 'Suchschlüssel identisch?
                If i >= anzahl - 1 = True Then Exit For
                StrHilfe = DataGridAdressen.DisplayLayout.Rows(i + 1).Cells(1).Value 'Dann entspricht strHilfe dem Schlüssel des nächsten Datensatzes
                Exit For
            End If
        Next

        Call DatenLesen(StrHilfe)
        LblSuchschluessel5.Text = StrHilfe
        ' The form caption carries the loaded key, so the current address stays visible outside
        ' the tab.
        Text = "Adressen bearbeiten - " & StrHilfe
        ' The sub-address list is repopulated and page 5 locked before DataGridUnterAdressen_Click
        ' is called directly with this button's sender and arguments, so that handler runs against
        ' the freshly populated list.
        Call PopulateUnterAdressen()
        Call Seite5Sperren()
        If gIntRow <> anzahl - 1 Then gIntRow += 1
        Call DataGridUnterAdressen_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Loads the key of grid row 0 through DatenLesen and resets gIntRow to 0; page 1 needs nothing
    ''' beyond the main record.
    ''' </summary>
    Private Sub BtnFirst1_Click(sender As Object, e As EventArgs) Handles BtnFirst1.Click
        If FunkStop1() Then Exit Sub
        Dim StrHilfe As String
        StrHilfe = DataGridAdressen.DisplayLayout.Rows(0).Cells(1).Value
        Call DatenLesen(StrHilfe)
        gIntRow = 0
    End Sub

    ''' <summary>
    ''' Works like BtnFirst1, but also reloads page 2 through FelderNeu2 and DatenLesen2 and shows
    ''' the key in LblSuchschluessel2.
    ''' </summary>
    Private Sub BtnFirst2_Click(sender As Object, e As EventArgs) Handles BtnFirst2.Click
        If FunkStop2() Then Exit Sub
        Dim StrHilfe As String
        StrHilfe = DataGridAdressen.DisplayLayout.Rows(0).Cells(1).Value
        Call DatenLesen(StrHilfe)
        Call FelderNeu2()
        Call DatenLesen2(StrHilfe)
        LblSuchschluessel2.Text = StrHilfe
        gIntRow = 0
    End Sub

    ''' <summary>
    ''' Jumps page 3 to row 0, reloads the remarks for that key and clears the search fields,
    ''' because their results belong to the earlier address.
    ''' </summary>
    Private Sub BtnFirst3_Click(sender As Object, e As EventArgs) Handles BtnFirst3.Click
        If FunkStop3() Then Exit Sub
        Dim StrHilfe As String
        StrHilfe = DataGridAdressen.DisplayLayout.Rows(0).Cells(1).Value
        Call DatenLesen(StrHilfe)
        Call FelderNeu3()
        Call DatenLesen3(StrHilfe)
        LblSuchschluessel3.Text = StrHilfe
        gIntRow = 0

        'Suchfelder leeren, da ein neuer Suchdatensatz noch nicht abgefragt wurde
        TxtSuchBem.Text = ""
        LblSuchschluesselSuche.Text = ""
        TxtBemerkungSuche.Text = ""
    End Sub

    ''' <summary>
    ''' Has no FunkStop check; after reading row 0 it lists the documents of that key's folder with
    ''' the same exception handling as BtnNext4_Click.
    ''' </summary>
    Private Sub BtnFirst4_Click(sender As Object, e As EventArgs) Handles BtnFirst4.Click
        Dim strHilfe As String = DataGridAdressen.DisplayLayout.Rows(0).Cells(1).Value
        Call DatenLesen(strHilfe)
        Try
            LblSuchschluessel4.Text = strHilfe
            strHilfe = Common.ModuleVariablen.gstrHauptPfad + strHilfe
            Try
                Call DateienInPfadAnzeigen(strHilfe)
            Catch exs1 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        Catch exs As FileNotFoundException
            Try
                Call DateienInPfadAnzeigen(gstrHauptPfad)
            Catch exs2 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        End Try
        gIntRow = 0
    End Sub

    ''' <summary>
    ''' Moves page 5 to row 0, refreshes caption and sub-addresses, locks the page and then lets the
    ''' sub-address grid handler update its details.
    ''' </summary>
    Private Sub BtnFirst5_Click(sender As Object, e As EventArgs) Handles BtnFirst5.Click
        If FunkStop5() Then Exit Sub
        Dim stringHilfe As String
        stringHilfe = DataGridAdressen.DisplayLayout.Rows(0).Cells(1).Value
        Call DatenLesen(stringHilfe)
        LblSuchschluessel5.Text = stringHilfe
        Text = "Adressen bearbeiten - " & stringHilfe
        Call PopulateUnterAdressen()
        Call Seite5Sperren()
        gIntRow = 0
        DataGridUnterAdressen_Click(sender, e)
    End Sub


    ''' <summary>
    ''' The Last handlers read row anzahl - 1 and change nothing on an empty grid, since there is no
    ''' row to move to.
    ''' </summary>
    Private Sub BtnLast1_Click(sender As Object, e As EventArgs) Handles BtnLast1.Click
        If FunkStop1() Then Exit Sub
        Dim strHilfe As String
        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        If anzahl > 0 Then
            strHilfe = DataGridAdressen.DisplayLayout.Rows(anzahl - 1).Cells(1).Value
        Else
            Exit Sub
        End If

        Call DatenLesen(strHilfe)
        ' gIntRow becomes the last index, so 7 rows give 6.
        gIntRow = anzahl - 1
    End Sub

    ''' <summary>
    ''' Jumps page 2 to the last row and reloads its supplement fields for that key.
    ''' </summary>
    Private Sub BtnLast2_Click(sender As Object, e As EventArgs) Handles BtnLast2.Click
        If FunkStop2() Then Exit Sub
        Dim strHilfe As String
        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        If anzahl > 0 Then
            strHilfe = DataGridAdressen.DisplayLayout.Rows(anzahl - 1).Cells(1).Value
        Else
            Exit Sub
        End If

        Call DatenLesen(strHilfe)
        Call FelderNeu2()
        Call DatenLesen2(strHilfe)
        LblSuchschluessel2.Text = strHilfe
        gIntRow = anzahl - 1

    End Sub

    ''' <summary>
    ''' Jumps page 3 to the last row, reloads the remarks and clears the search fields.
    ''' </summary>
    Private Sub BtnLast3_Click(sender As Object, e As EventArgs) Handles BtnLast3.Click
        If FunkStop3() Then Exit Sub
        Dim strHilfe As String
        Dim anzahl As Integer = DataGridAdressen.Rows.Count 'Anzahl der Datensätze
        If anzahl > 0 Then
            strHilfe = DataGridAdressen.DisplayLayout.Rows(anzahl - 1).Cells(1).Value
        Else
            Exit Sub
        End If

        Call DatenLesen(strHilfe)
        Call FelderNeu3()
        Call DatenLesen3(strHilfe)
        LblSuchschluessel3.Text = strHilfe
        gIntRow = anzahl - 1

        'Suchfelder leeren, da ein neuer Suchdatensatz noch nicht abgefragt wurde
        TxtSuchBem.Text = ""
        LblSuchschluesselSuche.Text = ""
        TxtBemerkungSuche.Text = ""
    End Sub

    Private Sub BtnLast4_Click(sender As Object, e As EventArgs) Handles BtnLast4.Click
        ' Guarded by FunkStop2, which checks for pending address supplements, since no page-4
        ' check is called here.
        If FunkStop2() Then Exit Sub
        Dim Anzahl As Integer = DataGridAdressen.Rows.Count
        Dim strHilfe As String
        If Anzahl > 0 Then
            strHilfe = DataGridAdressen.DisplayLayout.Rows(Anzahl - 1).Cells(1).Value
        Else
            Exit Sub
        End If

        Call DatenLesen(strHilfe)
        ' Here gIntRow is set before the document list is built, so it is already updated even if
        ' listing the folder reports an error.
        gIntRow = Anzahl - 1
        Try
            LblSuchschluessel4.Text = strHilfe
            strHilfe = Common.ModuleVariablen.gstrHauptPfad + strHilfe
            Try
                Call DateienInPfadAnzeigen(strHilfe)
            Catch exs1 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        Catch exs As FileNotFoundException
            Try
                Call DateienInPfadAnzeigen(gstrHauptPfad)
            Catch exs2 As FileNotFoundException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", vbCritical, Common.ModuleVariablen.gSoftwareText)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Jumps page 5 to the last row, refreshes caption and sub-addresses, and then runs the
    ''' sub-address grid handler.
    ''' </summary>
    Private Sub BtnLast5_Click(sender As Object, e As EventArgs) Handles BtnLast5.Click
        If FunkStop5() Then Exit Sub
        Dim strHilfe As String
        Dim Anzahl As Integer = DataGridAdressen.Rows.Count
        If Anzahl > 0 Then
            strHilfe = DataGridAdressen.DisplayLayout.Rows(Anzahl - 1).Cells(1).Value
        Else
            Exit Sub
        End If

        Call DatenLesen(strHilfe)
        LblSuchschluessel5.Text = strHilfe
        Text = "Adressen bearbeiten - " & strHilfe
        Call PopulateUnterAdressen()
        Call Seite5Sperren()
        gIntRow = Anzahl - 1
        DataGridUnterAdressen_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Returns True when the caller must abort the move. A caption of &amp;Speichern on BtnNeu1
    ''' marks page 1 as being edited. On Yes, a successful DatenSpeichern locks page 1 and clears
    ''' strModeA, and No does the same without saving. Cancel or a failed save returns True and
    ''' selects TabPage2, so the edit stays in view.
    ''' </summary>
    Private Function FunkStop1() As Boolean

        Dim blnstoppen As Boolean = False

        If BtnNeu1.Text = "&Speichern" Then
            Select Case MsgBox("Änderungen der Adresse speichern?", vbYesNoCancel, gSoftwareText)

                Case vbYes
                    If DatenSpeichern() Then
                        Call Seite1Sperren()
                        strModeA = ""
                    Else
                        TabControl1.SelectedTab = TabPage2
                        blnstoppen = True
                    End If

                Case vbNo
                    Call Seite1Sperren()
                    strModeA = ""

                Case vbCancel
                    blnstoppen = True
                    TabControl1.SelectedTab = TabPage2
            End Select
        End If

        Return blnstoppen

    End Function

    ''' <summary>
    ''' An enabled BtnSpeichern2 marks pending supplement changes. Yes calls DatenSpeichern2 and
    ''' locks the page without consulting any result, so only Cancel stops the move, selecting
    ''' TabPage3.
    ''' </summary>
    Private Function FunkStop2() As Boolean
        Dim blnstoppen As Boolean = False

        If BtnSpeichern2.Enabled = True Then
            Select Case MsgBox("Änderungen der Adress-Zusätze speichern?", _
                                                  vbYesNoCancel, gSoftwareText)

                Case vbYes
                    DatenSpeichern2()
                    Call Seite2Sperren()


                Case vbNo
                    Call Seite2Sperren()


                Case vbCancel
                    blnstoppen = True
                    TabControl1.SelectedTab = TabPage3
            End Select
        End If
        Return blnstoppen

    End Function

    ''' <summary>
    ''' Follows the same pattern as FunkStop2 for the remarks page: an enabled BtnSpeichern3
    ''' triggers the prompt, and only Cancel returns True, selecting TabPage4.
    ''' </summary>
    Private Function FunkStop3() As Boolean
        Dim blnstoppen As Boolean = False

        If BtnSpeichern3.Enabled = True Then
            Select Case MsgBox("Änderungen der Bemerkungen speichern?", _
                                                  vbYesNoCancel, gSoftwareText)

                Case vbYes
                    DatenSpeichern3()
                    Call Seite3Sperren()


                Case vbNo
                    Call Seite3Sperren()


                Case vbCancel
                    blnstoppen = True
                    TabControl1.SelectedTab = TabPage4
            End Select
        End If

        Return blnstoppen

    End Function

    ''' <summary>
    ''' Edit state is read from BtnNeu5's caption. The save passes intUAdressen and intUnterId, and
    ''' a failed save returns True and selects TabPage6, just as Cancel does.
    ''' </summary>
    Private Function FunkStop5() As Boolean
        Dim blnstoppen As Boolean = False

        If BtnNeu5.Text = "&Speichern" Then
            Select Case MsgBox("Änderungen der Unteradressen speichern?", _
                                              vbYesNoCancel, gSoftwareText)

                Case vbYes
                    If DatenSpeichern5(intUAdressen, intUnterId) Then
                        Call Seite5Sperren()
                    Else
                        TabControl1.SelectedTab = TabPage6
                        blnstoppen = True
                    End If

                Case vbNo
                    Call Seite5Sperren()

                Case vbCancel
                    TabControl1.SelectedTab = TabPage6
                    blnstoppen = True

            End Select
        End If

        Return blnstoppen

    End Function

    ''' <summary>
    ''' Looks up the groups named in a group string for the current company and lists them in
    ''' LbAdressgruppen.
    ''' </summary>
    Private Function AdressenGruppenLesen(ByVal strAdressGruppen As String) As String

        Dim CmsqlConnectionData As New SqlConnection()
        Dim CmsqlCommandData As New SqlCommand()
        Dim CmReader As SqlDataReader

        ' An empty group string is replaced by the LeereAdressgruppe template, so the query is
        ' skipped only if the template is empty as well.
        If strAdressGruppen = "" Then strAdressGruppen = LeereAdressgruppe()

        ' The list is cleared before any query, so an empty group string or an empty result leaves
        ' it empty.
        LbAdressgruppen.Items.Clear()

        Dim strgroup As String
        If strAdressGruppen <> "" Then
            strgroup = ModuleTools.AdressGruppenReturn(strAdressGruppen.Trim()) 'Adressgruppen-String in SQL-String-Element verwandeln
        Else
            strgroup = ""
        End If

        If strgroup <> "" Then
            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            SqlString &= "FirmaID = @FirmaID and Code In (" & strgroup & ") Order By Code"
            'Datenbankverbindung aufbauen
            CmsqlConnectionData.ConnectionString = Common.ModuleVariablen.myConnectionString
            CmsqlConnectionData.Open()
            Try
                CmsqlCommandData.Connection = CmsqlConnectionData
                CmsqlCommandData.CommandText = SqlString
                CmsqlCommandData.Parameters.AddWithValue("@FirmaID", ModuleVariablen.gFirma)
                CmReader = CmsqlCommandData.ExecuteReader()
                Dim strhilf As String
                Do While CmReader.Read
                    ' Columns 1 and 2 are Code and Beschreibung; each list entry is the code, a
                    ' tab and the description, added in Code order.
                    strhilf = CmReader.GetString(1)
                    strhilf &= vbTab
                    strhilf &= CmReader.GetString(2)
                    LbAdressgruppen.Items.Add(strhilf)
                Loop
                CmReader.Close()
            Catch ex As DataException
                MsgBox(ex.Message, vbCritical, gSoftwareText)
            Finally
                CmsqlCommandData.Dispose()
                CmsqlConnectionData.Close()
            End Try
        End If

        ' The result is always an empty string; the groups reach the caller only through
        ' LbAdressgruppen.
        Return ""
    End Function

    ''' <summary>
    ''' Builds a group string from the LeereAdressgruppe template, writing one character per list
    ''' entry at the position that entry names. Each entry is read as a two-digit position followed
    ''' by the group character.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim intLauf As Integer 'Zählvariable 'für For-Schleife
        Dim strAdressGruppen As String = LeereAdressgruppe()
        Dim intPos As Integer
        Dim strZeichen As String = ""
        For intLauf = 0 To LbAdressgruppen.Items.Count - 1

            ' An empty entry leaves intPos and strZeichen from the previous entry, so the splice
            ' below rewrites that same slot.
            If Not LbAdressgruppen.Items.Item(intLauf) = "" Then
                ' The two leading characters are converted to Integer implicitly, so "05" gives 5.
                intPos = Strings.Left(LbAdressgruppen.Items.Item(intLauf), 2) 'Lese die Position innerhalb des Adressgruppenstrings
                strZeichen = Mid(LbAdressgruppen.Items.Item(intLauf), 3, 1) 'Lese den Zeichencode der Adressgruppe
            End If

            ' The splice assumes a 60-character string: for intPos 5 and character X, Left keeps 4
            ' characters and Right keeps the last 55. The result is again 60 characters long, with
            ' only slot 5 replaced.
            strAdressGruppen = Strings.Left(strAdressGruppen, intPos - 1) & strZeichen & Strings.Right(strAdressGruppen, 60 - intPos) 'Füge die Adressgruppen zum Adressgruppenstring hinzu
        Next

        Return strAdressGruppen
    End Function

End Class
