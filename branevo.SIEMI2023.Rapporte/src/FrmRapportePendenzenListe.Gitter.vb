' Event handlers for the three Pendenzen grids (DataGridPendenzenMit, Pro and Abt, one per tab of
' TabControl1) and the buttons that work on them. The selection, current-cell, double-click and
' Enter-key handlers all resolve a grid row, read the record id from that row's first cell into
' the shared intPendenzenListeId, and pass it to DatenAnzeigen. These handlers do nothing unless
' bolChange is True, and the button code turns that flag off while it changes selections itself.
' Sort handlers record the grid's sort state in arrSortExpression and arrSortDirection, but only
' while bolGestartet is True. The buttons save or start a record, soft-delete, copy and close,
' then repopulate the grid of the active tab.
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Auswertungen.mFunktionen

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the sort state of band 0 into the form-wide arrays. It only acts while bolGestartet
    ''' is True, and BtnNeuSave_Click sets that flag to False while it repopulates the grid, so any
    ''' sort event raised during a reload is ignored.
    ''' </summary>
    Private Sub DataGridPendenzenPro_AfterSortChange(sender As System.Object, e As System.EventArgs)
        If bolGestartet = True Then
            Dim I As Short
            If DataGridPendenzenPro.BindingContext(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count > 0 Then
                With DataGridPendenzenPro.DisplayLayout.Bands(0)
                    If .HasSortedColumns Then
                        ' All three slots are zeroed first so that a shorter sort leaves no stale
                        ' entries. For example, after a sort on three columns is replaced by a
                        ' sort on one, slots 1 and 2 go back to 0.
                        For I = 0 To 2
                            arrSortExpression(I) = 0
                            arrSortDirection(I) = 0
                        Next
                        Dim sortedCols As SortedColumnsCollection = .SortedColumns
                        If sortedCols.Count > 0 Then
                            I = CShort(sortedCols.Count)
                            If I > 0 Then
                                Dim SortedColumn As UltraGridColumn
                                Dim z As Integer
                                For z = 0 To I - 1
                                    ' Only the first three sorted columns are stored, because the
                                    ' arrays are used through index 2. A fourth sorted column (z =
                                    ' 3) is skipped.
                                    If z < 3 Then
                                        SortedColumn = sortedCols(z)
                                        arrSortExpression(z) = SortedColumn.Index
                                        If arrSortExpression(z) >= 0 Then
                                            ' Direction code 1 means ascending and 2 means any
                                            ' other indicator. 0 is left for unused slots, and it
                                            ' is the only thing that marks a slot as unused,
                                            ' because a column index of 0 is also a valid stored
                                            ' value.
                                            If DataGridPendenzenPro.DisplayLayout.Bands(0).Columns(arrSortExpression(z)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                                                arrSortDirection(z) = 1
                                            Else
                                                arrSortDirection(z) = 2
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same as the Pro sort handler for the Abt grid. Both handlers write into the same
    ''' arrays, so the stored sort state belongs to whichever of these grids was sorted last.
    ''' </summary>
    Private Sub DataGridPendenzenAbt_AfterSortChange(sender As System.Object, e As System.EventArgs)
        If bolGestartet = True Then
            Dim I As Short
            If DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count > 0 Then
                With DataGridPendenzenAbt.DisplayLayout.Bands(0)
                    If .HasSortedColumns Then
                        For I = 0 To 2
                            arrSortExpression(I) = 0
                            arrSortDirection(I) = 0
                        Next
                        Dim sortedCols As SortedColumnsCollection = .SortedColumns
                        If sortedCols.Count > 0 Then
                            I = CShort(sortedCols.Count)
                            If I > 0 Then
                                Dim SortedColumn As UltraGridColumn
                                Dim z As Integer
                                For z = 0 To I - 1
                                    If z < 3 Then
                                        SortedColumn = sortedCols(z)
                                        arrSortExpression(z) = SortedColumn.Index
                                        If DataGridPendenzenAbt.DisplayLayout.Bands(0).Columns(arrSortExpression(z)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                                            arrSortDirection(z) = 1
                                        Else
                                            arrSortDirection(z) = 2
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the record of the active row whenever the selection changes. If nothing is selected,
    ''' intZeile keeps its initial 0, so the first row is shown. For example, a grid with 5 rows and
    ''' no selection displays row 0. An empty grid fails the bounds check below, and nothing
    ''' happens.
    ''' </summary>
    Private Sub DataGridPendenzenMit_AfterSelectedChanged(sender As System.Object, e As System.EventArgs)
        Dim intZeile As Integer = 0
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count
            ' sender is used late-bound here, so a selection of cells in this grid counts as well
            ' as a selection of rows.
            If DataGridPendenzenMit.Selected.Rows.Count > 0 Or sender.Selected.Cells.Count > 0 Then
                If Not IsNothing(DataGridPendenzenMit.ActiveRow) Then
                    intZeile = DataGridPendenzenMit.ActiveRow.Index
                End If
            End If
            ' A negative active-row index is pulled back to the first row when the grid has rows,
            ' so the bounds check that follows still finds a row to show.
            If intAnzahlZeilen > 0 And intZeile < 0 Then
                intZeile = 0
            End If
            ' The bounds check keeps Rows(intZeile) within range. Column 0 of band 0 is taken to
            ' hold the PendenzenListeId.
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                ' Clearing strMode means the next save is not treated as an "Edit".
                ' BtnNeuSave_Click creates a repeat copy only in "Edit" mode.
                strMode = ""
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same behaviour as the Mit selection handler, except that only a selection of rows counts.
    ''' </summary>
    Private Sub DataGridPendenzenPro_AfterSelectedChanged(sender As System.Object, e As System.EventArgs)
        Dim intZeile As Integer = 0
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenPro.BindingContext(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count
            If DataGridPendenzenPro.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenPro.ActiveRow) Then
                    intZeile = DataGridPendenzenPro.ActiveRow.Index
                End If
            End If
            If intAnzahlZeilen > 0 And intZeile < 0 Then
                intZeile = 0
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenPro.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                strMode = ""
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same behaviour as the Pro selection handler, for the Abt grid.
    ''' </summary>
    Private Sub DataGridPendenzenAbt_AfterSelectedChanged(sender As System.Object, e As System.EventArgs)
        Dim intZeile As Integer = 0
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count
            If DataGridPendenzenAbt.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenAbt.ActiveRow) Then
                    intZeile = DataGridPendenzenAbt.ActiveRow.Index
                End If
            End If
            If intAnzahlZeilen > 0 And intZeile < 0 Then
                intZeile = 0
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                strMode = ""
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the widths of the first 25 columns of band 0 from the grid on the active tab (index 0
    ''' for Mit, 1 for Pro, anything else for Abt) into intSpalten. Each grid needs at least 25
    ''' columns in band 0 for Columns(z) to resolve.
    ''' </summary>
    Private Sub AfterSizeColumnsChange(sender As System.Object, e As System.EventArgs)
        ' DataGrid-Column Width (Spaltenbreite) ändern
        If bolChange = True Then
            Dim z As Integer = 0
            If TabControl1.SelectedIndex = 0 Then
                For z = 0 To 24
                    intSpalten(z) = DataGridPendenzenMit.DisplayLayout.Bands(0).Columns(z).Width
                Next
            ElseIf TabControl1.SelectedIndex = 1 Then
                For z = 0 To 24
                    intSpalten(z) = DataGridPendenzenPro.DisplayLayout.Bands(0).Columns(z).Width
                Next
            Else
                For z = 0 To 24
                    intSpalten(z) = DataGridPendenzenAbt.DisplayLayout.Bands(0).Columns(z).Width
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' The Enter key (character 13) is handled exactly like a double-click on this grid.
    ''' </summary>
    Private Sub DataGridPendenzenMit_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            DataGridPendenzenMit_DoubleClick(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Loads the double-clicked row like the selection handler does, then moves focus to
    ''' CmbSachbearbeiter so editing can start at once. intZeile starts at 0 by default, so without
    ''' a selection the first row is loaded. This handler does not change strMode.
    ''' </summary>
    Private Sub DataGridPendenzenPro_DoubleClick(sender As Object, e As System.EventArgs)
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenPro.BindingContext(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count
            If DataGridPendenzenPro.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenPro.ActiveRow) Then
                    intZeile = DataGridPendenzenPro.ActiveRow.Index
                End If
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenPro.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
                CmbSachbearbeiter.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same row resolution as the double-click handler, but it also clears strMode and keeps the
    ''' focus where it is.
    ''' </summary>
    Private Sub DataGridPendenzenPro_CurrentCellChanged(sender As Object, e As System.EventArgs)
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenPro.BindingContext(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count
            If DataGridPendenzenPro.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenPro.ActiveRow) Then
                    intZeile = DataGridPendenzenPro.ActiveRow.Index
                End If
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenPro.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                strMode = ""
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter on the Pro grid goes through the double-click path, so it also moves focus to
    ''' CmbSachbearbeiter.
    ''' </summary>
    Private Sub DataGridPendenzenPro_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            DataGridPendenzenPro_DoubleClick(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Same as the Pro double-click handler, for the Abt grid.
    ''' </summary>
    Private Sub DataGridPendenzenAbt_DoubleClick(sender As Object, e As System.EventArgs)
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count
            If DataGridPendenzenAbt.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenAbt.ActiveRow) Then
                    intZeile = DataGridPendenzenAbt.ActiveRow.Index
                End If
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
                CmbSachbearbeiter.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same as the Pro current-cell handler, for the Abt grid.
    ''' </summary>
    Private Sub DataGridPendenzenAbt_CurrentCellChanged(sender As Object, e As System.EventArgs)
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        If bolChange = True Then
            intAnzahlZeilen = DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count
            If DataGridPendenzenAbt.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenAbt.ActiveRow) Then
                    intZeile = DataGridPendenzenAbt.ActiveRow.Index
                End If
            End If
            If intZeile >= 0 And intZeile < intAnzahlZeilen Then
                intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(intZeile).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                strMode = ""
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter on the Abt grid goes through the double-click path.
    ''' </summary>
    Private Sub DataGridPendenzenAbt_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            DataGridPendenzenAbt_DoubleClick(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' The button reads "&amp;Speichern" only while an edit is pending, so the prompt appears only
    ''' then. Choosing Yes closes the form only if DatenSpeichern returns True, so a failed save
    ''' keeps the form open. Choosing No closes the form without saving.
    ''' </summary>
    Private Sub BtnClose1_Click(sender As Object, e As System.EventArgs) Handles BtnQuit1.Click
        If BtnNeuSave.Enabled = True And BtnNeuSave.Text = "&Speichern" Then
            Select Case MsgBox("Wollen Sie die Änderung(en) speichern?", MsgBoxStyle.YesNo, "SIEMI")
                Case MsgBoxResult.Yes
                    If DatenSpeichern() = True Then
                        Me.Close()
                    End If
                Case MsgBoxResult.No
                    Me.Close()
            End Select
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' One button does two jobs: with the caption "&amp;Speichern" it saves, otherwise it starts a
    ''' new record. The original bolChange is kept in bolChangeAlt so the handler can silence the
    ''' grid events while it clears selections, then restore the flag.
    ''' </summary>
    Private Sub BtnNeuSave_Click(sender As Object, e As System.EventArgs) Handles BtnNeuSave.Click
        Dim bolChangeAlt As Boolean = bolChange
        Dim datDatKopieTermin As Date
        Dim intKopieAddJahre As Integer = 0
        ' The due date, repeat months and year are read before the save because the fields are
        ' cleared afterwards by DatenAnzeigeLoeschen.
        Dim datKopie As Date = DtpDatFrist.Value
        Dim intKopieWiederholungMonate As Integer = UneWiederholung.Value
        Dim intKopieJahr As Integer = UneJahr.Value
        Dim bolWiederholungErledigt As Boolean = False

        ' The number of years to add for a repeat depends on the type chosen in CmbArt and is
        ' stored in the form-wide intWiederholungAddJahre.
        intWiederholungAddJahre = LesenWiederholungAddJahre(CmbArt.Value)

        If BtnNeuSave.Text = "&Speichern" Then
            'Speichern
            bolChange = False
            ' A repeat is considered only when an existing record (id > 0) is edited and
            ' DtpDatErledigt holds a date when the save starts.
            If strMode = "Edit" And intPendenzenListeId > 0 Then
                If IsDate(DtpDatErledigt.Value) = True Then
                    bolWiederholungErledigt = True
                End If
            End If
            If DatenSpeichern() = True Then
                ' The copy also needs a positive repeat interval and a due date other than the
                ' default Date value. DateAdd with DateInterval.Month moves the date to the last
                ' day of a shorter month. For example, the 31st of January plus 1 month becomes
                ' the last day of February.
                If bolWiederholungErledigt = True And intKopieWiederholungMonate > 0 And datKopie <> #12:00:00 AM# Then
                    datDatKopieTermin = DateAdd(DateInterval.Month, intKopieWiederholungMonate, datKopie)
                    ' The year of the copy is set only when the type adds years: for example,
                    ' UneJahr 10 with 2 added years gives 12. Otherwise 0 is passed to
                    ' DatenKopieren.
                    If intWiederholungAddJahre > 0 Then
                        intKopieAddJahre = intKopieJahr + intWiederholungAddJahre
                    End If
                    DatenKopieren(intPendenzenListeId, datDatKopieTermin, intKopieAddJahre, "Wiederholung")
                End If
                ' bolGestartet is turned off during the reload so that the sort handlers do not
                ' overwrite the stored sort state.
                bolGestartet = False
                If TabControl1.SelectedIndex = 0 Then
                    PopulateDataGridPendenzenMit()
                ElseIf TabControl1.SelectedIndex = 1 Then
                    PopulateDataGridPendenzenPro()
                Else
                    PopulateDataGridPendenzenAbt()
                End If
                bolGestartet = True
                ' After a successful save, the fields are cleared, the grid selection is dropped
                ' and the page is refreshed. The button then returns to a disabled "&Neu" state
                ' until another row is chosen.
                DatenAnzeigeLoeschen()
                If TabControl1.SelectedIndex = 0 Then
                    DataGridPendenzenMit.Selected.Rows.Clear()
                    Seite1Geaendert()
                ElseIf TabControl1.SelectedIndex = 1 Then
                    DataGridPendenzenPro.Selected.Rows.Clear()
                    Seite2Geaendert()
                Else
                    DataGridPendenzenAbt.Selected.Rows.Clear()
                    Seite3Geaendert()
                End If
                strMode = ""
                strTabWoher = "" '04.02.2021
                Seite1Sperren()
                BtnNeuSave.Text = "&Neu"
                BtnNeuSave.Enabled = False
                BtnAnhang.Enabled = False
                BtnAnhangNeu.Enabled = False
                CmbSachbearbeiter.Focus()
            End If
            ' bolChange is restored whether or not DatenSpeichern succeeded. If the save fails,
            ' the button keeps its "&Speichern" caption.
            bolChange = bolChangeAlt
        ElseIf (TabControl1.SelectedIndex = 1) AndAlso (CmbProjektCodeSuche.Text.Trim = "ALLE" Or CmbProjektCodeSuche.Text.Trim = "") Then
            MsgBox("Bitte zuerst " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbProjektCodeSuche.Focus()
            Exit Sub
        Else
            'Neu
            intPendenzenListeId = 0
            DatenAnzeigeLoeschen()
            ' Setting bolChange to False around Selected.Rows.Clear stops AfterSelectedChanged
            ' from loading a record back into the fields that were just cleared.
            If TabControl1.SelectedIndex = 0 Then
                bolChange = False
                DataGridPendenzenMit.Selected.Rows.Clear()
                bolChange = bolChangeAlt
                BtnNeuSave.Enabled = False
                Seite1Geaendert()
            ElseIf TabControl1.SelectedIndex = 1 Then
                bolChange = False
                DataGridPendenzenPro.Selected.Rows.Clear()
                bolChange = bolChangeAlt
                ' A new record on the project tab takes its project code from the search combo. On
                ' the department tab it takes the department from CmbAbteilung3.
                CmbProjekteCode.Text = CmbProjektCodeSuche.Text
                BtnNeuSave.Enabled = False
                Seite2Geaendert()
            Else
                bolChange = False
                DataGridPendenzenAbt.Selected.Rows.Clear()
                bolChange = bolChangeAlt
                CmbAbteilung.Text = CmbAbteilung3.Text
                BtnNeuSave.Enabled = False
                Seite3Geaendert()
            End If
            CmbSachbearbeiter.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Works only on the Mit grid. It gathers the ids of the selected rows into a comma-separated
    ''' list and, after a confirmation, marks those rows with Status '1' instead of removing them,
    ''' then reloads the grid.
    ''' </summary>
    Private Sub BtnDelete1_Click(sender As Object, e As System.EventArgs) Handles BtnDelete1.Click
        Dim strSQL As String
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        intAnzahlZeilen = DataGridPendenzenMit.Rows.Count
        If intAnzahlZeilen > 0 Then
            Dim strPendenzenListeIdDEL As String
            Dim intAnzahlZeilenSEL As Integer
            Dim h As String
            strPendenzenListeIdDEL = ""
            intAnzahlZeilenSEL = DataGridPendenzenMit.Selected.Rows.Count
            ' With more than one row selected, every row is scanned and each selected id is added
            ' with a trailing comma. For example, ids 17 and 23 give "17,23," and Mid then cuts
            ' the last character to leave "17,23".
            If intAnzahlZeilenSEL > 1 Then
                For u As Int16 = 0 To intAnzahlZeilen - 1
                    If DataGridPendenzenMit.DisplayLayout.Rows(u).Selected = True Then
                        strPendenzenListeIdDEL = strPendenzenListeIdDEL & CInt(DataGridPendenzenMit.DisplayLayout.Rows(u).Cells(0).Value) & ","
                    End If
                Next
                If strPendenzenListeIdDEL.Trim.Length > 0 Then
                    strPendenzenListeIdDEL = Mid(strPendenzenListeIdDEL, 1, strPendenzenListeIdDEL.Trim.Length - 1)
                End If
            Else
                ' With one row or no row selected, the active row is used. If there is none,
                ' intZeile stays 0 and the first row is taken.
                If DataGridPendenzenMit.Selected.Rows.Count > 0 Then
                    If Not IsNothing(DataGridPendenzenMit.ActiveRow) Then
                        intZeile = DataGridPendenzenMit.ActiveRow.Index
                    End If
                End If
                intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(intZeile).Cells(0).Value
                strPendenzenListeIdDEL = intPendenzenListeId
            End If
            If intAnzahlZeilenSEL > 1 Then
                h = "Wollen Sie die Pendenzen mit den IDs ' " & strPendenzenListeIdDEL
                h = h & " ' löschen?"
            Else
                ' The single-row prompt also shows the value of column 1 of that row next to its
                ' id.
                h = "Wollen Sie die Pendenz mit der ID/PendenzArt ' " & strPendenzenListeIdDEL
                h = h & " / " & DataGridPendenzenMit.DisplayLayout.Rows(intZeile).Cells(1).Value
                h = h & " ' löschen?"
            End If
            Select Case MsgBox(h, MsgBoxStyle.YesNo, "SIEMI")
                Case MsgBoxResult.Yes
                    DatenAnzeigeLoeschen()
                    Dim conErfassung As New SqlClient.SqlConnection
                    Dim myCmmd As New SqlClient.SqlCommand
                    conErfassung.ConnectionString = myConnectionString
                    conErfassung.Open()
                    ' The id list goes into the IN clause, so all selected rows are updated in one
                    ' statement.
                    strSQL = "Update mPendenzenListe Set Status='1' Where PendenzenListeId in (" & strPendenzenListeIdDEL & ")"
                    Try
                        With myCmmd
                            .Connection = conErfassung
                            .CommandText = strSQL
                            .ExecuteNonQuery()
                        End With
                    Catch ex As SqlClient.SqlException
                        MsgBox("Fehler beim Löschen der Pendenzen: " & ex.Message, MsgBoxStyle.Exclamation, "SIEMI")
                    End Try
                    conErfassung.Close()
                    conErfassung.Dispose()
                    ' After the reload, the last row is selected, activated and read with
                    ' DatenLesen. If the grid is now empty, the id is set to 0 and the button is
                    ' disabled. Only NotImplementedException is caught here, and the display is
                    ' cleared again in both cases.
                    PopulateDataGridPendenzenMit()
                    Try
                        intAnzahlZeilen = DataGridPendenzenMit.Rows.Count
                        intZeile = intAnzahlZeilen - 1
                        If intZeile >= 0 Then
                            DataGridPendenzenMit.Rows(intZeile).Selected = True
                            DataGridPendenzenMit.Rows(intZeile).Activate()
                            intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(intZeile).Cells(0).Value
                            DatenLesen(intPendenzenListeId)
                            Seite1Frei()
                        Else
                            intPendenzenListeId = 0
                            Seite1Frei()
                            strMode = ""
                            BtnNeuSave.Enabled = False
                        End If
                    Catch ex As NotImplementedException
                    End Try
                    DatenAnzeigeLoeschen()
            End Select
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' Collects the ids of the selected rows in the same way as the delete handler and passes the
    ''' list to DatenKopieren. Because no date is given, 0 years are added and the reason is empty,
    ''' this makes a plain copy, unlike the repeat copy made in BtnNeuSave_Click.
    ''' </summary>
    Private Sub BtnCopy1_Click(sender As System.Object, e As System.EventArgs) Handles BtnCopy1.Click
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        intAnzahlZeilen = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count
        If intAnzahlZeilen > 0 Then
            Dim strPendenzenListeIdCOPY As String = ""
            Dim intAnzahlZeilenSEL As Integer
            intAnzahlZeilenSEL = DataGridPendenzenMit.Selected.Rows.Count
            If intAnzahlZeilenSEL > 1 Then
                For u As Int16 = 0 To intAnzahlZeilen - 1
                    If DataGridPendenzenMit.DisplayLayout.Rows(u).Selected = True Then
                        strPendenzenListeIdCOPY = strPendenzenListeIdCOPY & CInt(DataGridPendenzenMit.DisplayLayout.Rows(u).Cells(0).Value) & ","
                    End If
                Next
                If strPendenzenListeIdCOPY.Trim.Length > 0 Then
                    strPendenzenListeIdCOPY = Mid(strPendenzenListeIdCOPY, 1, strPendenzenListeIdCOPY.Trim.Length - 1)
                End If
            Else
                If DataGridPendenzenMit.Selected.Rows.Count > 0 Then
                    If Not IsNothing(DataGridPendenzenMit.ActiveRow) Then
                        intZeile = DataGridPendenzenMit.ActiveRow.Index
                    End If
                End If
                intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(intZeile).Cells(0).Value
                strPendenzenListeIdCOPY = intPendenzenListeId
            End If
            ' intPendenzenListeIdNeu is set to 0 before the copy and read after it. The value it
            ' holds after DatenKopieren decides which row ZeileMarkierenMit highlights in the
            ' reloaded grid.
            intPendenzenListeIdNeu = 0
            DatenKopieren(strPendenzenListeIdCOPY, Nothing, 0, "")
            PopulateDataGridPendenzenMit()
            DatenAnzeigeLoeschen()
            intPendenzenListeId = intPendenzenListeIdNeu
            ZeileMarkierenMit(intPendenzenListeId)
            Seite1Frei()
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' The grid layout is rebuilt through GitterFormatieren whenever the tab control changes size.
    ''' </summary>
    Private Sub TabControl1_Resize(sender As Object, e As System.EventArgs) Handles TabControl1.Resize
        GitterFormatieren()
    End Sub
End Class
