' Maintains country records in dLand, each tied to a language from mSprache, through two tabs: a
' filterable list grid on TabPage1 and a detail editor with record navigation on TabPage2. The
' list is re-queried from the code, name and language search fields, and selecting or opening a
' row loads that record into the detail fields through DatenLesen. Shared fields carry state
' between handlers: gIntRow is the grid index of the current record, strMode is "", "Edit" or
' "Neu", bolChange suppresses change handling while code fills controls, and strTabWoher marks
' actions started from the list. Any handler that leaves a record or closes the form first calls
' FunkStop, which offers to save pending edits. Window geometry, column widths and sort order are
' restored from the current user's registry on load and written back on close.
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Public Class FrmLaender

    ''' <summary>
    ''' Column widths for the five grid columns, indexes 0 to 4; index 5 is never read. ReadOnly
    ''' fixes only the array reference, so the elements are rewritten on load, before each refresh
    ''' and on close. Indexes 0 and 4 belong to the hidden LandID and SpracheId columns.
    ''' </summary>
    Private ReadOnly intSpalten(5) As Integer
    ''' <summary>
    ''' Created in code rather than by the designer; the first call of PopulateDataGridLaender
    ''' places it on TabPage1 and wires its events.
    ''' </summary>
    Private ReadOnly DataGridLaender As New UltraGrid
    Private ReadOnly strLandAlt As String
    Private ReadOnly strCodeAlt As String
    ''' <summary>
    ''' Holds gIntRow while TabControl1_Click refreshes the grid, so the same row index can be
    ''' selected again afterwards.
    ''' </summary>
    Private intZeilenNr As Integer
    Private SqlString As String
    ''' <summary>
    ''' LandId of the record shown in the detail fields; 0 means no record or a new one.
    ''' DatenSpeichern takes the update branch only when this is above 0.
    ''' </summary>
    Private intLandId As Integer
    ''' <summary>
    ''' "" is view mode, "Edit" is set by the first user change in a detail field, and "Neu" by
    ''' BtnNeu1; Seite1Sperren resets it to "".
    ''' </summary>
    Private strMode As String
    ''' <summary>
    ''' LandId to reload when Abbrechen is pressed, kept as text; DatenLesen and BtnNeu1_Click set
    ''' it.
    ''' </summary>
    Private strLandIdAlt As String
    ''' <summary>
    ''' "Seite1" tells DataGridLaender_DoubleClick and BtnDelete1_Click to use the stored gIntRow
    ''' from the list; both set it back to "Seite2" once used.
    ''' </summary>
    Private strTabWoher As String
    ''' <summary>
    ''' While False, ValueChanged and AfterSelectChange are ignored, so filling controls from code
    ''' neither enters edit mode nor reloads the detail.
    ''' </summary>
    Private bolChange As Boolean
    ''' <summary>
    ''' Index of the sorted grid column, with 1 as the fallback; index 0 is the hidden LandID
    ''' column.
    ''' </summary>
    Private intSortexpression As Short
    Private strSortDirection As String
    ''' <summary>
    ''' Row index into the grid's current row order; it is only meaningful until the next refresh or
    ''' re-sort.
    ''' </summary>
    Private gIntRow As Integer
    ''' <summary>
    ''' False until the grid has been added to the tab and its handlers attached, which must happen
    ''' only once.
    ''' </summary>
    Private bolFormatDataGridLaender As Boolean

    ''' <summary>
    ''' Reads the stored layout, applies it, fills both language combos, loads the list with the
    ''' first row selected, and leaves the detail tab in view mode.
    ''' </summary>
    Private Sub FrmLaender_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fensterposition und grösse wiederherstellen
        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim gsSoftware As String
        Dim gPfad As String
        gsSoftware = gSoftware
        gPfad = gPfadReg
        ' Any error from here until the defaults label, such as a missing key or a value that CInt
        ' cannot convert, jumps to the default layout.
        On Error GoTo Defaultwerte
        ' When the settings check against the SIEMI2023 name fails, the VV software name and
        ' registry path are used for the second check and the key read below.
        If FuncRegistry("CurrentUser", "Laender", "Left", "SIEMI2023") = False Then
            'Programmaufruf von der Verkaufsvorbereitung
            gsSoftware = gSoftwareVV
            gPfad = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "Laender", "Left", gsSoftware) Then
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(gPfad & "Laender", True)
            On Error GoTo Defaultwerte
            intLeft = CInt(regKey.GetValue("Left"))
            intTop = CInt(regKey.GetValue("Top"))
            intWidth = CInt(regKey.GetValue("Width"))
            intHeight = CInt(regKey.GetValue("Height"))
            ' Hidden columns always get width 0, whatever the registry holds.
            intSpalten(0) = 0
            intSpalten(1) = CInt(regKey.GetValue("Spalte1w"))
            intSpalten(2) = CInt(regKey.GetValue("Spalte2w"))
            intSpalten(3) = CInt(regKey.GetValue("Spalte3w"))
            intSpalten(4) = 0
            ' GetValue returns the given defaults when SortExpression or SortDirection is missing,
            ' so older keys without them still load as column 1 ascending.
            intSortexpression = CType(regKey.GetValue("SortExpression", 1), Int16)
            strSortDirection = CType(regKey.GetValue("SortDirection", "1"), String)
            regKey.Close()
            regKey = Nothing
            ' Skips the defaults below after a complete read.
            GoTo Fortfahren
        End If
' Reached either by an error or when no stored settings exist; every layout value is overwritten,
' including any already read before the error.
Defaultwerte:
        intLeft = 0
        intTop = 0
        intWidth = 930
        intHeight = 500
        intSpalten(0) = 0
        intSpalten(1) = 100
        intSpalten(2) = 200
        intSpalten(3) = 400
        intSpalten(4) = 0
        intSortexpression = 1
        strSortDirection = "1"
Fortfahren:
        Left = intLeft
        Top = intTop
        Width = intWidth
        Height = intHeight
        WindowState = FormWindowState.Normal
        ' Hier muss der Zugriffsverteiler gemacht werden
        If gSIEMIStation Then
            ' These stations get no new or delete buttons on either tab, and Seite1Geaendert also
            ' returns early for them, so the detail fields never switch to edit mode.
            BtnNeu.Enabled = False
            BtnDel.Enabled = False
            BtnNeu1.Enabled = False
            BtnDelete1.Enabled = False
        End If
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        Dim i As Int16
        For i = 0 To TabControl1.TabCount - 1
            ' myArrColorBackColor supplies alpha, red, green and blue in that order for every tab
            ' page.
            TabControl1.TabPages.Item(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        ' Kept False while the combos and grid are filled so the first selection does not load a
        ' record or start edit mode; it is set True at the end.
        bolChange = False
        PopulateSprache()
        bolFormatDataGridLaender = False
        PopulateDataGridLaender()
        gIntRow = 0
        If DataGridLaender.Rows.Count > 0 Then
            DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(0))
            DataGridLaender.Rows.Item(0).Selected = True
        End If
        strMode = ""
        ' The list is shown first, so later double clicks use the grid's active row unless BtnOK
        ' or BtnDel set "Seite1".
        strTabWoher = "Seite2"
        ' Resets the detail buttons to Neu and Schliessen and clears strMode.
        Seite1Sperren()
        TxtSucheCode.Focus()
        bolChange = True
    End Sub

    ''' <summary>
    ''' Close proceeds only when FunkStop returns False; only then is the layout written to the
    ''' registry.
    ''' </summary>
    Private Sub FrmLaender_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' FunkStop returns True when the user cancels the save prompt or saving fails, which keeps
        ' the form open.
        If Not FunkStop() Then
            Dim regKey As RegistryKey
            ' Widths and sort are read only while the grid has rows; otherwise the values from
            ' load or the last refresh are saved.
            If DataGridLaender.Rows.Count > 0 Then
                Dim a As Integer
                For a = 0 To 4
                    intSpalten(a) = DataGridLaender.DisplayLayout.Bands(0).Columns(a).Width
                Next
                ' Only the first sorted column counts; its ascending indicator is stored as "1",
                ' anything else as "2". Without sorting, column 1 ascending is stored.
                If DataGridLaender.DisplayLayout.Bands(0).HasSortedColumns Then
                    Dim objColums As SortedColumnsCollection
                    objColums = DataGridLaender.DisplayLayout.Bands(0).SortedColumns
                    If objColums.Count > 0 Then
                        intSortexpression = CType(objColums.Item(0).Index, Int16)
                        If DataGridLaender.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Ascending Then
                            strSortDirection = "1"
                        Else
                            strSortDirection = "2"
                        End If
                    End If
                Else
                    intSortexpression = 1
                    strSortDirection = "1"
                End If
            End If
            ' Fensterposition und grösse speichern
            regKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "Laender", True)
            ' Written under gPfadReg & "Laender"; Load reads Spalte1w to Spalte3w back but sets
            ' indexes 0 and 4 to 0 itself.
            regKey.SetValue("Top", Top)
            regKey.SetValue("Left", Left)
            regKey.SetValue("Width", Width)
            regKey.SetValue("Height", Height)
            regKey.SetValue("Spalte1w", intSpalten(1))
            regKey.SetValue("Spalte2w", intSpalten(2))
            regKey.SetValue("Spalte3w", intSpalten(3))
            regKey.SetValue("Spalte4w", intSpalten(4))
            regKey.SetValue("SortExpression", intSortexpression)
            regKey.SetValue("SortDirection", strSortDirection)
            regKey.Close()
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the list query from the search fields, rebinds the grid, reports the hit count in
    ''' the status bar and reapplies captions, widths and sort. Every filter change, save, delete
    ''' and return to the list comes through here.
    ''' </summary>
    Private Sub PopulateDataGridLaender()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting()
        bolChange = False
        Dim myConnection As SqlConnection
        Dim SqlDa As SqlDataAdapter
        Dim DSet As DataSet
        Dim myCommand As SqlCommand

        ' First call only: places and sizes the grid like GitterFormatieren, applies the shared
        ' grid style and attaches the three event handlers.
        If Not bolFormatDataGridLaender Then
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridLaender)
            DataGridLaender.Width = CInt(TabPage1.Width - 2 * LblSucheCode.Location.X)
            DataGridLaender.Height = TabPage1.Height - 2 * LblSucheCode.Location.Y - 30
            DataGridLaender.Location = New System.Drawing.Point(LblSucheCode.Location.X, CInt(LblSucheCode.Location.Y + 30))
            UltraGridFormatieren(DataGridLaender, False)
            AddHandler DataGridLaender.DoubleClick, AddressOf DataGridLaender_DoubleClick
            AddHandler DataGridLaender.AfterSelectChange, AddressOf DataGridLaender_AfterSelectChange
            AddHandler DataGridLaender.AfterSortChange, AddressOf DataGridLaender_AfterSortChange
            DataGridLaender.Show()
            ' A stored sort index of 0 or above 4 would point at the hidden LandID column or past
            ' the last column, so it falls back to column 1 ascending.
            If intSortexpression = 0 Or intSortexpression > 4 Then
                intSortexpression = 1
                strSortDirection = "1"
            End If
            bolFormatDataGridLaender = True
        ElseIf DataGridLaender.Rows.Count > 0 Then
            ' On later calls the current widths are captured before rebinding, so columns the user
            ' resized keep their width when FormatDataGridLaender reapplies intSpalten.
            Dim a As Integer
            For a = 0 To 4
                intSpalten(a) = DataGridLaender.DisplayLayout.Bands(0).Columns(a).Width
            Next
        End If
        TxtSucheCode.Text = TxtSucheCode.Text
        TxtSucheName.Text = TxtSucheName.Text
        myConnection = New SqlConnection With
            {
                .ConnectionString = myConnectionString
            }


        myConnection.Open()
        SqlString = SqlStringLaender()
        SqlDa = New SqlDataAdapter()
        DSet = New DataSet()
        myCommand = New SqlCommand With
            {
                .CommandText = SqlString,
                .Connection = myConnection,
                .CommandType = CommandType.Text,
                .CommandTimeout = 3000
            }
        ' A "%" is appended for prefix matching; for example code "D" becomes "D%" and matches
        ' "DE" and "DK". The name is added once trimmed and once untrimmed, and SqlStringLaender
        ' decides which one the WHERE clause uses; parameters the SQL does not reference are still
        ' added.
        myCommand.Parameters.AddWithValue("@SucheCode", TxtSucheCode.Text & "%")
        myCommand.Parameters.AddWithValue("@SucheSprache", CmbSucheSprache.Text.Trim)
        myCommand.Parameters.AddWithValue("@SucheName", TxtSucheName.Text.Trim & "%")
        myCommand.Parameters.AddWithValue("@SucheNameText", TxtSucheName.Text & "%")
        Try
            SqlDa.SelectCommand = myCommand
            ' Fills a table named "Auswertung"; on a SqlException the message is shown and the
            ' method returns before the grid is rebound.
            SqlDa.Fill(DSet, "Auswertung")
        Catch Err As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & Err.Message)
            Exit Sub
        End Try

        SqlDa.Dispose()
        myCommand.Dispose()
        myConnection.Close()
        ' Binding the DataSet replaces all rows, so gIntRow and the active row must be set again
        ' by the caller.
        DataGridLaender.DataSource = DSet
        Dim Feldanzahl As Integer = DataGridLaender.Rows.Count
        ' Example: 0 rows give "Keine Einträge gefunden", 1 gives "1 Eintrag gefunden", 5 give "5
        ' Einträge gefunden".
        If Feldanzahl = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf Feldanzahl > 1 Then
            ToolStripStatusLabel2.Text = Feldanzahl & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = Feldanzahl & " Eintrag gefunden"
        End If
        myConnection.Close()
        FormatDataGridLaender()
        bolChange = True
    End Sub

    ''' <summary>
    ''' Builds the list SELECT and stores it in the SqlString field. The column order LandID, Code,
    ''' SpracheName, Name, SpracheId fixes the cell indexes 0 to 4 used by formatting, navigation,
    ''' delete and LesenZeilenNr.
    ''' </summary>
    Private Function SqlStringLaender() As String
        SqlString = "SELECT dLand.LandID, dLand.Code, mSprache.SpracheName, dLand.Name, dLand.SpracheId FROM dLand inner join mSprache on dLand.SpracheId = mSprache.SpracheId "


        ' A code filter uses the trimmed name parameter for its optional name condition; a
        ' name-only filter uses the untrimmed one; a language alone matches exactly; with all
        ' fields empty every country is listed.
        If TxtSucheCode.Text.Trim.Length > 0 Then
            SqlString = SqlString & " Where dLand.Code like @SucheCode"
            If CmbSucheSprache.Text.Trim.Length > 0 Then
                SqlString = SqlString & " AND mSprache.SpracheName = @SucheSprache"
            End If
            If TxtSucheName.Text.Trim.Length > 0 Then
                SqlString = SqlString & " AND dLand.Name like @SucheName"
            End If
        ElseIf TxtSucheName.Text.Trim.Length > 0 Then
            SqlString = SqlString & " Where dLand.Name like @SucheNameText"
            If CmbSucheSprache.Text.Trim.Length > 0 Then
                SqlString = SqlString & " AND mSprache.SpracheName = @SucheSprache"
            End If
        ElseIf CmbSucheSprache.Text.Trim.Length > 0 Then
            SqlString = SqlString & " Where mSprache.SpracheName = @SucheSprache"
        End If

        Return SqlString
    End Function

    ''' <summary>
    ''' Builds an adapter over dLand with select, insert, update and delete commands whose
    ''' parameters map to the landID, SpracheId and Name columns of a DataTable; AddWithKey makes
    ''' Fill load primary key information with the schema.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter
        ' create the DataAdapter & DataCommands
        Dim da As New SqlDataAdapter()
        Dim cmd As SqlCommand
        Dim parameter As SqlParameter
        ' modest best practice, handle mismatches
        da.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' === SELECT COMMAND ===
        cmd = New SqlCommand("SELECT landId, Name FROM dLand", connection)
        da.SelectCommand = cmd
        ' === INSERT COMMAND ===
        cmd = New SqlCommand("INSERT INTO dLand (LandID, SpracheId,Name) " & _
            "VALUES (@LandID, @SpracheId, @Name)", connection)
        ' define parameters
        '                @name,             size, sourcecolumn
        parameter = cmd.Parameters.Add("@landID", SqlDbType.Int, 4, "landID")
        parameter = cmd.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId")
        parameter = cmd.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name")
        da.InsertCommand = cmd
        ' === UPDATE COMMAND ===
        cmd = New SqlCommand("UPDATE dLand SET landID = @landID, " & _
            "SpracheId = @SpracheId, Name=@Name WHERE landID = @oldLandID", connection)
        ' define parameters
        '                @name,              size, sourcecolumn
        parameter = cmd.Parameters.Add("@landID", SqlDbType.Int, 4, "landID")
        parameter = cmd.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId")
        parameter = cmd.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name")
        ' add parameter that is NOT used to set a value to the
        ' update command but is used in the WHERE clause for concurrency
        parameter = cmd.Parameters.Add("@oldLandID", SqlDbType.Int, 4, "landID")
        ' Bound to the row's original value, so an update that changes landID still finds the row
        ' by its old key.
        parameter.SourceVersion = DataRowVersion.Original
        da.UpdateCommand = cmd
        ' === DELETE COMMAND ===
        cmd = New SqlCommand("DELETE FROM dLand WHERE LandID = @LandID", connection)
        parameter = cmd.Parameters.Add("@landId", SqlDbType.Int, 4, "landId")
        ' A deleted row holds no current values, so the key is taken from the original version.
        parameter.SourceVersion = DataRowVersion.Original
        da.DeleteCommand = cmd
        ' finally, return the adapter
        Return da
    End Function


    ''' <summary>
    ''' Sets captions, alignment and widths of the five columns, hides LandID and SpracheId, and
    ''' sets the sort indicator of the stored column, which the grid applies as a sort. bolChange is
    ''' saved and restored so callers keep their own state.
    ''' </summary>
    Private Sub FormatDataGridLaender()
        Dim bol As Boolean
        bol = bolChange
        bolChange = False
        With DataGridLaender
            If DataGridLaender.Rows.Count > 0 Then
                ' Damit die Überschrift nicht rot wird
                DataGridLaender.DisplayLayout.Bands(0).Columns(0).Header.Caption = "LandId"
                DataGridLaender.DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                DataGridLaender.DisplayLayout.Bands(0).Columns(0).Hidden = True
                DataGridLaender.DisplayLayout.Bands(0).Columns(1).Header.Caption = "Code"
                DataGridLaender.DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
                DataGridLaender.DisplayLayout.Bands(0).Columns(2).Header.Caption = "Sprache"
                DataGridLaender.DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
                DataGridLaender.DisplayLayout.Bands(0).Columns(3).Header.Caption = "Name"
                DataGridLaender.DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
                DataGridLaender.DisplayLayout.Bands(0).Columns(4).Header.Caption = "SpracheId"
                DataGridLaender.DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                DataGridLaender.DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
                DataGridLaender.DisplayLayout.Bands(0).Columns(4).Hidden = True
            End If
        End With
        If intSortexpression < 0 Then
            intSortexpression = 1
        End If
        ' The indicator is set only when rows exist, because the band's columns are read through
        ' the bound data. Example: index 3 with direction "2" sorts by Name descending.
        If DataGridLaender.Rows.Count > 0 Then
            If strSortDirection = "1" Then
                DataGridLaender.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Ascending
            Else
                DataGridLaender.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Descending
            End If
        End If
        bolChange = bol
    End Sub

    ''' <summary>
    ''' This prompts only while BtnNeu1 shows "Speichern", that is, in edit or new mode. It returns
    ''' True on Cancel or a failed save, so callers stop navigating or closing.
    ''' </summary>
    Private Function FunkStop() As Boolean
        FunkStop = False
        ' No prompt is shown in view mode, where the caption is "Neu", so FunkStop then returns
        ' False at once.
        If BtnNeu1.Text = "Speichern" Then
            Select Case MsgBox("Änderungen der Laender speichern?", MsgBoxStyle.YesNoCancel, "SIEMI Sicherheitsabfrage")
                Case MsgBoxResult.Yes
                    ' If saving fails, the detail tab is shown and True is returned, so the
                    ' caller stops.
                    If DatenSpeichern() Then
                        strMode = ""
                        Seite1Sperren()
                    Else
                        FunkStop = True
                        TabControl1.SelectedTab = TabPage2
                    End If
                ' No keeps the typed values in the fields and only returns to view mode; the
                ' caller then loads another record or closes.
                Case MsgBoxResult.No
                    Seite1Sperren()
                    strMode = ""
                Case MsgBoxResult.Cancel
                    FunkStop = True
                    TabControl1.SelectedTab = TabPage2
            End Select
        End If
    End Function

    ''' <summary>
    ''' Validates the fields, resolves the language id, and in Edit or Neu mode rejects a code that
    ''' already exists in that language before updating or inserting. It then reloads the grid and
    ''' selects the saved row. Returns False on failed validation, a duplicate or a database error.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim sqlU, sqlA As String
        DatenSpeichern = True
        ' The current time is kept as text in the current culture and passed to the DateTime
        ' parameters of the update and insert.
        Dim strTime As String = DateTime.Now
        If DatenUeberpruefung() Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting()
            Dim intSpracheId As Integer
            intSpracheId = SpracheIdLesen(CmbSprache.Text.Trim)
            ' The update needs a loaded record; with strMode "Edit" and intLandId 0 neither branch
            ' runs, but the grid is still refreshed below.
            If strMode = "Edit" And intLandId > 0 Then
                sqlA = "SELECT dLand.LandId from dLand where Code = @Code1 "
                sqlA = sqlA & " AND SpracheId = @SpracheId1 "
                sqlA = sqlA & " AND LandId <> @LandId1 "
                Dim myConnection As New System.Data.SqlClient.SqlConnection
                Dim myCommandU As New System.Data.SqlClient.SqlCommand

                Dim myCommandA As New System.Data.SqlClient.SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                myCommandA.Connection = myConnection
                myCommandA.CommandText = sqlA
                myCommandA.Parameters.Add("@LandId1", SqlDbType.Int, 4, "LandId").Value = intLandId
                myCommandA.Parameters.Add("@SpracheId1", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                myCommandA.Parameters.Add("@Code1", SqlDbType.VarChar, 3, "Code").Value = TxtCode.Text.Trim
                ' ExecuteScalar returns the LandId of the first matching row, or Nothing when none
                ' match. Example: editing LandId 7 to code "DE" in german while LandId 3 already
                ' is "DE" german returns 3, so the save stops.
                If myCommandA.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Land in der gewählten Sprache bereits vorhanden!", MsgBoxStyle.Critical)
                    myCommandA.Dispose()
                    myConnection.Close()
                    DatenSpeichern = False
                    Exit Function
                End If
                myCommandA.Dispose()
                'UPDATE
                sqlU = "UPDATE dLand Set Code = @Code, "
                sqlU = sqlU & " SpracheId = @SpracheId, "
                sqlU = sqlU & " Name = @Name, "
                sqlU = sqlU & " UpdatedBy = @Updatedby, "
                sqlU = sqlU & " UpdatedDate = @UpdatedDate "
                sqlU = sqlU & " Where LandId= @LandId "
                Try
                    With myCommandU
                        .Connection = myConnection
                        .CommandText = sqlU
                        .Parameters.Add("@LandId", SqlDbType.Int, 4, "LandId").Value = intLandId
                        .Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = FncText(TxtCode.Text)
                        .Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        .Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = TxtName.Text
                        .Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        .Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strTime
                        .ExecuteNonQuery()
                        .Dispose()
                    End With
                Catch Err As SqlException
                    MsgBox("Fehler beim Speichern in dLand: " & Err.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    Return False
                End Try
                myConnection.Close()
                myConnection.Dispose()
                Seite1Sperren()
                strMode = ""
            ElseIf strMode = "Neu" Then
                sqlA = "SELECT dLand.LandId from dLand where Code = @Code1 "
                sqlA = sqlA & " AND SpracheId = @SpracheId1 "
                Dim myConnection As New System.Data.SqlClient.SqlConnection
                Dim myCommandA As New System.Data.SqlClient.SqlCommand
                Dim myCommandI As New System.Data.SqlClient.SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                myCommandA.Connection = myConnection
                myCommandA.CommandText = sqlA
                myCommandA.Parameters.Add("@SpracheId1", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                myCommandA.Parameters.Add("@Code1", SqlDbType.VarChar, 3, "Code").Value = TxtCode.Text.Trim
                ' For a new record every existing row counts, since there is no own LandId to
                ' exclude.
                If myCommandA.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Land in der gewählten Sprache bereits vorhanden!", MsgBoxStyle.Critical)
                    myCommandA.Dispose()
                    myConnection.Close()
                    DatenSpeichern = False
                    Exit Function
                End If
                myCommandA.Dispose()
                'Insert
                sqlA = "Insert Into dLand (Code, SpracheId, Name, UpdatedBy, UpdatedDate)"
                sqlA = sqlA & " Values (@Code,@SpracheId, @Name, @UpdatedBy, @UpdatedDate) "
                Try
                    With myCommandI
                        .Connection = myConnection
                        .CommandText = sqlA
                        .Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = FncText(TxtCode.Text)
                        .Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        .Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = TxtName.Text
                        .Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        .Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strTime
                        .ExecuteNonQuery()
                        ' Sets the form's DialogResult to OK after a successful insert.
                        DialogResult = DialogResult.OK
                    End With
                Catch Err As SqlException
                    MsgBox("Fehler beim Speichern in dLand: " & Err.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    DatenSpeichern = False
                End Try
                myCommandI.Dispose()
                myConnection.Close()
                myConnection.Dispose()
                Seite1Sperren()
            End If
            ' Länderdaten neu lesen
            intLandId = LandIdLesen(TxtCode.Text, intSpracheId)
            ' The LandId was just read back by code and language, so after an insert the new
            ' record's id becomes current before the grid is re-queried.
            PopulateDataGridLaender()
            ' LesenZeilenNr returns 0 when the row is not found, so the first row is then
            ' selected.
            gIntRow = LesenZeilenNr(TxtCode.Text, intSpracheId)
            Dim intAnzahl As Integer
            intAnzahl = DataGridLaender.Rows.Count
            ' Example: with 40 rows and gIntRow 10, 26 < 40, so row 25 is scrolled into view
            ' first; with gIntRow 30, row 30 itself is scrolled into view.
            If gIntRow + 16 < intAnzahl Then
                DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(gIntRow + 15))
            Else
                DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(gIntRow))
            End If
            DataGridLaender.ActiveRow = DataGridLaender.Rows.Item(gIntRow)
            DataGridLaender.Rows.Item(gIntRow).Selected = True
            Me.Text = "Länder bearbeiten - " & TxtCode.Text & " " & CmbSprache.Text & " " & TxtName.Text
        Else
            DatenSpeichern = False
        End If
    End Function

    ''' <summary>
    ''' Checks code, language and name in that order and reports only the first empty one; the
    ''' language check does not trim, so a blank-only text passes.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        DatenUeberpruefung = True
        If TxtCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Code erfassen!", MsgBoxStyle.Critical)
            DatenUeberpruefung = False
        ElseIf CmbSprache.Text.Length = 0 Then
            MsgBox("Bitte Sprache erfassen!", MsgBoxStyle.Critical)
            DatenUeberpruefung = False
        ElseIf TxtName.Text.Trim.Length = 0 Then
            MsgBox("Bitte Name erfassen!", MsgBoxStyle.Critical)
            DatenUeberpruefung = False
        End If
    End Function

    ''' <summary>
    ''' Clears the detail fields with bolChange off, so the resulting ValueChanged events do not
    ''' start edit mode; "deutsch" is the default language and intLandId is reset to 0.
    ''' </summary>
    Private Sub FelderNeu()
        bolChange = False
        TxtCode.Text = ""
        CmbSprache.Text = "deutsch"
        TxtName.Text = ""
        intLandId = 0
        bolChange = True
        Me.Text = "Länder bearbeiten"
    End Sub

    ''' <summary>
    ''' The first user change in a detail field switches to Edit and locks navigation and delete
    ''' until the record is saved or the edit cancelled. Nothing happens in Neu mode, where strMode
    ''' is not "", or while bolChange is False.
    ''' </summary>
    Private Sub Seite1Geaendert()
        If strMode Is "" And bolChange = True Then
            If gSIEMIStation Then Exit Sub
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
    ''' Returns the detail tab to view mode; callers use it after a save, a cancel or loading
    ''' another record.
    ''' </summary>
    Private Sub Seite1Sperren()
        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        If Not gSIEMIStation Then BtnDelete1.Enabled = True

        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnFirst1.Enabled = True
        BtnLast1.Enabled = True
        strMode = ""
    End Sub

    ''' <summary>
    ''' Tab 0 asks FunkStop before refreshing the list and restoring the row, and returns to the
    ''' detail tab if the user cancels. Tab 1 loads the record at gIntRow into the detail fields.
    ''' Each tab switch also moves Accept and Cancel to that tab's buttons.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Try
            If TabControl1.SelectedIndex = 0 Then
                If Not FunkStop() Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting()
                    CancelButton = BtnClose
                    AcceptButton = BtnOK
                    ' The row index is saved and restored around the refresh, and used only while
                    ' it is still below the new row count, since filters may have shrunk the list.
                    intZeilenNr = gIntRow
                    PopulateDataGridLaender()
                    Dim intAnzahl As Integer
                    intAnzahl = DataGridLaender.Rows.Count
                    gIntRow = intZeilenNr
                    If intZeilenNr < intAnzahl Then
                        If intZeilenNr + 16 < intAnzahl Then
                            DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(intZeilenNr + 15))
                        Else
                            DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(intZeilenNr))
                        End If
                        DataGridLaender.ActiveRow = DataGridLaender.Rows.Item(intZeilenNr)
                        DataGridLaender.Rows.Item(intZeilenNr).Selected = True
                    End If
                Else
                    TabControl1.SelectedTab = TabPage2
                End If
            ElseIf TabControl1.SelectedIndex = 1 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting()
                CancelButton = BtnClose1
                AcceptButton = BtnNeu1
                Dim intZeile As Integer
                FelderNeu()
                Dim intAnzahl As Integer
                intAnzahl = DataGridLaender.Rows.Count
                ' A negative index falls back to the grid's active row; if the index is still out
                ' of range, the first row is loaded when any exist.
                If gIntRow < 0 Then
                    gIntRow = DataGridLaender.ActiveRow.Index
                End If
                If gIntRow >= 0 And gIntRow < intAnzahl Then
                    intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(0).Value)
                    DatenLesen(intZeile)
                ElseIf intAnzahl > 0 Then
                    intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(0).Cells(0).Value)
                    DatenLesen(intZeile)
                End If
                ToolStripStatusLabel2.Text = ""
                Seite1Sperren()
            End If
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Loads one country by LandId into the detail fields with bolChange off, so no edit mode
    ''' starts, and remembers the id for cancel. An id of 0 only shows a message. When no row
    ''' matches, the fields stay as FelderNeu cleared them and strLandIdAlt becomes "0".
    ''' </summary>
    Public Sub DatenLesen(ByVal intSucheId As Integer)

        If intSucheId = 0 Then
            MsgBox("Bitte Land wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        End If
        FelderNeu()
        bolChange = False
        Dim SqlString As String
        SqlString = "SELECT dLand.LandId, dLand.Code, mSprache.SpracheName, Name from dLand inner join mSprache ON dLand.SpracheId = mSprache.SpracheId "
        SqlString = SqlString & " where LandId = @LandId "
        Dim myConnection As New SqlConnection
        Dim SqlDa As New SqlDataAdapter()
        Dim myCommand As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        myCommand.Connection = myConnection
        myCommand.CommandText = SqlString
        myCommand.Parameters.Add("@LandId", SqlDbType.Int, 4, "LandId").Value = intSucheId
        Dim myReader As SqlDataReader = myCommand.ExecuteReader
        Try
            ' LandId is unique, so at most one row is expected; NULL columns become 0 or empty
            ' text.
            While myReader.Read()
                If myReader.IsDBNull(0) Then
                    intLandId = 0
                Else
                    intLandId = myReader.GetInt32(0)
                End If
                If myReader.IsDBNull(1) Then
                    TxtCode.Text = ""
                Else
                    TxtCode.Text = myReader.GetString(1)
                End If
                If myReader.IsDBNull(2) Then
                    CmbSprache.Text = ""
                Else
                    CmbSprache.Text = myReader.GetString(2)
                End If
                If myReader.IsDBNull(3) Then
                    TxtName.Text = ""
                Else
                    TxtName.Text = myReader.GetString(3)
                End If
            End While

            myReader.Close()
            strLandIdAlt = CStr(intLandId)
        Catch Err As SqlException
            MsgBox(Err.Message)
        End Try
        myConnection.Close()
        myConnection.Dispose()
        bolChange = True
        Me.Text = "Länder bearbeiten - " & TxtCode.Text & " " & CmbSprache.Text & " " & TxtName.Text
    End Sub

    Private Sub BtnClose_Click(sender As System.Object, e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the record at the double-clicked row in the detail tab. When called from BtnOK with
    ''' strTabWoher "Seite1", the stored gIntRow is used instead of the active row and the flag is
    ''' reset.
    ''' </summary>
    Private Sub DataGridLaender_DoubleClick(sender As System.Object, e As System.EventArgs)
        Dim intZeile As Integer
        If strTabWoher = "Seite1" And gIntRow >= 0 Then
            strTabWoher = "Seite2"
        Else
            gIntRow = DataGridLaender.ActiveRow.Index
        End If
        Dim intAnzahl As Integer
        intAnzahl = DataGridLaender.Rows.Count
        If gIntRow >= 0 And gIntRow < intAnzahl Then
            ' Weitermachen
        ElseIf gIntRow < 0 And intAnzahl > 0 Then
            ' A negative index with rows present falls back to the first row; an empty grid shows
            ' a message instead.
            gIntRow = 0
        Else
            MsgBox("Bitte Land wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(0).Value)
        DatenLesen(intZeile)
        Seite1Sperren()
        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""
        CancelButton = BtnClose1
        AcceptButton = BtnNeu1
    End Sub

    ''' <summary>
    ''' While bolChange is on, every selection change in the list loads that row into the detail
    ''' fields, so both tabs stay on the same record.
    ''' </summary>
    Private Sub DataGridLaender_AfterSelectChange(ByVal sender As Object, ByVal e As EventArgs)
        If bolChange Then
            Dim intZeile As Integer
            Dim intAnzahl As Integer
            intAnzahl = DataGridLaender.Rows.Count
            If intAnzahl > 0 Then
                If Not IsNothing(DataGridLaender.ActiveRow) Then
                    gIntRow = DataGridLaender.ActiveRow.Index
                End If
            End If
            If gIntRow < 0 And intAnzahl > 0 Then
                gIntRow = 0
            End If
            If gIntRow >= 0 And gIntRow < intAnzahl Then
                intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(0).Value)
                DatenLesen(intZeile)
                Seite1Sperren()
            Else
                gIntRow = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the first sorted column and its direction, which FormatDataGridLaender reapplies
    ''' after each refresh and the Closing handler saves.
    ''' </summary>
    Private Sub DataGridLaender_AfterSortChange(ByVal sender As Object, ByVal e As EventArgs)
        If DataGridLaender.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim objColums As SortedColumnsCollection
            objColums = DataGridLaender.DisplayLayout.Bands(0).SortedColumns
            If objColums.Count > 0 Then
                intSortexpression = CType(objColums.Item(0).Index, Int16)
                If DataGridLaender.DisplayLayout.Bands(0).Columns(intSortexpression).SortIndicator = SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' After FunkStop, loads the first row in the grid's current order and points gIntRow at it.
    ''' </summary>
    Private Sub BtnFirst1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFirst1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer
            intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(0).Cells(0).Value)
            DatenLesen(intZeile)
            gIntRow = 0
        End If
    End Sub

    ''' <summary>
    ''' Finds the shown record in the grid by comparing code, language and name case-insensitively,
    ''' then loads the row above it. Example: a match at row 3 loads row 2 and sets gIntRow to 2; at
    ''' row 0 only gIntRow is set and nothing loads. Without a match nothing changes.
    ''' </summary>
    Private Sub BtnPrev1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrev1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer = 0
            Dim strCode, strSprache, strName As String
            Dim intAnzahl As Integer
            strCode = TxtCode.Text.Trim
            strName = TxtName.Text.Trim
            strSprache = CmbSprache.Text.Trim
            For intAnzahl = 0 To DataGridLaender.Rows.Count - 1
                If DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(1).Text.ToUpper = strCode.ToUpper.Trim And DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(2).Text.ToUpper = strSprache.Trim.ToUpper And DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(3).Text.ToUpper = strName.Trim.ToUpper Then
                    If intAnzahl > 0 Then
                        intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(intAnzahl - 1).Cells(0).Value)
                        gIntRow = intAnzahl - 1
                        Exit For
                    Else
                        gIntRow = 0
                        Exit For
                    End If
                End If
            Next
            If intZeile > 0 Then
                DatenLesen(intZeile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search as BtnPrev1_Click, moving one row down; at the last row gIntRow stays there and
    ''' no record is loaded.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer = 0
            Dim strCode, strSprache, strName As String
            Dim intAnzahl As Integer
            strCode = TxtCode.Text.Trim
            strName = TxtName.Text.Trim
            strSprache = CmbSprache.Text.Trim
            Dim intCount As Integer
            intCount = DataGridLaender.Rows.Count
            For intAnzahl = 0 To intCount - 1
                If DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(1).Text.ToUpper = strCode.ToUpper.Trim And DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(2).Text.ToUpper = strSprache.Trim.ToUpper And DataGridLaender.DisplayLayout.Rows.Item(intAnzahl).Cells(3).Text.ToUpper = strName.Trim.ToUpper Then
                    If intAnzahl < intCount - 1 Then
                        intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(intAnzahl + 1).Cells(0).Value)
                        gIntRow = intAnzahl + 1
                        Exit For
                    Else
                        gIntRow = intAnzahl
                        Exit For
                    End If
                End If
            Next
            If intZeile > 0 Then
                DatenLesen(intZeile)
            End If
        End If
    End Sub

    Private Sub BtnLast1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLast1.Click
        If Not FunkStop() Then
            Dim intZeile As Integer
            Dim intAnzahl As Integer
            intAnzahl = DataGridLaender.Rows.Count
            ' An empty grid has no last row to load.
            If intAnzahl = 0 Then Exit Sub
            If intAnzahl > 0 Then
                intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(intAnzahl - 1).Cells(0).Value)
            Else
                intZeile = CInt(DataGridLaender.DisplayLayout.Rows.Item(0).Cells(0).Value)
            End If
            DatenLesen(intZeile)
            ' gIntRow points at the last row.
            gIntRow = intAnzahl - 1
        End If
    End Sub

    Private Sub BtnClose1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose1.Click
        ' The caption tells cancel from close. Cancel discards the edits by reloading the record
        ' remembered in strLandIdAlt. When that is "0", DatenLesen asks for a country instead.
        If BtnClose1.Text = "Abbrechen" Then
            ' Back to view mode first, then the remembered record is reloaded.
            Seite1Sperren()
            DatenLesen(CInt(strLandIdAlt))
        Else
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' The caption selects the action: "Speichern" saves the pending edit or new record, "Neu"
    ''' starts a new record with navigation and delete locked.
    ''' </summary>
    Private Sub BtnNeu1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNeu1.Click
        If BtnNeu1.Text = "Speichern" Then
            If DatenSpeichern() Then
                strMode = ""
            End If
        Else
            ' The currently shown record's id is looked up by code and language, so Abbrechen can
            ' return to it after the fields are cleared.
            strLandIdAlt = CStr(LandIdLesen(TxtCode.Text.Trim, SpracheIdLesen(CmbSprache.Text.Trim)))
            intLandId = 0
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
        End If
    End Sub


    ''' <summary>
    ''' Deletes one country after confirmation, then refreshes the list and selects the neighbouring
    ''' row. From the list, BtnDel sets strTabWoher so the row at gIntRow is used; otherwise the
    ''' record is found by the code and language shown in the detail fields.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete1.Click
        Dim strCode As String = ""
        Dim strName As String = ""
        ' This local intLandId hides the field of the same name; the field is left unchanged here.
        Dim intLandId As Integer = 0
        Dim intSpracheId As Integer
        Dim strSql As String
        Dim intAnzahl As Integer
        If strTabWoher = "Seite1" And gIntRow >= 0 Then
            intAnzahl = DataGridLaender.Rows.Count
            If gIntRow >= 0 And gIntRow < intAnzahl Then
                intLandId = CInt(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(0).Value)
                strCode = CStr(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(1).Value)
                strName = CStr(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(3).Value)
            End If
            strTabWoher = "Seite2"
        Else
            strCode = TxtCode.Text.Trim
            intSpracheId = SpracheIdLesen(CmbSprache.Text.Trim)
            strName = TxtName.Text.Trim
            intLandId = LandIdLesen(strCode, intSpracheId)
            gIntRow = LesenZeilenNr(strCode, intSpracheId)
            intAnzahl = DataGridLaender.Rows.Count
        End If
        If strCode.Trim.Length = 0 Then
            MsgBox("Bitte Code wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        End If
        If strName.Trim.Length = 0 Then
            MsgBox("Bitte Name wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        End If
        ' A LandId of 0 means no row matched, so "Land nicht gefunden" is shown.
        If intLandId > 0 Then
            If MsgBox("Wollen Sie das Land '" & strCode & " " & strName & "' wirklich löschen?", MsgBoxStyle.YesNo, "Löschen") = MsgBoxResult.Yes Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting()
                Dim myConnection As New SqlConnection
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                strSql = "DELETE FROM dLand Where LandId = @LandId "
                Dim myCommand As New SqlCommand
                Try
                    With myCommand
                        .Connection = myConnection
                        .CommandText = strSql
                        .Parameters.Add("@LandId", SqlDbType.Int, 4, "LandId").Value = intLandId
                        .ExecuteNonQuery()
                        .Dispose()
                    End With
                Catch Err As SqlException
                    MsgBox("Fehler beim Löschen des Landes: " & Err.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    myConnection.Close()
                    myConnection.Dispose()
                    Return
                End Try
                myConnection.Close()
                myConnection.Dispose()
                PopulateDataGridLaender()
                ' intAnzahl is the pre-delete count. Example: deleting row 5 moves to row 4, and
                ' deleting row 1 moves to row 0.
                If gIntRow - 1 > 0 And intAnzahl > 0 Then
                    gIntRow -= 1
                ElseIf intAnzahl > 0 Then
                    gIntRow = 0
                End If
                ' The count is taken again after the delete and the index clamped. Example: the
                ' only row is deleted, so gIntRow becomes 0, the new count 0 clamps it to -1, and
                ' nothing is selected.
                intAnzahl = DataGridLaender.Rows.Count
                If gIntRow >= intAnzahl Then gIntRow = intAnzahl - 1

                If gIntRow >= 0 Then
                    intLandId = CInt(DataGridLaender.DisplayLayout.Rows.Item(gIntRow).Cells(0).Value)
                    DatenLesen(intLandId)
                    intAnzahl = DataGridLaender.Rows.Count
                    If gIntRow + 16 < intAnzahl Then
                        DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(gIntRow + 15))
                    Else
                        DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(gIntRow))
                    End If
                    DataGridLaender.ActiveRow = DataGridLaender.Rows.Item(gIntRow)
                    DataGridLaender.Rows.Item(gIntRow).Selected = True
                Else
                    If intAnzahl > 0 Then
                        DataGridLaender.ActiveRowScrollRegion.ScrollRowIntoView(DataGridLaender.Rows.Item(0))
                        DataGridLaender.Rows.Item(0).Selected = True
                    End If
                End If
            End If
        Else
            MsgBox("Land nicht gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End If
    End Sub

    Private Sub TxtSucheLaenderNr_TextChanged(sender As System.Object, e As System.EventArgs)
        Me.Text = "Laender bearbeiten"
        PopulateDataGridLaender()
    End Sub


    Private Sub TxtSuchePLZ_TextChanged(sender As System.Object, e As System.EventArgs)
        Me.Text = "Laender bearbeiten"
        PopulateDataGridLaender()
    End Sub

    ''' <summary>
    ''' Clears all three search fields; SelectedIndex 0 is the empty entry PopulateSprache adds
    ''' first, so no language filter remains.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As System.Object, e As System.EventArgs) Handles BtnAlle.Click
        Me.Text = "Laender bearbeiten"
        TxtSucheName.Text = ""
        TxtSucheCode.Text = ""
        CmbSucheSprache.Text = ""
        CmbSucheSprache.SelectedIndex = 0
        PopulateDataGridLaender()
    End Sub

    ''' <summary>
    ''' Opens the stored row rather than the active one by going through the double-click path with
    ''' strTabWoher set.
    ''' </summary>
    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        strTabWoher = "Seite1"
        DataGridLaender_DoubleClick(sender, e)
    End Sub

    Private Sub TabControl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Resize
        GitterFormatieren()
    End Sub

    ''' <summary>
    ''' Fits the grid inside TabPage1 below the search label. Example: label at (8, 10) on a 900 by
    ''' 400 tab gives width 884, height 350 and location (8, 40).
    ''' </summary>
    Public Sub GitterFormatieren()
        DataGridLaender.Width = CInt(TabPage1.Width - 2 * LblSucheCode.Location.X)
        DataGridLaender.Height = TabPage1.Height - 2 * LblSucheCode.Location.Y - 30
        DataGridLaender.Location = New System.Drawing.Point(LblSucheCode.Location.X, CInt(LblSucheCode.Location.Y + 30))
    End Sub

    ''' <summary>
    ''' Switches to the detail tab and then runs the same path as the Neu button there.
    ''' </summary>
    Private Sub BtnNeu_Click(sender As System.Object, e As System.EventArgs) Handles BtnNeu.Click
        TabControl1.SelectedTab = TabPage2
        CancelButton = BtnClose1
        AcceptButton = BtnNeu1
        BtnNeu1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Checks that the stored or active row is within the grid before deleting it through the list
    ''' path of BtnDelete1_Click.
    ''' </summary>
    Private Sub BtnDel_Click(sender As System.Object, e As System.EventArgs) Handles BtnDel.Click
        If gIntRow < 0 Then
            gIntRow = DataGridLaender.ActiveRow.Index
        End If
        Dim intAnzahl As Integer
        intAnzahl = DataGridLaender.Rows.Count
        If gIntRow >= 0 And gIntRow < intAnzahl Then
            ' Weitermachen
        Else
            MsgBox("Bitte ein Land wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        strTabWoher = "Seite1"
        BtnDelete1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Returns False and shows a message when a country with this code and language id exists, True
    ''' otherwise.
    ''' </summary>
    Private Function TestObLandVorhanden(ByVal strCode As String, ByVal intSpracheId As Integer) As Boolean
        TestObLandVorhanden = True
        Dim sqlA As String
        sqlA = "SELECT dLand.LandID, dLand.Code, mSprache.SpracheName, dLand.Name FROM dLand inner join mSprache on dLand.SpracheId = mSprache.SpracheId "
        sqlA = sqlA & " Where dLand.Code = @Code AND dLand.SpracheId = @SpracheId "
        Dim myConnection As New SqlConnection
        Dim myCommandLeer As New SqlCommand()
        Dim myCommand As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        myCommand.Connection = myConnection
        myCommand.CommandText = sqlA
        myCommand.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
        myCommand.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strCode
        ' ExecuteScalar yields the first column, the LandID, of the first matching row.
        If myCommand.ExecuteScalar > 0 Then
            Me.Refresh()
            MsgBox("Code in dieser Sprache bereits vorhanden!", MsgBoxStyle.Exclamation)
            myConnection.Close()
            TestObLandVorhanden = False
        End If
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
    End Function


    ''' <summary>
    ''' Every change in the code or name search field re-queries the list at once.
    ''' </summary>
    Private Sub TxtSuchePLZ_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TxtSucheCode.ValueChanged, TxtSucheName.ValueChanged
        PopulateDataGridLaender()
    End Sub

    Private Sub CmbSucheSprache_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles CmbSucheSprache.SelectionChanged
        PopulateDataGridLaender()
    End Sub
    ''' <summary>
    ''' Any change to code or name in the detail tab may start edit mode through Seite1Geaendert.
    ''' </summary>
    Private Sub On_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TxtName.ValueChanged, TxtCode.ValueChanged
        Seite1Geaendert()
    End Sub


    ''' <summary>
    ''' Splits the status bar one sixth, four sixths less 18, one sixth; example: width 930 gives
    ''' 155, 602 and 155.
    ''' </summary>
    Private Sub FrmLaender_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ToolStripStatusLabel1.Width = CInt(Me.Width / 6)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 18)
        ToolStripStatusLabel3.Width = CInt(Me.Width / 6)
    End Sub

    ''' <summary>
    ''' The call is late bound, so any of these editors has all its text selected when editing
    ''' starts.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtName.AfterEnterEditMode, TxtCode.AfterEnterEditMode, TxtSucheCode.AfterEnterEditMode, TxtSucheName.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Fills the detail combo and the search combo with the second column of mSprache in name
    ''' order, so this relies on that table's column order. The search combo gets a leading empty
    ''' entry meaning no language filter.
    ''' </summary>
    Private Sub PopulateSprache()
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        SqlString = "SELECT * from mSprache"
        SqlString = SqlString & " ORDER BY SpracheName"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myReader = myCommand.ExecuteReader
            CmbSprache.Items.Clear()
            CmbSucheSprache.Items.Clear()
            CmbSucheSprache.Items.Add("")
            While myReader.Read
                CmbSprache.Items.Add(myReader.GetSqlString(1))
                CmbSucheSprache.Items.Add(myReader.GetSqlString(1))
            End While
            myReader.Close()
        Catch Err As SqlException
            MsgBox(Err.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Passes the final window title to the MDI parent found by GetMIDParent; only
    ''' NotImplementedException is caught.
    ''' </summary>
    Private Sub FrmLaender_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As System.NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub
    ''' <summary>
    ''' Walks up the Parent chain recursively; a parent's result always replaces the current
    ''' control's, so only the topmost control in the chain decides. Example: an IFormAction form
    ''' without a parent is returned itself, and a chain whose top is not one returns Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction
        Dim parent_frm As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            parent_frm = DirectCast(ctrl, IFormAction)
        End If

        If ctrl.Parent IsNot Nothing Then
            parent_frm = GetMIDParent(ctrl.Parent)
        End If

        Return parent_frm
    End Function

    ''' <summary>
    ''' Picks the help topic from the form's name; with Name FrmLaender the detail tab opens
    ''' FrmLaenderDetail.htm and the list tab FrmLaender.htm.
    ''' </summary>
    Private Sub FrmLaender_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Dim strHelpDatei As String
        If TabControl1.SelectedIndex = 1 Then
            strHelpDatei = Me.Name & "Detail.htm"
        Else
            strHelpDatei = Me.Name & ".htm"
        End If
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHelpDatei)
    End Sub

    ''' <summary>
    ''' Returns the index of the first grid row whose code matches case-insensitively and whose
    ''' SpracheId cell equals the given id. A miss also returns 0, the same as a match in the first
    ''' row.
    ''' </summary>
    Private Function LesenZeilenNr(ByVal strCode As String, ByVal intSpracheId As Integer) As Integer
        Dim intRows As Integer = DataGridLaender.Rows.Count

        LesenZeilenNr = 0

        For intTest As Integer = 0 To intRows - 1
            If (DataGridLaender.DisplayLayout.Rows.Item(intTest).Cells(1).Text.ToUpper = strCode.ToUpper.Trim) And (DataGridLaender.DisplayLayout.Rows.Item(intTest).Cells(4).Value = intSpracheId) Then
                If intTest <= intRows Then
                    LesenZeilenNr = intTest
                Else
                    LesenZeilenNr = 0
                End If
                Exit For
            End If
        Next
    End Function
End Class
