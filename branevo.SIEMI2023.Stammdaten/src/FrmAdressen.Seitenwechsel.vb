' Handles the address form's tab switching and the events of its address, group and remark grids.
' Each tab click first checks for an unsaved edit on pages 1, 2, 3 or 5 and abandons the switch
' when the matching FunkStop function returns True. It then resolves a search key: the global
' gfSuchschluessel if it is non-blank, otherwise column 1 of the address grid row at gIntRow. With
' that key it loads the selected page, reformats the grids and points the form's Cancel and Accept
' buttons at that page. gIntRow and gfIntAnzahl are shared by the grid handlers and the tab
' handler and hold the remembered row index and the last row count.
Imports ExpTreeLib
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Common.clsTextTransformation
Imports branevo.SIEMI2023.Auswertungen.Excel
Imports GemBox.Document
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region "Deklarationsteil"

    ' Sorting

    'Kommunikation

#End Region
    ''' <summary>
    ''' Runs on each click of the tab control and branches on the SelectedIndex in effect after the
    ''' click; oFSO is recreated every time.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        oFSO = CreateObject("Scripting.FileSystemObject")

        If TabControl1.SelectedIndex = 0 Then
            Cursor.Current = Cursors.AppStarting
            Me.Text = "Adressen bearbeiten"
            ' Only the first matching pending-edit check runs: pages 1 and 5 count as editing when
            ' their Neu button reads "&Speichern", pages 2 and 3 when their save button is
            ' enabled. If the chosen FunkStop returns True, the handler exits before the new page
            ' is loaded.
            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            ' Sets gfSuchschluessel to an empty string when it is Nothing, so the Trim call on the
            ' next line does not fail.
            If gfSuchschluessel Is Nothing Then gfSuchschluessel = ""

            ' With a search key, the grid is positioned on that key; without one, the grid is
            ' refilled and the previously remembered row is restored.
            If gfSuchschluessel.Trim.Length > 0 Then
                ZeileMarkierenAdresse(gfSuchschluessel)
            Else
                ' gIntRow is saved before PopulateAdressen and written back afterwards, so the row
                ' index from before the refill is used even if the refill changes it.
                Dim Current As Integer
                Current = gIntRow

                PopulateAdressen()
                gIntRow = Current
                gfIntAnzahl = DataGridAdressen.Rows.Count
                ' If the remembered index lies outside the refilled grid, the first row is
                ' selected instead; for example gIntRow = 12 with 10 rows selects row 0. An empty
                ' grid leaves nothing selected.
                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    DataGridAdressen.Rows(gIntRow).Selected = True
                    DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(gIntRow))
                ElseIf gfIntAnzahl > 0 Then
                    DataGridAdressen.Rows(0).Selected = True
                    DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(0))
                End If
            End If

            GitterFormatieren()

            Me.CancelButton = Me.BtnClose
            Me.AcceptButton = Me.BtnOK

            bolChange = False

        ElseIf TabControl1.SelectedIndex = 1 Then

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            ' Clears strModeA before the fields are reset and filled for page 1.
            strModeA = ""

            FelderNeu()

            Dim strSuchFeld As String

            ' Fallback for a missing key on this page is an empty string, whereas tabs 2 to 5 fall
            ' back to the text of TxtSuchschluessel.
            If gfSuchschluessel.Trim.Length > 0 Then
                strSuchFeld = gfSuchschluessel
            Else
                gfIntAnzahl = DataGridAdressen.Rows.Count

                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    ' Column 1 of the grid row supplies the key passed to DatenLesen; the cell's
                    ' Object value is converted implicitly to String.
                    strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
                Else
                    strSuchFeld = ""
                End If
            End If

            DatenLesen(strSuchFeld)
            Seite1Sperren()

            GitterFormatieren()

            Me.CancelButton = Me.BtnClose1
            Me.AcceptButton = Me.BtnNeu1

            bolChange = True
            TxtSuchschluessel.Focus()

        ElseIf TabControl1.SelectedIndex = 2 Then

            ' bolChange is cleared before the FunkStop checks here, so it stays False if one of
            ' them aborts the switch.
            bolChange = False

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            Dim strSuchFeld As String

            If gfSuchschluessel.Trim.Length > 0 Then
                strSuchFeld = gfSuchschluessel
            Else
                gfIntAnzahl = DataGridAdressen.Rows.Count
                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
                Else
                    strSuchFeld = TxtSuchschluessel.Text
                End If
            End If

            LblSuchschluessel2.Text = strSuchFeld

            ' Fields are reset before DatenLesen2 loads the key's data, and FelderEinblenden2 runs
            ' only after the load.
            FelderNeu2()
            DatenLesen2(strSuchFeld)
            FelderEinblenden2()

            GitterFormatieren()

            Me.CancelButton = Me.BtnClose2
            Me.AcceptButton = Me.BtnSpeichern2

            bolChange = True

        ElseIf TabControl1.SelectedIndex = 3 Then

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            ' The remark list is filled before the key is resolved and does not depend on it.
            PopulateBemerkung()

            Dim strSuchFeld As String

            If gfSuchschluessel.Trim.Length > 0 Then
                strSuchFeld = gfSuchschluessel
            Else
                gfIntAnzahl = DataGridAdressen.Rows.Count
                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
                Else
                    strSuchFeld = TxtSuchschluessel.Text
                End If
            End If

            LblSuchschluessel3.Text = strSuchFeld
            DatenLesen3(strSuchFeld)

            GitterFormatieren()

            Me.CancelButton = Me.BtnClose3
            Me.AcceptButton = Me.BtnSpeichern3

            bolChange = True

        ElseIf TabControl1.SelectedIndex = 4 Then

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            Cursor.Current = Cursors.AppStarting

            SetUpComboBox()

            'Listview
            ExpTreeLib.SystemImageListManager.SetListViewImageList(Lv1, True, False)
            ExpTreeLib.SystemImageListManager.SetListViewImageList(Lv1, False, False)

            Lv1.View = View.Details

            Dim strSuchFeld As String

            If gfSuchschluessel.Trim.Length > 0 Then
                strSuchFeld = gfSuchschluessel
            Else
                gfIntAnzahl = DataGridAdressen.Rows.Count
                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
                Else
                    strSuchFeld = TxtSuchschluessel.Text
                End If
            End If
            LblSuchschluessel4.Text = strSuchFeld

            Try
                Dim strSuchPfad As String

                ' The folder path is built by plain concatenation, so gstrHauptPfad must end with
                ' a separator; for example a main path ending in "\" plus key "K100" gives that
                ' folder's "K100" subfolder. If the subfolder is missing, the main path itself is
                ' listed. Only FileFormatException is caught here; other exceptions propagate.
                strSuchPfad = gstrHauptPfad & strSuchFeld
                If Directory.Exists(strSuchPfad) Then
                    DateienInPfadAnzeigen(strSuchPfad)
                Else
                    DateienInPfadAnzeigen(gstrHauptPfad)
                End If
            Catch objError As FileFormatException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! " & objError.Message, MsgBoxStyle.Critical, "TAX SOFTware")
            End Try

            GitterFormatieren()

            ' No AcceptButton is assigned for this page, so the one set by the previously shown
            ' page stays in effect.
            Me.CancelButton = Me.BtnClose4

        ElseIf TabControl1.SelectedIndex = 5 Then

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            Dim strSuchFeld As String

            If gfSuchschluessel.Trim.Length > 0 Then
                strSuchFeld = gfSuchschluessel
            Else
                gfIntAnzahl = DataGridAdressen.Rows.Count
                If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
                    strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
                Else
                    strSuchFeld = TxtSuchschluessel.Text
                End If
            End If

            LblSuchschluessel5.Text = strSuchFeld
            ' After the sub-address grid is filled, its click handler is called directly with this
            ' event's arguments so the current sub-address is loaded before page 5 is locked.
            PopulateUnterAdressen()
            DataGridUnterAdressen_Click(sender, e)
            Seite5Sperren()
            GitterFormatieren()

            Me.CancelButton = Me.BtnClose5
            Me.AcceptButton = Me.BtnNeu5

            ' Only this page puts the key into the window title; tabs 0 and 6 reset the title and
            ' tabs 1 to 4 leave it unchanged.
            Me.Text = "Adressen bearbeiten - " & strSuchFeld

        ElseIf TabControl1.SelectedIndex = 6 Then

            If BtnNeu1.Text = "&Speichern" Then
                If FunkStop1() Then Exit Sub
            ElseIf BtnSpeichern2.Enabled Then
                If FunkStop2() Then Exit Sub
            ElseIf BtnSpeichern3.Enabled Then
                If FunkStop3() Then Exit Sub
            ElseIf BtnNeu5.Text = "&Speichern" Then
                If FunkStop5() Then Exit Sub
            End If

            ' The groups page resolves no key and leaves bolChange untouched.
            PopulateAdressengruppen()
            GitterFormatieren()
            Me.CancelButton = Me.BtnClose6
            Me.AcceptButton = Me.BtnNeu6
            Me.Text = "Adressen bearbeiten"
        End If
    End Sub

    ''' <summary>
    ''' Opens the double-clicked address on page 1. Changing SelectedTab in code does not raise the
    ''' tab control's Click event, so this handler does page 1's loading, button mapping and locking
    ''' itself.
    ''' </summary>
    Private Sub DataGridAdressen_DoubleClick(sender As Object, e As EventArgs)
        bolChange = False
        FelderNeu()

        gfIntAnzahl = DataGridAdressen.Rows.Count

        If DataGridAdressen.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridAdressen.ActiveRow) Then
            gIntRow = DataGridAdressen.ActiveRow.Index
        End If

        ' A negative gIntRow with rows present becomes 0, so the first address is opened; an empty
        ' grid only resets gIntRow to 0 and loads nothing.
        If gfIntAnzahl > 0 And gIntRow < 0 Then
            gIntRow = 0
        End If

        If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
            Dim strSuchFeld As String

            strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
            DatenLesen(strSuchFeld)
        Else
            gIntRow = 0
        End If

        strModeA = ""
        Me.TabControl1.SelectedTab = TabPage2

        Me.CancelButton = Me.BtnClose1
        Me.AcceptButton = Me.BtnNeu1

        Seite1Sperren()
        bolChange = True
    End Sub

    ''' <summary>
    ''' Every selection change loads the active row into the page 1 fields and locks them, even
    ''' while the list page is shown.
    ''' </summary>
    Private Sub DataGridAdressen_AfterSelectChange(sender As Object, e As EventArgs)
        gfIntAnzahl = DataGridAdressen.Rows.Count

        If DataGridAdressen.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridAdressen.ActiveRow) Then
            gIntRow = DataGridAdressen.ActiveRow.Index
        End If

        If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
            Dim strSuchFeld As String

            strSuchFeld = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
            DatenLesen(strSuchFeld)
            Seite1Sperren()
        End If
    End Sub

    ''' <summary>
    ''' Ignored until bolGestartet is set. Records up to three sort levels: arrSortExpression
    ''' receives the column index and arrSortDirection 1 for ascending, 2 otherwise, with 0 in
    ''' unused slots. Sorting by column 3 descending then column 1 ascending gives expressions {3,
    ''' 1, 0} and directions {2, 1, 0}; sort levels beyond the third are dropped.
    ''' </summary>
    Private Sub DataGridAdressen_AfterSortChange(sender As Object, e As EventArgs)
        If bolGestartet Then
            Dim iSortColumns As Short, iSortcolCount As Short

            For iSortColumns = 0 To 2
                arrSortExpression(iSortColumns) = 0
                arrSortDirection(iSortColumns) = 0
            Next iSortColumns

            If DataGridAdressen.DisplayLayout.Bands(0).HasSortedColumns Then
                Dim sortedCols As Infragistics.Win.UltraWinGrid.SortedColumnsCollection = DataGridAdressen.DisplayLayout.Bands(0).SortedColumns

                If sortedCols.Count > 0 Then
                    iSortcolCount = CShort(sortedCols.Count)

                    If iSortcolCount > 0 Then
                        For intSortColumn As Integer = 0 To iSortcolCount - 1
                            If intSortColumn < 3 Then
                                arrSortExpression(intSortColumn) = CShort(sortedCols(intSortColumn).Index)
                                If sortedCols(intSortColumn).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                                    arrSortDirection(intSortColumn) = 1
                                Else
                                    arrSortDirection(intSortColumn) = 2
                                End If
                            End If
                        Next intSortColumn
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a group behaves exactly like the group page's change button.
    ''' </summary>
    Private Sub DataGridAdressenGruppen_DoubleClick(sender As Object, e As EventArgs)
        BtnChange6_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The row is taken from CurrentCellAddress.Y, the current cell's row, not from the selected
    ''' rows, which are only checked for being non-empty. Column 1 of that row is the key passed to
    ''' DatenLesen3Suche and shown in LblSuchschluesselSuche.
    ''' </summary>
    Private Sub DataGridBemerkung_Click(sender As Object, e As EventArgs)
        If DataGridBemerkung.SelectedRows.Count > 0 Then
            gfIntAnzahl = DataGridBemerkung.Rows.Count

            Dim intSuchIndex As Integer
            Dim strSuchschluessel As String

            intSuchIndex = DataGridBemerkung.CurrentCellAddress.Y

            If intSuchIndex >= 0 And intSuchIndex < gfIntAnzahl Then
                strSuchschluessel = DataGridBemerkung(1, intSuchIndex).Value
                DatenLesen3Suche(strSuchschluessel)
                Me.LblSuchschluesselSuche.Text = strSuchschluessel
            Else
                ' An out-of-range row resets gIntRow, the address grid's remembered row, not any
                ' index of this grid.
                gIntRow = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Performs the same lookup as a single click, so a double-click reloads the same remark key.
    ''' </summary>
    Private Sub DataGridBemerkung_DoubleClick(sender As Object, e As EventArgs)
        If DataGridBemerkung.SelectedRows.Count > 0 Then
            gfIntAnzahl = DataGridBemerkung.Rows.Count

            Dim intSuchIndex As Integer
            Dim strSuchschluessel As String

            intSuchIndex = DataGridBemerkung.CurrentCellAddress.Y

            If intSuchIndex >= 0 And intSuchIndex < gfIntAnzahl Then
                strSuchschluessel = DataGridBemerkung(1, intSuchIndex).Value
                DatenLesen3Suche(strSuchschluessel)
                Me.LblSuchschluesselSuche.Text = strSuchschluessel
            Else
                gIntRow = 0
            End If
        End If
    End Sub

End Class
