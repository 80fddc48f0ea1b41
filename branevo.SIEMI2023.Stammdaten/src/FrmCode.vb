' Maintains the mCode table in two tabs: a list tab holding an UltraGrid filled by a prefix search
' on the code text, and a detail tab where one record is read, edited, created or deleted. On
' load, window bounds, column widths and the sort column are read from the registry, with fixed
' defaults on any error. The handlers share gIntRow (current grid row), strMode ("" browsing,
' "Edit", "Neu"), bolChange (cleared while code fills fields, so that programmatic changes are not
' taken as user edits) and intTabWoher (which tab a delete or double-click takes its row from). A
' pending edit is marked by BtnNeu1 reading "Speichern", and FunkStop asks to save it before any
' navigation or list-tab switch. Renaming a code also renames it in the contact-person and
' sub-address tables. Deletion is refused while either table still uses the code.
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common

Public Class FrmCode
    ''' <summary>
    ''' Widths of grid columns 0 to 3. They are filled from the registry or from defaults on load,
    ''' and copied back from the grid before each refill after the first.
    ''' </summary>
    Private ReadOnly intSpalten(4) As Integer
    Private ReadOnly strCodeAlt As String
    ''' <summary>
    ''' False until the first PopulateDataGridCode call has added the grid to TabPage1 and attached
    ''' its handlers. This guards against adding the control and the handlers a second time.
    ''' </summary>
    Private bolFormatCode As Boolean
    Private SqlString As String
    ''' <summary>
    ''' While False, AfterSelectChange and Seite1Geaendert ignore events. Methods that write to the
    ''' detail fields or to the grid layout clear it and restore it afterwards.
    ''' </summary>
    Private bolChange As Boolean
    ''' <summary>
    ''' Index of the grid column the list is sorted by, with strSortDirection "1" for ascending and
    ''' "2" for descending. Both are updated by AfterSortChange and shown again by
    ''' FormatDataGridCode.
    ''' </summary>
    Private intSortexpression As Short
    Private strSortDirection As String
    ''' <summary>
    ''' Index of the current grid row. It is 0 after a fill and -1 after deleting the last remaining
    ''' row.
    ''' </summary>
    Private gIntRow As Integer
    ''' <summary>
    ''' Keeps gIntRow across the grid refill done when the list tab is selected.
    ''' </summary>
    Private intZeilenNr As Integer
    ''' <summary>
    ''' CodeId of the record in the detail fields. intCodeIdAlt is the id that Abbrechen reloads.
    ''' </summary>
    Private intCodeId As Integer
    Private intCodeIdAlt As Integer
    Private strMode As String
    Private strLandIdAlt As String
    ''' <summary>
    ''' 0 makes double-click and delete take their row from gIntRow in the grid. 1 is set when the
    ''' detail tab opens, so that delete then uses the code text in TxtCode.
    ''' </summary>
    Private intTabWoher As Short
    ''' <summary>
    ''' Code text as last read by DatenLesen. DatenSpeichern compares it with the edited text to
    ''' detect a rename that must be carried into the referencing tables.
    ''' </summary>
    Private strAlterCode As String
    ''' <summary>
    ''' Created in code rather than in the designer. PopulateDataGridCode places it on TabPage1 and
    ''' wires its events on its first run.
    ''' </summary>
    Private ReadOnly DataGridCode As New UltraGrid
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub FrmCode_Load(ByVal sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim strCodeSoftware As String = gSoftware
        Dim strCodePfadReg As String = gPfadReg
        ' Any runtime error from here on, such as a missing key leaving rkFenster as Nothing or a
        ' value that cannot be converted, jumps to the defaults at L0.
        On Error GoTo L0
        ' When FuncRegistry returns False for the SIEMI2023 name, the alternate software name and
        ' registry path are used for the lookup below.
        If Not FuncRegistry("CurrentUser", "Code", "Left", "SIEMI2023") Then
            strCodeSoftware = gSoftwareVV
            strCodePfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "Code", "Left", strCodeSoftware) Then
            Dim rkFenster As Microsoft.Win32.RegistryKey
            rkFenster = Registry.CurrentUser.OpenSubKey(strCodePfadReg & "Code", True)
            On Error GoTo L0
            intLeft = CInt(rkFenster.GetValue("Left"))
            intTop = CInt(rkFenster.GetValue("Top"))
            intWidth = CInt(rkFenster.GetValue("Width"))
            intHeight = CInt(rkFenster.GetValue("Height"))
            intSpalten(0) = 0
            intSpalten(1) = CInt(rkFenster.GetValue("Spalte1w"))
            intSpalten(2) = CInt(rkFenster.GetValue("Spalte2w"))
            intSpalten(3) = CInt(rkFenster.GetValue("Spalte3w"))
            ' Missing sort values fall back to column 1 in ascending order.
            intSortexpression = CShort(rkFenster.GetValue("SortExpression", 1))
            strSortDirection = CStr(rkFenster.GetValue("SortDirection", "1"))
            rkFenster.Close()
            rkFenster = Nothing
            GoTo L1
        End If
' Reached on any error above or when no stored settings are found. Values already read are
' overwritten here, so the form never mixes stored and default bounds.
L0:
        intLeft = 0
        intTop = 0
        intWidth = 930
        intHeight = 500
        intSpalten(0) = 0
        intSpalten(1) = 400
        intSpalten(2) = 100
        intSpalten(3) = 100
        intSortexpression = 1
        strSortDirection = "1"
L1:
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight
        Me.WindowState = FormWindowState.Normal
        ' On a station installation, creating and deleting are disabled on both tabs.
        If gSIEMIStation Then
            BtnNeu.Enabled = False
            BtnDel.Enabled = False
            BtnNeu1.Enabled = False
            BtnDelete1.Enabled = False

        End If
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        Dim shtCount As Int16
        ' Every tab page gets the same ARGB back colour from the four entries of
        ' myArrColorBackColor.
        For shtCount = 0 To CShort(TabControl1.TabCount - 1)
            TabControl1.TabPages(shtCount).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        ' bolChange stays False during the first fill. PopulateDataGridCode sets it to True again
        ' once the query has run.
        bolChange = False
        bolFormatCode = False
        PopulateDataGridCode()
        ' After the first fill, row 0 becomes the current row and is scrolled into view and
        ' selected when the grid has any rows.
        gIntRow = 0
        If DataGridCode.Rows.Count > 0 Then
            DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(0))
            DataGridCode.Rows(0).Selected = True
        End If

        strMode = ""
        intTabWoher = 0
        ' Puts the detail buttons into browse state and clears strMode, so the first user edit can
        ' switch to Edit mode.
        Seite1Sperren()
        TxtSucheCode.Focus()
        bolChange = True

    End Sub

    Private Sub BtnClose_Click_1(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the grid with the mCode rows whose Code starts with the search text, then sets the
    ''' status text and the column layout. On the first call it also places, sizes and wires the
    ''' grid. On later calls it first copies the current widths of columns 0 to 3 into intSpalten.
    ''' </summary>
    Private Sub PopulateDataGridCode()
        Me.Cursor = Cursors.AppStarting
        Dim intZeile As Integer
        Try
            If Not bolFormatCode Then
                TabControl1.Select()
                TabPage1.Controls.Add(DataGridCode)
                ' Same layout rule as GitterFormatieren: the grid sits 30 pixels below the search
                ' label and keeps the label's X offset as its margin on both sides.
                DataGridCode.Width = TabControl1.Width - 2 * LblSucheCode.Location.X
                DataGridCode.Height = TabControl1.Height - 3 * LblSucheCode.Location.Y - StatusStrip1.Height - 5
                DataGridCode.Location = New Point(LblSucheCode.Location.X, LblSucheCode.Location.Y + 30)
                UltraGridFormatieren(DataGridCode, True)
                ' The handlers are attached only inside this first-call branch. Attaching them on
                ' every refill would make each event run its handler once per refill.
                AddHandler DataGridCode.DoubleClick, AddressOf DataGridCode_DoubleClick
                AddHandler DataGridCode.AfterSelectChange, AddressOf DataGridCode_AfterSelectChange
                AddHandler DataGridCode.AfterSortChange, AddressOf DataGridCode_AfterSortChange
                DataGridCode.Show()
                ' A sort index of 0 (the hidden CodeId column) or above 8 is reset to column 1,
                ' ascending. FormatDataGridCode handles negative values.
                If intSortexpression = 0 Or intSortexpression > 8 Then
                    intSortexpression = 1
                    strSortDirection = "1"
                End If
                bolFormatCode = True
            Else
                If DataGridCode.Rows.Count > 0 Then
                    For intZeile = 0 To 3
                        intSpalten(intZeile) = DataGridCode.DisplayLayout.Bands(0).Columns(intZeile).Width
                    Next
                End If
            End If

            ' The search text is passed through FncText before it is used as the query parameter.
            If TxtSucheCode.Text.Trim.Length > 0 Then
                TxtSucheCode.Text = FncText(TxtSucheCode.Text)
            End If

            Dim objConnection As New SqlClient.SqlConnection
            Dim objDataAdapter As New SqlClient.SqlDataAdapter
            Dim objDataSet As New DataSet
            Dim objCommand As New SqlClient.SqlCommand

            objConnection.ConnectionString = myConnectionString
            objConnection.Open()
            SqlString = "Select CodeId, Code, Ansprechperson, Unteradresse from mCode "
            ' Prefix match: the parameter gets '%' appended in SQL. An empty search text therefore
            ' returns every row, which BtnAlle relies on.
            SqlString &= " Where Code like @SucheCode + '%'"

            objCommand.CommandText = SqlString
            objCommand.Connection = objConnection
            objCommand.CommandType = CommandType.Text
            objCommand.CommandTimeout = 3000
            objCommand.Parameters.Add("@SucheCode", SqlDbType.VarChar, 40).Value = TxtSucheCode.Text
            Try
                objDataAdapter.SelectCommand = objCommand
                objDataAdapter.Fill(objDataSet, "Auswertung")
            Catch erg As Exception When TypeOf erg Is DataException OrElse TypeOf erg Is SqlClient.SqlException
                MsgBox("Fehler beim Einlesen der Code:" & erg.Message)
                objConnection.Close()
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try
            objDataAdapter.Dispose()
            objCommand.Dispose()
            objConnection.Close()
            DataGridCode.DataSource = objDataSet

            ' Zero rows writes to label 1; otherwise label 2 gets the count, for example 5 rows
            ' gives "5 Einträge gefunden" and 1 row gives the singular text.
            Dim lngCount As Integer = DataGridCode.Rows.Count
            If lngCount = 0 Then
                ToolStripStatusLabel1.Text = "Keine Einträge gefunden"
                gIntRow = 0
            ElseIf lngCount > 1 Then
                ToolStripStatusLabel2.Text = lngCount & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = lngCount & " Eintrag gefunden"
            End If
            If lngCount > 0 Then
                ' gIntRow is saved and restored around FormatDataGridCode, so the current row
                ' index is the same after formatting as before it.
                Dim intCount As Integer = gIntRow
                FormatDataGridCode()
                gIntRow = intCount
            End If
            bolChange = True
        Catch erg As DataException
            MsgBox(erg.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the captions, alignment and fixed widths of the four columns, and shows the stored sort
    ''' on its column's header. Column 0 (CodeId) is hidden, but the other handlers still read the
    ''' record id from it. bolChange is saved, cleared for the duration and then restored.
    ''' </summary>
    Private Sub FormatDataGridCode()
        Dim bolOK As Boolean = bolChange
        bolChange = False
        With DataGridCode
            If DataGridCode.Rows.Count > 0 Then
                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "CodeId"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).Width = 0
                .DisplayLayout.Bands(0).Columns(0).Hidden = True

                .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Code"
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).Width = 400

                .DisplayLayout.Bands(0).Columns(2).Header.Caption = "Ansprechperson"
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = 200

                .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Unteradresse"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = 200
            End If
        End With
        ' A negative sort index is reset to column 1. Values from 0 to 8 pass unchanged.
        If intSortexpression < 0 Then
            intSortexpression = 1
        End If
        If DataGridCode.Rows.Count > 0 Then
            ' "1" shows an ascending indicator, and any other value shows a descending one.
            If strSortDirection = "1" Then
                DataGridCode.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Ascending
            Else
                DataGridCode.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Descending
            End If
        End If
        bolChange = bolOK
    End Sub
    ''' <summary>
    ''' Places the grid under the search label. For example, with a 900-pixel-wide tab and the label
    ''' at X 10, the grid is 880 wide, starts at X 10, and its top is the label's Y plus 30. Its
    ''' height is the tab height minus three times the label's Y, minus the status strip height,
    ''' minus 5.
    ''' </summary>
    Public Sub GitterFormatieren()
        DataGridCode.Width = TabControl1.Width - 2 * LblSucheCode.Location.X
        DataGridCode.Height = TabControl1.Height - 3 * LblSucheCode.Location.Y - StatusStrip1.Height - 5
        DataGridCode.Location = New Point(LblSucheCode.Location.X, LblSucheCode.Location.Y + 30)
    End Sub

    Private Sub FrmCode_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        GitterFormatieren()
        ' The status strip is split 1/6, 4/6 and 1/6 of the form width, with 18 pixels taken from
        ' the middle label. A width of 930 gives 155, 602 and 155.
        ToolStripStatusLabel1.Width = CInt(Me.Width / 6)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 18)
        ToolStripStatusLabel3.Width = CInt(Me.Width / 6)
    End Sub

    ''' <summary>
    ''' Every change to the search text reruns the query, so the list narrows as the user types.
    ''' </summary>
    Private Sub TxtSucheCode_ValueChanged(sender As Object, e As EventArgs) Handles TxtSucheCode.ValueChanged
        PopulateDataGridCode()
    End Sub

    ''' <summary>
    ''' Clears the search so that the prefix matches every row, then selects the first row if there
    ''' is one.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAlle.Click
        TxtSucheCode.Text = ""
        PopulateDataGridCode()
        If DataGridCode.Rows.Count > 0 Then
            DataGridCode.Rows(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the record of the current grid row on the detail tab. It is also called by BtnOK after
    ''' that handler sets intTabWoher to 0. With intTabWoher 0 and a non-negative gIntRow, the row
    ''' chosen by AfterSelectChange is kept. Otherwise the grid's active row is used.
    ''' </summary>
    Private Sub DataGridCode_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If intTabWoher = 0 And gIntRow >= 0 Then
            intTabWoher = 0
        Else
            gIntRow = DataGridCode.ActiveRow.Index
        End If

        Dim lngCount As Integer = DataGridCode.Rows.Count
        ' An index out of range becomes row 0 when it is negative and rows exist. Any other case,
        ' such as an empty grid, shows a message and stops.
        If Not (gIntRow >= 0 And gIntRow < lngCount) Then
            If gIntRow < 0 And lngCount > 0 Then
                gIntRow = 0
            Else
                MsgBox("Bitte Land wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                Exit Sub
            End If
        End If

        ' The id comes from the hidden column 0 of the row.
        Dim intID As Integer = CInt(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(0).Value)
        DatenLesen(intID)
        Seite1Sperren()
        ' Selecting the detail tab raises TabControl1_SelectedIndexChanged. For index 1, that
        ' handler sets intTabWoher to 1 and reads the record again.
        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""
        ' Esc and Enter now act on the detail tab's Abbrechen/Schliessen and Neu/Speichern
        ' buttons.
        Me.CancelButton = BtnClose1
        Me.AcceptButton = BtnNeu1

    End Sub
    ''' <summary>
    ''' Reads one mCode row by CodeId into the detail fields. It records intCodeIdAlt and
    ''' strAlterCode as the baseline for Abbrechen and for rename detection. An id of 0 shows a
    ''' message and changes nothing. An id with no row leaves the cleared defaults from FelderNeu,
    ''' an empty baseline code, and intCodeId at its previous value.
    ''' </summary>
    Public Sub DatenLesen(intSucheId As Integer)
        Dim strSQLString As String
        If intSucheId = 0 Then
            MsgBox("Bitte Land wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        End If
        FelderNeu()
        ' FelderNeu ends by setting bolChange to True, so it is cleared again here. This keeps the
        ' field updates below from reaching Seite1Geaendert and switching the form to Edit mode.
        bolChange = False
        strSQLString = "Select CodeId, Code, Ansprechperson, Unteradresse from mCode "
        strSQLString &= " where CodeId = @CodeId "
        Dim Sqlconnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim objAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
        Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Sqlconnection.ConnectionString = myConnectionString
        Sqlconnection.Open()
        objCommand.Connection = Sqlconnection

        objCommand.CommandText = strSQLString
        objCommand.Parameters.Add("@CodeId", SqlDbType.Int, 4, "CodeId").Value = intSucheId
        Dim dr As SqlClient.SqlDataReader
        Try
            dr = objCommand.ExecuteReader
            While dr.Read
                ' NULL columns map to 0, an empty code and unchecked boxes.
                If dr.IsDBNull(0) Then
                    intCodeId = 0
                Else
                    intCodeId = dr.GetInt32(0)
                End If
                If dr.IsDBNull(1) Then
                    TxtCode.Text = ""
                Else
                    TxtCode.Text = dr.GetString(1)
                End If
                If dr.IsDBNull(2) Then
                    UCbAnsprechperson.Checked = False
                Else
                    If dr.GetBoolean(2) = True Then
                        UCbAnsprechperson.Checked = True
                    Else
                        UCbAnsprechperson.Checked = False
                    End If
                End If
                If dr.IsDBNull(3) Then
                    UCbUnterAdresse.Checked = False
                Else
                    If dr.GetBoolean(3) = True Then
                        UCbUnterAdresse.Checked = True
                    Else
                        UCbUnterAdresse.Checked = False
                    End If
                End If
            End While
            dr.Close()
            ' Only reached when the read succeeds. After an SQL error the previous baseline values
            ' stay in place.
            intCodeIdAlt = intCodeId
            strAlterCode = TxtCode.Text
        Catch erg As SqlClient.SqlException
            MsgBox(erg.Message)
        End Try
        Sqlconnection.Close()
        Sqlconnection.Dispose()
        bolChange = True
        ' The window title shows the code that was read, or just the prefix when the code is
        ' empty.
        Me.Text = "Code bearbeiten - " & TxtCode.Text
    End Sub
    ''' <summary>
    ''' Follows grid selection by loading the selected row into the detail fields. It does nothing
    ''' while bolChange is False, which covers refills, formatting and field loads done by code.
    ''' </summary>
    Private Sub DataGridCode_AfterSelectChange(ByVal sender As Object, ByVal e As EventArgs)
        If bolChange = True Then
            Dim intID As Integer
            Dim lngCount As Integer = DataGridCode.Rows.Count
            If lngCount > 0 Then
                If Not IsNothing(DataGridCode.ActiveRow) Then
                    gIntRow = DataGridCode.ActiveRow.Index
                End If
            End If

            ' A negative index with rows present falls back to row 0. An index still out of range
            ' resets gIntRow to 0 without loading anything.
            If gIntRow < 0 And lngCount > 0 Then
                gIntRow = 0
            End If

            If gIntRow >= 0 And gIntRow < lngCount Then
                intID = CInt(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(0).Value)
                DatenLesen(intID)
                ' The fields now hold the freshly read row, so the detail buttons return to browse
                ' state.
                Seite1Sperren()
            Else
                gIntRow = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the first sorted column and its direction, so that FormatDataGridCode can show the
    ''' same indicator after the next refill.
    ''' </summary>
    Private Sub DataGridCode_AfterSortChange(ByVal sender As Object, ByVal e As EventArgs)

        Dim columnsOrder As SortedColumnsCollection
        With DataGridCode.DisplayLayout.Bands(0)
            If .HasSortedColumns Then
                columnsOrder = .SortedColumns
                If columnsOrder.Count > 0 Then
                    intSortexpression = CShort(columnsOrder(0).Index)
                    If DataGridCode.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Switches the detail tab into Edit mode on the first user change while browsing. Neu becomes
    ''' Speichern, Schliessen becomes Abbrechen, and delete and navigation are disabled. It does
    ''' nothing in Neu mode, while fields are filled by code (bolChange False), or on a station
    ''' installation.
    ''' </summary>
    Private Sub Seite1Geaendert()
        If strMode Is "" And bolChange = True And Not gSIEMIStation Then
            strMode = "Edit"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the detail buttons to browse state. Delete is enabled again only outside station
    ''' installations.
    ''' </summary>
    Private Sub Seite1Sperren()
        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        If Not gSIEMIStation Then
            BtnDelete1.Enabled = True
        End If
        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnFirst1.Enabled = True
        BtnLast1.Enabled = True
        strMode = ""
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        intTabWoher = 0
        DataGridCode_DoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' FunkStop runs first, so pending edits are saved or discarded before row 0's record replaces
    ''' them.
    ''' </summary>
    Private Sub BtnFirst1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFirst1.Click
        If Not FunkStop() Then
            Dim intID As Integer = CInt(DataGridCode.DisplayLayout.Rows(0).Cells(0).Value)
            DatenLesen(intID)
            gIntRow = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the detail fields to new-record defaults, with both boxes checked. bolChange is False
    ''' while the fields change, so this is not seen as a user edit. It is left True at the end
    ''' whatever its value was before.
    ''' </summary>
    Private Sub FelderNeu()
        bolChange = False
        TxtCode.Text = ""
        UCbAnsprechperson.Checked = True
        UCbUnterAdresse.Checked = True

        bolChange = True
        Me.Text = "Code bearbeiten"
    End Sub

    ''' <summary>
    ''' Returns True when the user picks Cancel or the save fails, which tells the caller to stop
    ''' navigating. A successful Yes save and No discard return False. A pending change is
    ''' recognised by BtnNeu1 showing "Speichern".
    ''' </summary>
    Private Function FunkStop() As Boolean
        Dim bolReturn As Boolean = False
        If BtnNeu1.Text = "Speichern" Then
            Select Case MsgBox("Änderungen der Code speichern?", MsgBoxStyle.YesNoCancel, gSoftware)
                Case MsgBoxResult.Yes
                    If DatenSpeichern() Then
                        strMode = ""
                        Seite1Sperren()
                        ' Exit Function returns the default False, so a successful save lets the
                        ' caller go on.
                        Exit Function
                    Else
                        TabControl1.SelectedTab = TabPage2
                        Return True
                    End If
                Case MsgBoxResult.No
                    ' No writes nothing and does not reload. It only restores browse state and
                    ' returns False.
                    Seite1Sperren()
                    strMode = ""
                    Exit Function
                Case Else
                    bolReturn = True
            End Select
            ' Reached only on Cancel: the user stays on the detail tab and True is returned.
            TabControl1.SelectedTab = TabPage2
        End If
        FunkStop = bolReturn
    End Function

    ''' <summary>
    ''' Validates the fields, then writes according to strMode. Edit with an existing id first
    ''' checks that no other row has the same code. It then updates mCode and, when the code text
    ''' changed, renames it in the contact-person and sub-address tables. Neu checks that the code
    ''' is not yet used, then inserts. It returns False on a validation failure, a duplicate or an
    ''' SQL error. On success it resets intCodeId and gIntRow from the saved code text.
    ''' </summary>
    Function DatenSpeichern() As Boolean
        Dim bolReturn As Boolean = True
        Dim myCommand As SqlClient.SqlCommand

        Dim Sqlconnection As SqlClient.SqlConnection
        Dim strSql As String
        ' One timestamp is taken for the whole save, so every row written here gets the same
        ' UpdatedDate.
        Dim mydatetime As String = Date.Now

        If Not DatenUeberpruefung() Then
            Me.Cursor = Cursors.Default
            Return False
        End If

        Me.Cursor = Cursors.AppStarting

        ' In any other state, including Edit with an id of 0, nothing is written. The method goes
        ' on to the lookup at the end and returns True.
        If strMode = "Edit" And intCodeId > 0 Then
            strSql = "SELECT COUNT(*) from mCode where Code = @Code1 and CodeId <> @CodeId1"
            Sqlconnection = New SqlClient.SqlConnection()
            myCommand = New SqlClient.SqlCommand
            Dim myCommand2 As SqlClient.SqlCommand = New SqlClient.SqlCommand
            Sqlconnection.ConnectionString = myConnectionString
            Sqlconnection.Open()
            myCommand2.Connection = Sqlconnection
            myCommand2.CommandText = strSql
            myCommand2.Parameters.Add("@Code1", SqlDbType.VarChar, 40, "Code").Value = TxtCode.Text.Trim
            myCommand2.Parameters.Add("@CodeId1", SqlDbType.Int, 4, "CodeId").Value = intCodeId
            ' COUNT(*) above 0 means another row already has this code text.
            If myCommand2.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Code bereits vorhanden!", MsgBoxStyle.Critical)
                myCommand2.Dispose()
                Sqlconnection.Close()
                Return False
            End If
            myCommand2.Dispose()

            strSql = "UPDATE mCode Set Code = @Code, "
            strSql &= " Ansprechperson = @Ansprechperson, "
            strSql &= " Unteradresse = @Unteradresse, "
            strSql &= " UpdatedBy = @Updatedby, "
            strSql &= " UpdatedDate = @UpdatedDate "
            strSql &= " Where CodeId= @CodeId "

            Try
                myCommand.Connection = Sqlconnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@CodeId", SqlDbType.Int, 4, "CodeId").Value = intCodeId
                myCommand.Parameters.Add("@Code", SqlDbType.VarChar, 40, "Code").Value = TxtCode.Text
                myCommand.Parameters.Add("@Ansprechperson", SqlDbType.Bit, 4, "Ansprechperson").Value = UCbAnsprechperson.Checked
                myCommand.Parameters.Add("@Unteradresse", SqlDbType.Bit, 4, "Unteradresse").Value = UCbUnterAdresse.Checked
                myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = mydatetime
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()
            Catch erg As SqlClient.SqlException
                MsgBox("Fehler beim Speichern in mCode: " & erg.Message, MsgBoxStyle.Critical, gSoftware)
                Sqlconnection.Close()
                Return False
            End Try
            Sqlconnection.Close()
            Sqlconnection.Dispose()

            ' The form returns to browse state before the rename step. If a rename below fails,
            ' the method returns False, but the mCode update is already written and the buttons
            ' are already reset.
            Seite1Sperren()
            strMode = ""

            ' strAlterCode is the code as read by DatenLesen. For example, a rename from "A1" to
            ' "A2" updates every referencing row still holding "A1".
            If Not TxtCode.Text = strAlterCode Then
                strSql = "UPDATE mAdressenAnsprechpersonen Set Code = @Code1, "
                strSql &= " UpdatedBy = @Updatedby1, "
                strSql &= " UpdatedDate = @UpdatedDate1 "
                strSql &= " Where Code= @CodeAlt1 "
                Sqlconnection.ConnectionString = myConnectionString
                Sqlconnection.Open()
                Try
                    ' myCommand is reused for each statement. The suffixes 1 and 2 keep each
                    ' statement's parameter names distinct from those added before on the same
                    ' command.
                    myCommand.Connection = Sqlconnection
                    myCommand.CommandText = strSql
                    myCommand.Parameters.Add("@Code1", SqlDbType.VarChar, 40, "Code").Value = TxtCode.Text
                    myCommand.Parameters.Add("@Updatedby1", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate1", SqlDbType.DateTime, 8, "UpdatedDate").Value = mydatetime
                    myCommand.Parameters.Add("@CodeAlt1", SqlDbType.VarChar, 40, "Code").Value = strAlterCode
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch erg As SqlClient.SqlException
                    MsgBox("Fehler beim Updaten der Ansprechpersonen: " & erg.Message, MsgBoxStyle.Critical, gSoftware)
                    Sqlconnection.Close()
                    Return False
                End Try
                strSql = "UPDATE mAdressenUnterAdressen Set UnterAdressenCode = @Code2, "
                strSql &= " UpdatedBy = @Updatedby2, "
                strSql &= " UpdatedDate = @UpdatedDate2 "
                strSql &= " Where UnterAdressenCode= @CodeAlt2 "
                Try
                    myCommand.Connection = Sqlconnection
                    myCommand.CommandText = strSql
                    myCommand.Parameters.Add("@Code2", SqlDbType.VarChar, 40, "Code").Value = TxtCode.Text
                    myCommand.Parameters.Add("@Updatedby2", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate2", SqlDbType.DateTime, 8, "UpdatedDate").Value = mydatetime
                    myCommand.Parameters.Add("@CodeAlt2", SqlDbType.VarChar, 40, "Code").Value = strAlterCode
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch erg As SqlClient.SqlException
                    MsgBox("Fehler beim Updaten der Unteradressen: " & erg.Message, MsgBoxStyle.Critical, gSoftware)
                    Sqlconnection.Close()
                    Return False
                End Try
                Sqlconnection.Close()
                Sqlconnection.Dispose()
            End If
        ElseIf strMode = "Neu" Then
            strSql = "SELECT COUNT(*) from mCode where Code = @Code1"
            Sqlconnection = New SqlClient.SqlConnection()
            myCommand = New SqlClient.SqlCommand
            Dim myCommand2 As SqlClient.SqlCommand = New SqlClient.SqlCommand
            Sqlconnection.ConnectionString = myConnectionString
            Sqlconnection.Open()
            myCommand2.Connection = Sqlconnection
            myCommand2.CommandText = strSql
            myCommand2.Parameters.Add("@Code1", SqlDbType.VarChar, 40, "Code").Value = TxtCode.Text.Trim
            If myCommand2.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Code bereits vorhanden!", MsgBoxStyle.Critical)
                myCommand2.Dispose()
                Sqlconnection.Close()
                Return False
            End If
            myCommand2.Dispose()

            strSql = "Insert Into mCode (Code, Ansprechperson, Unteradresse, UpdatedBy, UpdatedDate)"
            strSql &= " Values (@Code, @Ansprechperson, @Unteradresse, @UpdatedBy, @UpdatedDate) "
            Try
                myCommand.Connection = Sqlconnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@Code", SqlDbType.VarChar, 40, "Code").Value = FncText(TxtCode.Text)
                myCommand.Parameters.Add("@Ansprechperson", SqlDbType.Bit, 4, "Ansprechperson").Value = UCbAnsprechperson.Checked
                myCommand.Parameters.Add("@Unteradresse", SqlDbType.Bit, 4, "Unteradresse").Value = UCbUnterAdresse.Checked
                myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = mydatetime
                myCommand.ExecuteNonQuery()
                ' When the form is shown modally, setting DialogResult to OK closes it after the
                ' insert.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch erg As SqlClient.SqlException
                MsgBox("Fehler beim Speichern in mCode: " & erg.Message, MsgBoxStyle.Critical, gSoftware)
                ' In Neu mode an SQL error does not return early. Cleanup and the lookup below
                ' still run, and the method returns False.
                bolReturn = False
            End Try

            myCommand.Dispose()
            Sqlconnection.Close()
            Sqlconnection.Dispose()
            Seite1Sperren()
        End If
        ' intCodeId and gIntRow are set from the saved code text. CodeIdLesen supplies the id, and
        ' LesenZeilenNr supplies the grid row holding that text, or 0 when the grid does not
        ' contain it.
        intCodeId = CInt(CodeIdLesen(TxtCode.Text))
        gIntRow = LesenZeilenNr(TxtCode.Text)
        Dim lngCount As Integer = DataGridCode.Rows.Count
        ' When more than 16 rows follow, the row 15 below is scrolled into view, which brings the
        ' target row near the top. For example, gIntRow 10 in 40 rows scrolls row 25 into view.
        ' Otherwise the row itself is scrolled into view when its index is above 1.
        If gIntRow + 16 < lngCount Then
            DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(gIntRow + 15))
        ElseIf gIntRow > 1 Then
            DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(gIntRow))
        End If
        Me.Text = "Code bearbeiten - " & TxtCode.Text
        Me.Cursor = Cursors.Default
        Return bolReturn
    End Function

    ''' <summary>
    ''' A user change to the code text or to either checkbox switches the detail tab into Edit mode
    ''' through Seite1Geaendert.
    ''' </summary>
    Private Sub On_ValueChanged(sender As Object, e As EventArgs) Handles UCbUnterAdresse.CheckStateChanged, UCbAnsprechperson.CheckStateChanged, TxtCode.ValueChanged
        Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Requires a non-blank code and at least one of the two checkboxes. It shows a message for the
    ''' first rule that fails.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim bolReturn As Boolean = True
        If TxtCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Code erfassen!", MsgBoxStyle.Critical)
            bolReturn = False
        ElseIf Not UCbAnsprechperson.Checked And Not UCbUnterAdresse.Checked Then
            MsgBox("Bitte eine Auswahl für den Code erfassen!", MsgBoxStyle.Critical)
            bolReturn = False
        End If
        Return bolReturn
    End Function

    ''' <summary>
    ''' Serves two purposes. While it reads "Speichern", it saves, and on success strMode is
    ''' cleared. Otherwise it starts a new record.
    ''' </summary>
    Private Sub BtnNeu1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNeu1.Click
        If BtnNeu1.Text = "Speichern" Then
            If DatenSpeichern() Then
                strMode = ""
                Exit Sub
            Else
                Exit Sub
            End If
        End If
        ' The id of the code currently shown is kept so that Abbrechen can reload it.
        intCodeIdAlt = CInt(CodeIdLesen(TxtCode.Text.Trim))
        intCodeId = 0
        ' FelderNeu runs before strMode is set to "Neu", with bolChange off. Once strMode is
        ' "Neu", Seite1Geaendert leaves the buttons alone for later edits.
        FelderNeu()
        strMode = "Neu"
        BtnNeu1.Text = "Speichern"
        BtnClose1.Text = "Abbrechen"
        BtnDelete1.Enabled = False
        BtnPrev1.Enabled = False
        BtnNext1.Enabled = False
        BtnLast1.Enabled = False
        BtnFirst1.Enabled = False
        TxtCode.Focus()
    End Sub

    ''' <summary>
    ''' Abbrechen discards the edits by reloading intCodeIdAlt. That is the record shown before
    ''' editing began, or the one shown before Neu was pressed. If that id is 0, DatenLesen only
    ''' shows its message.
    ''' </summary>
    Private Sub BtnClose1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose1.Click
        If BtnClose1.Text = "Abbrechen" Then
            Seite1Sperren()
            DatenLesen(intCodeIdAlt)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes a code after confirmation, unless a contact person or a sub-address still uses it.
    ''' With intTabWoher 0 the code comes from grid row gIntRow. Otherwise it comes from TxtCode,
    ''' with its id from CodeIdLesen. The locals intCodeId and strCodeAlt shadow the form's fields
    ''' of the same names.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelete1.Click
        Dim strCode As String = ""
        Dim intCodeId As Integer = 0
        Dim strCodeAlt As String
        Dim lngCount As Integer
        Dim strSQLString As String
        ' lngCount is only set in the grid branch. When the code comes from the detail tab, it
        ' stays 0 for the row choice after the delete.
        If intTabWoher = 0 And gIntRow >= 0 Then
            lngCount = DataGridCode.Rows.Count
            If gIntRow >= 0 And gIntRow < lngCount Then
                intCodeId = CInt(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(0).Value)
                strCode = CStr(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(1).Value)
                strCodeAlt = CStr(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(3).Value)
            End If
        Else
            strCode = TxtCode.Text.Trim
            intCodeId = CInt(CodeIdLesen(strCode))
        End If

        ' An empty code means no valid grid row was found or the detail field is blank.
        If strCode.Trim.Length = 0 Then
            MsgBox("Bitte Code wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        End If

        ' CodeVerwendet also returns True after an SQL error, so a failed check blocks the delete
        ' as well.
        If CodeVerwendet(strCode.Trim, "AP") Then
            MsgBox("Der Code wird in den Ansprechpersonen verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End If

        If CodeVerwendet(strCode.Trim, "UA") Then
            MsgBox("Der Code wird in den Unteradressen verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End If

        ' An id of 0, for example when no grid row was in range, ends with the not-found message
        ' instead of deleting.
        If intCodeId > 0 Then
            If MsgBox("Wollen Sie den Code '" & strCode & "' wirklich löschen?", MsgBoxStyle.YesNo, "Löschen") = MsgBoxResult.Yes Then
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                Dim myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()

                strSQLString = "DELETE FROM mCode Where CodeId = @CodeId "
                Dim myCommand As New SqlClient.SqlCommand
                Try
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQLString
                    myCommand.Parameters.Add("@CodeId", SqlDbType.Int, 4, "CodeId").Value = intCodeId
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch erg As SqlClient.SqlException
                    MsgBox("Fehler beim Löschen des Codes: " & erg.Message, MsgBoxStyle.Critical, gSoftware)
                    myConnection.Close()
                    Exit Sub
                End Try
                myConnection.Close()
                myConnection.Dispose()

                ' The grid is refilled with the current search. The next row is then chosen from
                ' gIntRow and the count before the delete. For example, gIntRow 3 with 10 rows
                ' gives 2. gIntRow 1 gives 0 when more than one row existed. Deleting the only row
                ' gives -1.
                PopulateDataGridCode()
                If gIntRow - 1 > 0 And lngCount > 0 Then
                    gIntRow -= 1
                ElseIf lngCount > 1 Then
                    gIntRow = 0
                Else
                    gIntRow = -1
                End If
                If gIntRow >= 0 Then
                    intCodeId = CInt(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(0).Value)
                    DatenLesen(intCodeId)
                    lngCount = DataGridCode.Rows.Count
                    ' Uses the same scroll rule as after a save. Here the row itself is scrolled
                    ' into view even at index 0 or 1.
                    If gIntRow + 16 < lngCount Then
                        DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(gIntRow + 15))
                    Else
                        DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(gIntRow))
                    End If
                    DataGridCode.Rows(gIntRow).Selected = True
                Else
                    If lngCount - 1 > 0 Then
                        DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(0))
                        DataGridCode.Rows(0).Selected = True
                    End If
                End If
            End If
        Else
            MsgBox("Code nicht gefunden!", MsgBoxStyle.Critical, gSoftware)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first grid row whose Code cell text equals the trimmed detail code, then loads the
    ''' row above it. For example, a match at row 5 loads row 4 and sets gIntRow to 4. At row 0, or
    ''' when the code is not in the grid, nothing is loaded.
    ''' </summary>
    Private Sub BtnPrev1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPrev1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer
            Dim intCodeId As Integer = 0
            Dim strCode As String
            strCode = TxtCode.Text.Trim
            For intZeile = 0 To DataGridCode.Rows.Count - 1
                If DataGridCode.DisplayLayout.Rows(intZeile).Cells(1).Text = strCode Then
                    If intZeile > 0 Then
                        intCodeId = CInt(DataGridCode.DisplayLayout.Rows(intZeile - 1).Cells(0).Value)
                        gIntRow = intZeile - 1
                    Else
                        gIntRow = 0
                    End If
                    Exit For
                End If
            Next
            If intCodeId > 0 Then
                DatenLesen(intCodeId)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors BtnPrev1. A match at row 5 of 10 loads row 6. A match on the last row only sets
    ''' gIntRow to that row.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNext1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer
            Dim intCodeId As Integer = 0
            Dim strCode As String
            Dim lngCount As Integer
            strCode = TxtCode.Text.Trim
            lngCount = DataGridCode.Rows.Count
            For intZeile = 0 To lngCount - 1
                If DataGridCode.DisplayLayout.Rows(intZeile).Cells(1).Text = strCode.Trim Then
                    If intZeile < lngCount - 1 Then
                        intCodeId = CInt(DataGridCode.DisplayLayout.Rows(intZeile + 1).Cells(0).Value)
                        gIntRow = intZeile + 1
                    Else
                        gIntRow = intZeile
                    End If
                    Exit For
                End If
            Next
            If intCodeId > 0 Then
                DatenLesen(intCodeId)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the grid's last row after FunkStop lets it go on. An empty grid leaves everything as
    ''' it was.
    ''' </summary>
    Private Sub BtnLast1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLast1.Click
        If Not FunkStop() Then
            Dim intCodeId As Integer
            Dim lngCount As Integer = DataGridCode.Rows.Count
            If lngCount > 0 Then
                intCodeId = CInt(DataGridCode.DisplayLayout.Rows(lngCount - 1).Cells(0).Value)
            Else
                Exit Sub
            End If
            DatenLesen(intCodeId)
            gIntRow = lngCount - 1
        End If
    End Sub

    ''' <summary>
    ''' The tab switch runs first, so the detail tab's handler reads the current row into TxtCode.
    ''' BtnNeu1_Click then stores that row's id for Abbrechen before it clears the fields.
    ''' </summary>
    Private Sub BtnNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNeu.Click
        TabControl1.SelectedTab = TabPage2
        Me.CancelButton = BtnClose1
        Me.AcceptButton = BtnNeu1
        BtnNeu1_Click(sender, e)
    End Sub

    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDel.Click
        ' A negative gIntRow is replaced by the grid's active row index before the range check.
        If gIntRow < 0 Then
            gIntRow = DataGridCode.ActiveRow.Index
        End If
        Dim lngCount As Integer = DataGridCode.Rows.Count
        If Not (gIntRow >= 0 And gIntRow < lngCount) Then
            MsgBox("Bitte ein Code wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        ' intTabWoher 0 makes BtnDelete1_Click take the code from grid row gIntRow, not from the
        ' detail field.
        intTabWoher = 0
        BtnDelete1_Click(sender, e)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim intId, lngCount As Integer
        Try

            ' Leaving for the list tab goes through FunkStop first. If it continues, the grid is
            ' refilled and the current row is scrolled into view and selected.
            If TabControl1.SelectedIndex = 0 Then
                If Not FunkStop() Then
                    System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                    Me.CancelButton = BtnClose
                    Me.AcceptButton = BtnOK
                    ' PopulateDataGridCode can change gIntRow, for example setting it to 0 when
                    ' nothing is found, so the index is saved here and put back after the refill.
                    intZeilenNr = gIntRow
                    PopulateDataGridCode()
                    lngCount = DataGridCode.Rows.Count
                    gIntRow = intZeilenNr
                    If intZeilenNr >= 0 And intZeilenNr < lngCount Then
                        If intZeilenNr + 16 < lngCount Then
                            DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(intZeilenNr + 15))
                        Else
                            DataGridCode.ActiveRowScrollRegion.ScrollRowIntoView(DataGridCode.Rows(intZeilenNr))
                        End If
                        DataGridCode.Rows(intZeilenNr).Selected = True
                    End If
                Else
                    ' On Cancel or a failed save, the detail tab is selected again. The index-1
                    ' branch below then does not run, because BtnNeu1 still reads "Speichern", so
                    ' the edits stay in the fields.
                    TabControl1.SelectedTab = TabPage2
                End If
            ElseIf TabControl1.SelectedIndex = 1 AndAlso BtnNeu1.Text <> "Speichern" Then
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                ' On the detail tab, Löschen takes the code shown in the detail field.
                intTabWoher = 1
                Me.CancelButton = BtnClose1
                Me.AcceptButton = BtnNeu1
                FelderNeu()

                lngCount = DataGridCode.Rows.Count
                If gIntRow < 0 And lngCount > 0 Then
                    gIntRow = DataGridCode.ActiveRow.Index
                End If

                If gIntRow >= 0 And gIntRow < lngCount Then
                    intId = CInt(DataGridCode.DisplayLayout.Rows(gIntRow).Cells(0).Value)
                    DatenLesen(intId)
                Else
                    ' When gIntRow is out of range, the first row is shown if the grid has any
                    ' rows.
                    If lngCount > 0 Then
                        intId = CInt(DataGridCode.DisplayLayout.Rows(0).Cells(0).Value)
                        DatenLesen(intId)
                    End If
                End If
                ToolStripStatusLabel2.Text = ""

                Seite1Sperren()
            End If
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the first grid row whose Code cell text equals strCode. It returns 0
    ''' when no row matches, the same value as a match on row 0.
    ''' </summary>
    Private Function LesenZeilenNr(strCode As String) As Integer
        Dim lngCount As Integer = DataGridCode.Rows.Count
        Dim intZeile As Integer = 0
        For intZeile = 0 To lngCount - 1
            If DataGridCode.DisplayLayout.Rows(intZeile).Cells(1).Text = strCode Then
                If intZeile <= lngCount Then
                    LesenZeilenNr = intZeile
                Else
                    LesenZeilenNr = 0
                End If
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' "AP" checks contact persons by Code, and any other value checks sub-addresses by
    ''' UnterAdressenCode. Any matching row means the code is in use. An empty code returns False;
    ''' an SQL error, after its message, returns True so the code is treated as in use.
    ''' </summary>
    Private Function CodeVerwendet(strCode As String, strWoher As String) As Boolean
        Dim bolReturn As Boolean = False
        If strCode.Trim.Length > 0 Then
            Dim strSQLString As String
            Dim Sqlconnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
            Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
            If strWoher = "AP" Then
                strSQLString = "SELECT AdressenId from mAdressenAnsprechpersonen where Code = @Code "
            Else
                strSQLString = "SELECT UnterAdressenId from mAdressenUnterAdressen where UnterAdressenCode = @Code "
            End If
            Sqlconnection.ConnectionString = myConnectionString
            Sqlconnection.Open()
            Try
                objCommand.Connection = Sqlconnection

                objCommand.CommandText = strSQLString
                objCommand.Parameters.Add("@Code", SqlDbType.VarChar, 40, "Code").Value = strCode
                Dim dr As SqlClient.SqlDataReader = objCommand.ExecuteReader
                If dr.HasRows Then
                    bolReturn = True
                End If
                dr.Close()
            Catch erg As SqlClient.SqlException
                MsgBox(erg.Message, MsgBoxStyle.Critical, "SIEMI")
                bolReturn = True
            End Try
            objCommand.Dispose()
            Sqlconnection.Close()
        End If
        Return bolReturn
    End Function
End Class
