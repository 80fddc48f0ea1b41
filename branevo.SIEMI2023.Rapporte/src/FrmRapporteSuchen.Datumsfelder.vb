' Drives the report search form: choosing a row in the results grid to edit or to return,
' re-running the search, filling the service-range combo boxes from the database, and steering
' caret and selection in the date and text filters. Row handlers read the report id from cell 0 of
' the active row into the shared gRapporteIdF, which the edit and choose buttons check before
' acting. bolChange is False while the grid is reloaded or a row is reselected from code, and
' strAktion = "keine" makes the selection-change handler skip reading an id during such a
' selection. intLastField holds the tab index of the last field left, so click handlers reposition
' the selection only on the first click into a field.
Imports System.Data.SqlClient

Imports Infragistics.Win.UltraWinGrid

Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on btnChange.Click. The edit dialog opens only if the report passes three checks in
    ''' order: users with gStatus 7 or higher may not edit settled fixed expenses, gFakturenArt must
    ''' be "0", "8" or "9", and DatenMutierenOK must accept the id. The scroll region and scroll
    ''' position are saved first so the view can be restored after the grid is rebuilt.
    ''' </summary>
    Private Sub DataGridRapport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.Click

        Cursor.Current = Cursors.AppStarting
        ' -1 means no row is chosen. It stays -1 when the grid is empty or has no active row, and
        ' the range check below then shows the hint.
        Dim intIndex As Integer = -1
        ScrollRegion = DataGridRapport.ActiveRowScrollRegion
        Dim Scroll As Integer = DataGridRapport.ActiveRowScrollRegion.ScrollPosition
        Dim iRowsCount As Integer = DataGridRapport.Rows.Count
        If iRowsCount > 0 Then
            If Not IsNothing(DataGridRapport.ActiveRow) Then
                intIndex = DataGridRapport.ActiveRow.Index
            End If
        End If
        If intIndex >= 0 And intIndex < iRowsCount Then
            gRapporteIdF = DataGridRapport.DisplayLayout.Rows(intIndex).Cells(0).Value
            ' gRapporteIdF is restored from this local copy after PopulateDataGrid, so the same
            ' report is reselected after the reload.
            Dim intRapporteID As Integer = gRapporteIdF
            ' An id of 0 or less ends the handler without any message.
            If gRapporteIdF > 0 Then
                gFakturenArt = RapportFakturenArt(gRapporteIdF)
                If RapportFixSpesen(gRapporteIdF) And gStatus >= 7 Then
                    MsgBox("Sie haben keine Berechtigung um abgerechnete Spesen zu verändern!", MsgBoxStyle.Information, "SIEMI")
                Else
                    If gFakturenArt = "0" Or gFakturenArt = "8" Or gFakturenArt = "9" Then
                        If DatenMutierenOK(gRapporteIdF) Then
                            Dim myForm As New FrmRapporteBearbeiten
                            If myForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                PopulateDataGrid()
                                gRapporteIdF = intRapporteID
                                ZeileMarkierenID(gRapporteIdF)
                                DataGridRapport.ActiveRowScrollRegion = ScrollRegion
                                DataGridRapport.ActiveRowScrollRegion.ScrollPosition = Scroll
                                ' Setting DialogResult on a modally shown form closes it.
                                ' Resetting it to None keeps the search form open after a
                                ' successful edit.
                                DialogResult = Windows.Forms.DialogResult.None
                            End If
                            myForm.Dispose()
                            ' This is set whether the edit dialog returned OK or not.
                            bolChange = True
                        End If
                    Else
                        MsgBox("Nur offene Leistungen können mutiert werden¨", MsgBoxStyle.Information, "SIEMI")
                    End If
                End If
            End If
        Else
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Makes the row whose cell 0 equals the given id the active and selected row. It falls back to
    ''' the first row when the id is not found or is 0 or less. The Do loop runs only once, because
    ''' Gefunden is set True at its end.
    ''' </summary>
    Private Sub ZeileMarkierenID(ByVal intRapporteId As Integer)

        Dim Gefunden As Boolean
        Dim rowsCount As Integer = DataGridRapport.Rows.Count

        If intRapporteId > 0 Then
            bolChange = False
            Gefunden = False
            Do Until Gefunden
                For Index As Integer = 0 To rowsCount - 1
                    If intRapporteId = DataGridRapport.Rows(Index).Cells(0).Value Then
                        ' "keine" tells DataGridRapport_AfterSelectChange not to read an id while
                        ' the row is selected from code. It is cleared right after.
                        strAktion = "keine"
                        objRow = DataGridRapport.Rows(Index)
                        DataGridRapport.ActiveRow = objRow
                        DataGridRapport.Rows(Index).Selected = True
                        strAktion = ""
                        Gefunden = True
                        Exit For
                    End If
                Next
                ' In the fallback case the first row becomes active but is not marked as selected.
                If Gefunden = False And rowsCount > 0 Then
                    objRow = DataGridRapport.Rows(0)
                    DataGridRapport.ActiveRow = objRow
                End If
                Gefunden = True
                bolChange = True
            Loop
        Else
            If rowsCount > 0 Then
                objRow = DataGridRapport.Rows(0)
                DataGridRapport.ActiveRow = objRow
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the id in cell 0 of the active row into gRapporteIdF, or 0 when there is no valid
    ''' active row, unless strAktion is "keine". Resetting intLastField to -1 lets the next click
    ''' into a field reposition its selection again. strAktion is cleared at the end, so the skip
    ''' applies to a single call.
    ''' </summary>
    Private Sub DataGridRapport_AfterSelectChange(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Wird ausgelöst, wenn sich die Auswahlen ändern
        ' --> aktuelle Selektion ermitteln

        intLastField = -1
        If strAktion <> "keine" Then
            Dim intIndex As Integer = -1
            Dim iRowsCount As Integer = DataGridRapport.Rows.Count
            If iRowsCount > 0 Then
                If Not IsNothing(DataGridRapport.ActiveRow) Then
                    intIndex = DataGridRapport.ActiveRow.Index
                End If
            End If
            If intIndex >= 0 And intIndex < iRowsCount Then
                gRapporteIdF = DataGridRapport.DisplayLayout.Rows(intIndex).Cells(0).Value
            Else
                gRapporteIdF = 0
            End If
        End If
        strAktion = ""

    End Sub

    ''' <summary>
    ''' Stores the index of the first sorted column of band 0 in intSortExpression. Its direction
    ''' goes into strSortDirection as "1" for ascending and "2" for any other indicator. With no
    ''' sorted columns, both keep their previous values.
    ''' </summary>
    Private Sub DataGridRapport_AfterSortChange(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Userdefiniertes Sorting

        If DataGridRapport.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim cols As SortedColumnsCollection = DataGridRapport.DisplayLayout.Bands(0).SortedColumns
            If cols.Count > 0 Then
                intSortExpression = cols(0).Index
                If DataGridRapport.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid with bolChange False and makes the first row active. An empty result leaves
    ''' no active row.
    ''' </summary>
    Private Sub BtnSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuchen.Click
        ' Rapporte suchen

        Cursor.Current = Cursors.AppStarting
        bolChange = False
        PopulateDataGrid()
        DataGridRapport.Focus()
        If DataGridRapport.Rows.Count > 0 Then
            objRow = DataGridRapport.Rows(0)
            DataGridRapport.ActiveRow = objRow
        End If
        bolChange = True

    End Sub

    ''' <summary>
    ''' Hands the chosen report to the caller: cell 0 goes into intRapId, cell 4 into strKurzzeichen
    ''' and cell 17 into strRapNr. DialogResult OK closes a modally shown form. None keeps the form
    ''' open when DatenMutierenOK refuses or no row is chosen.
    ''' </summary>
    Private Sub BtnWahl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnWahl.Click

        Dim intIndex As Integer = -1
        Dim ic As Integer = DataGridRapport.Rows.Count
        If ic > 0 Then
            If Not IsNothing(DataGridRapport.ActiveRow) Then
                intIndex = DataGridRapport.ActiveRow.Index
            End If
        End If
        ' gRapporteIdF must also be positive, so when it is 0 the form treats it as no selection,
        ' even with an active row.
        If intIndex >= 0 And intIndex < ic And gRapporteIdF > 0 Then
            intRapId = DataGridRapport.DisplayLayout.Rows(intIndex).Cells(0).Value
            strKurzzeichen = DataGridRapport.DisplayLayout.Rows(intIndex).Cells(4).Value
            strRapNr = DataGridRapport.DisplayLayout.Rows(intIndex).Cells(17).Value
            If DatenMutierenOK(intRapId) Then
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
            DialogResult = Windows.Forms.DialogResult.None
        End If

    End Sub

    ''' <summary>
    ''' Fits the grid inside PanelSuche with a 2-pixel margin on each side. For example, a 600 × 400
    ''' panel gives a 596 × 396 grid at (2, 2).
    ''' </summary>
    Private Sub FrmRapporteSuchen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        With PanelSuche
            DataGridRapport.Width = .Width - 4
            DataGridRapport.Height = .Height - 4
            DataGridRapport.Location = New System.Drawing.Point(2, 2)
        End With

    End Sub

    ''' <summary>
    ''' Fills both service combo boxes with the same "code - Bezeichnung" entries for company
    ''' gFirma, ordered by code. The first entry is then preselected in CmbVonLst and the last in
    ''' CmbBisLst, so the default range spans every service read.
    ''' </summary>
    Private Sub PopulateLeistungen()
        ' Leistungen in den Tabellenspalten VonLeistung und BisLeistung anzeigen
        ' Dazu wird im Stammdaten mLeistungen gelesen

        Dim ic As Integer = 0
        Dim strBez As String
        Dim mySqlConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        ' The connection is opened before the Try, so only failures of the command and the reader
        ' are caught as SqlException and shown.
        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        SqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SqlString += " order by LeistungenCode ASC "
        Try
            myCommand.Connection = mySqlConnection
            myCommand.CommandText = SqlString
            With myCommand.Parameters
                .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            End With
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            While myReader.Read()
                If myReader.IsDBNull(0) Then
                    ' A null code is shown as "000000 - ". Otherwise the integer code is used as
                    ' it is: code 42 with Bezeichnung "Montage" gives "42 - Montage".
                    strBez = "000000 - "
                Else
                    strBez = myReader.GetInt32(0) & " - "
                End If
                If Not myReader.IsDBNull(1) Then
                    strBez = strBez + myReader.GetString(1)
                End If
                If strBez.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strBez)
                    CmbBisLst.Items.Add(strBez)
                    ic = ic + 1
                End If
            End While
            myReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message)
        End Try
        myCommand.Dispose()
        mySqlConnection.Close()
        ' ic counts the added entries. With three services read, the selected indexes become 0 and
        ' 2. With none read, both boxes stay empty and nothing is selected.
        If ic > 0 Then
            CmbVonLst.SelectedIndex = 0
            CmbBisLst.SelectedIndex = ic - 1
        End If

    End Sub

    ''' <summary>
    ''' sender is late bound, so each control wired here needs a SelectAll method. DtpVonDat.Enter
    ''' is also handled by DtpVonDat_Enter, which narrows the selection to the day.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahl.Enter, uneRapId.Enter, DtpVonDat.Enter
        ' Feld selektieren

        sender.SelectAll()

    End Sub

    ''' <summary>
    ''' The click handlers compare this stored tab index with their own to tell a first click into a
    ''' field from a later one.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRapJahr.Leave, UneAnzahl.Leave, TxtKommentar.Leave, uneRapId.Leave
        ' lastField

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' The date text is treated as day at positions 0-1, month at 3-4 and year at 6-9, so entering
    ''' the field selects the day.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        ' Tag selektieren

        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2

    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        ' kein gültiges Datum

        If IsDate(DtpVonDat.Value) = False Then
            ' A value that IsDate rejects is cleared to Nothing.
            DtpVonDat.Value = Nothing
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Moves the selection between the day, month and year parts after a key is released. Left at
    ''' position 0 wraps to the year. Right at position 10, the end of the text, wraps to the day.
    ''' Right landing on 3 or 6 selects the month or the year.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        ' Tag, Monat, Jahr selektieren

        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' For other keys, typing advances automatically. Once the caret reaches 2 after the
            ' day, or 5 after the month, and the first digit of that part is numeric, the next
            ' part is selected. For example, typing 1 then 5 puts the caret at 2, and the month is
            ' selected.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            Else
                If DtpVonDat.SelectionStart = 2 Then
                    ' Mid is 1-based, so position 1 is the first day digit and position 4 the
                    ' first month digit.
                    If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                        DtpVonDat.SelectionStart = 3
                        DtpVonDat.SelectionLength = 2
                    End If
                ElseIf DtpVonDat.SelectionStart = 3 Then
                    DtpVonDat.SelectionLength = 2
                ElseIf DtpVonDat.SelectionStart = 5 Then
                    If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                        DtpVonDat.SelectionStart = 6
                        DtpVonDat.SelectionLength = 4
                    End If
                ElseIf DtpVonDat.SelectionStart = 6 Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the first click after coming from another field snaps the selection to the part clicked
    ''' in. A caret at 0-2 selects the day, 3-4 the month, and 5 or more the year; 2 is caught by
    ''' the first branch. Storing this control's tab index afterwards lets later clicks place the
    ''' caret freely.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick

        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = DtpVonDat.TabIndex
        End If

    End Sub

    ''' <summary>
    ''' Uses the same day, month and year layout as DtpVonDat, applied to the end date.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        ' Tag selektieren

        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2

    End Sub

    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        ' kein gültiges Datum

        If IsDate(DtpBisDat.Value) = False Then
            ' An end date that IsDate rejects is cleared to Nothing.
            DtpBisDat.Value = Nothing
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Mirrors DtpVonDat_KeyUp for the end date, with the same positions and the same automatic
    ''' advance.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        ' Tag, Monat, Jahr selektieren

        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            Else
                If DtpBisDat.SelectionStart = 2 Then
                    If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                        DtpBisDat.SelectionStart = 3
                        DtpBisDat.SelectionLength = 2
                    End If
                ElseIf DtpBisDat.SelectionStart = 3 Then
                    DtpBisDat.SelectionLength = 2
                ElseIf DtpBisDat.SelectionStart = 5 Then
                    If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                        DtpBisDat.SelectionStart = 6
                        DtpBisDat.SelectionLength = 4
                    End If
                ElseIf DtpBisDat.SelectionStart = 6 Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors DtpVonDat_MouseClick for the end date, using its own tab index in the intLastField
    ''' test.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick

        If intLastField <> DtpBisDat.TabIndex Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If

    End Sub

    ''' <summary>
    ''' This is a late-bound call, so every control named in the Handles clause must expose
    ''' SelectAll.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            TxtRapJahr.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, _
            CmbBisLst.AfterEnterEditMode, TxtKommentar.AfterEnterEditMode
        ' makes sure the entire text is selected

        sender.selectall()

    End Sub

    ''' <summary>
    ''' Selects the whole text only on the first click after coming from another field, so a second
    ''' click can place the caret. It uses the same intLastField test as the date fields.
    ''' </summary>
    Private Sub UneAnzahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahl.MouseClick, TxtKommentar.MouseClick, uneRapId.MouseClick
        ' Feld selektieren

        If intLastField <> sender.tabindex Then
            sender.selectall()
            intLastField = sender.tabindex
        End If

    End Sub

End Class
