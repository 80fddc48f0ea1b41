' Maintains the pending-item types in table mPendenzArten through two tabs. The first tab lists
' rows in a code-built grid, filtered by a name prefix and ordered by a remembered column. The
' second tab edits one record and offers first/previous/next/last navigation, new, copy, delete
' and save. Records are located by their Art text, and the id is looked up by name when needed.
' strMode, bolChange and the caption of BtnNeu1 together track an unsaved edit, which FunkStop
' resolves before the list tab is shown or the window closes; geometry, column widths and sort
' persist in the user's registry.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports branevo.SIEMI2023.Common

Public Class FrmPendenzArten
    ''' <summary>
    ''' Index of the grid row last opened on the detail tab. When no remembered name exists,
    ''' TabControl1_Click reselects this row on returning to the list.
    ''' </summary>
    Private intZeilenNr As Integer
    ''' <summary>
    ''' Widths of the sixteen grid columns, index 0 to 15, in the order of the select built by
    ''' SqlStringPendenzArten. They come from the registry or defaults on Load and are applied by
    ''' FormatDataGridPendenzArten. They are refreshed from the live grid before each requery and
    ''' before Closing saves them.
    ''' </summary>
    Private ReadOnly intSpalten(15) As Integer
    Private SqlString As String                 '# SQL-Befehl 
    ''' <summary>
    ''' Id of the record on the detail tab, set by DatenLesen or after an insert. 0 marks a new or
    ''' copied record, and the UPDATE branch of DatenSpeichern only runs while it is above 0.
    ''' </summary>
    Private intPendenzArtenId As Integer        '# Aktueller Pendenzart
    ''' <summary>
    ''' "Edit" is set by Seite1Geaendert and "Neu" by BtnNeu1_Click and BtnKopieren_Click;
    ''' Seite1Sperren returns it to the empty browse value.
    ''' </summary>
    Private strMode As String                   '# Aktueller Modus (Neu, Edit, '')
    ''' <summary>
    ''' Name of the record last read or saved. BtnClose1_Click reloads it to discard an edit, and
    ''' TabControl1_Click uses it to reselect the matching grid row.
    ''' </summary>
    Private strPendenzArtenNameAlt As String = ""    '# Name der Pendenzart
    ''' <summary>
    ''' Holds "Seite1" only while BtnDel_Click runs, which makes BtnDelete1_Click take the name from
    ''' the grid; otherwise the name comes from the detail text box.
    ''' </summary>
    Private strTabWoher As String               '# Wird bei der Löschfunktion gebraucht (Seite 1 oder Seite 2)
    ''' <summary>
    ''' While False, the change and checked handlers do not switch the form into Edit mode. Code
    ''' clears it while it fills controls itself, so loading a record is not mistaken for a user
    ''' edit.
    ''' </summary>
    Private bolChange As Boolean
    ''' <summary>
    ''' Grid column index used for sorting. Values 1 to 15 pick an ORDER BY column in
    ''' SqlStringPendenzArten and the sort indicator of the same grid column; 0 is the hidden id
    ''' column.
    ''' </summary>
    Private intSortExpression As Short
    ''' <summary>
    ''' "2" means descending in the query, while the grid indicator shows ascending only for "1".
    ''' </summary>
    Private strSortDirection As String
    ''' <summary>
    ''' Set once the grid has been placed, formatted and wired, so that this setup runs a single
    ''' time.
    ''' </summary>
    Private bolFormatDataGrid As Boolean
    ''' <summary>
    ''' Built in code rather than placed on the form. PopulateDataGridPendenzArten adds it to
    ''' TabPage1 and attaches its event handlers on the first call.
    ''' </summary>
    Private ReadOnly DataGridPendenzArten As New Infragistics.Win.UltraWinGrid.UltraGrid

    ''' <summary>
    ''' Restores window geometry, column widths and sort from the registry or from defaults, and
    ''' colours the tab pages. It then loads the grid and the priority list and leaves the form in
    ''' browse mode with the search box focused.
    ''' </summary>
    Private Sub FrmPendenzArten_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '# nach frmAuswahl
        Dim lngWfLeft As Integer
        Dim lngWfTop As Integer
        Dim lngWfHeight As Integer
        Dim lngWfWidth As Integer
        Dim strSoftware As String

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim lngZaehler As Integer

        strSoftware = gSoftware
        Dim myRegPath As String = gPfadReg

        '# Grösse des Fensters wieder herstellen
        On Error GoTo ErrLblDef
        ' FuncRegistry is asked whether the PendenzArten entry exists under SIEMI2023. If not, the
        ' check is repeated with gSoftwareVV and its path gPfadRegVV, and stored values are read
        ' only when this second check succeeds.
        If Not FuncRegistry("CurrentUser", "PendenzArten", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            myRegPath = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "PendenzArten", "Left", strSoftware) Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Concat(myRegPath, "PendenzArten"), True)

            ' Any error while reading jumps to ErrLblDef inside the Else branch. A missing or
            ' unreadable value therefore replaces all settings with the defaults instead of
            ' leaving a mix of stored and default values.
            On Error GoTo ErrLblDef
            lngWfLeft = CType(regKey.GetValue("Left"), Integer)
            lngWfTop = CType(regKey.GetValue("Top"), Integer)
            lngWfWidth = CType(regKey.GetValue("Width"), Integer)
            lngWfHeight = CType(regKey.GetValue("Height"), Integer)

            intSpalten(0) = CType(regKey.GetValue("Spalte0w"), Integer)
            intSpalten(1) = CType(regKey.GetValue("Spalte1w"), Integer)
            intSpalten(2) = CType(regKey.GetValue("Spalte2w"), Integer)
            intSpalten(3) = CType(regKey.GetValue("Spalte3w"), Integer)
            intSpalten(4) = CType(regKey.GetValue("Spalte4w"), Integer)
            intSpalten(5) = CType(regKey.GetValue("Spalte5w"), Integer)
            intSpalten(6) = CType(regKey.GetValue("Spalte6w"), Integer)
            intSpalten(7) = CType(regKey.GetValue("Spalte7w"), Integer)
            intSpalten(8) = CType(regKey.GetValue("Spalte8w"), Integer)
            intSpalten(9) = CType(regKey.GetValue("Spalte9w"), Integer)
            intSpalten(10) = CType(regKey.GetValue("Spalte10w"), Integer)
            intSpalten(11) = CType(regKey.GetValue("Spalte11w"), Integer)
            intSpalten(12) = CType(regKey.GetValue("Spalte12w"), Integer)
            intSpalten(13) = CType(regKey.GetValue("Spalte13w"), Integer)
            intSpalten(14) = CType(regKey.GetValue("Spalte14w"), Integer)
            intSpalten(15) = CType(regKey.GetValue("Spalte15w"), Integer)

            ' These two reads carry their own fallbacks, the Art column and "1", for when the
            ' values are absent.
            intSortExpression = CType(regKey.GetValue("SortSpalte", 1), Short)
            strSortDirection = CType(regKey.GetValue("SortRichtung", "1"), String)

            regKey = Nothing

        Else
' Reached both when no stored settings exist and through the error jump. The defaults are a 1250
' by 600 window at the top left, the hidden id column at width 0, other columns at 100 or 150, and
' sorting by Art ascending.
ErrLblDef:
            lngWfLeft = 0
            lngWfTop = 0
            lngWfWidth = 1250
            lngWfHeight = 600
            intSpalten(0) = 0
            intSpalten(1) = 150
            intSpalten(2) = 150
            intSpalten(3) = 150
            intSpalten(4) = 100
            intSpalten(5) = 100
            intSpalten(6) = 100
            intSpalten(7) = 150
            intSpalten(8) = 100
            intSpalten(9) = 100
            intSpalten(10) = 100
            intSpalten(11) = 100
            intSpalten(12) = 100
            intSpalten(13) = 100
            intSpalten(14) = 100
            intSpalten(15) = 100
            intSortExpression = 1
            strSortDirection = "1"
        End If
        ' Closing writes only under gPfadReg, so settings read from the alternative path are saved
        ' to the main path on the next close.
        Me.Left = lngWfLeft
        Me.Top = lngWfTop
        Me.Width = lngWfWidth
        Me.Height = lngWfHeight
        Me.WindowState = FormWindowState.Normal

        '# Hintergrundfarben setzen
        '# Seiten
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        ' Each tab page gets the shared background colour; Color.FromArgb takes the four array
        ' entries as alpha, red, green and blue.
        For lngZaehler = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages(lngZaehler).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next

        ' bolChange stays False while the grid and lists are populated and becomes True only at
        ' the end, so events raised during setup cannot switch the form into Edit mode.
        bolChange = False
        intZeilenNr = 0
        bolFormatDataGrid = False
        PopulateDataGridPendenzArten()
        PopulatePrioritaet()
        strMode = ""
        ' The delete button on the detail tab reads the name from the text box, unless
        ' BtnDel_Click changes this value for the duration of its call.
        strTabWoher = "Seite2"
        Seite1Sperren()

        '# Ersten Suchparameter markieren
        TxtSucheArt.Focus()


        bolChange = True
    End Sub

    ''' <summary>
    ''' If FunkStop reports that the user cancelled the save prompt or the save failed, closing is
    ''' cancelled. Otherwise the window position, column widths and sort are written to the registry.
    ''' </summary>
    Private Sub FrmPendenzArten_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        '# Fenstergrösse abspeichern
        If Not FunkStop() Then
            Dim regKey As Microsoft.Win32.RegistryKey
            Dim intCounter As Integer

            ' The grid's current widths are copied first, because the user may have resized
            ' columns since the last refresh. This relies on band 0 holding the sixteen columns of
            ' the select.
            For intCounter = 0 To 15
                intSpalten(intCounter) = DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intCounter).Width
            Next

            '# Spalte mit der sortiert wird markieren und Sortierrichtung
            If DataGridPendenzArten.DisplayLayout.Bands(0).HasSortedColumns Then
                Dim scolSortedColumns As Infragistics.Win.UltraWinGrid.SortedColumnsCollection
                scolSortedColumns = DataGridPendenzArten.DisplayLayout.Bands(0).SortedColumns
                If scolSortedColumns.Count > 0 Then
                    intSortExpression = CShort(scolSortedColumns(0).Index)
                    If DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            Else
                intSortExpression = 1
                strSortDirection = "1"
            End If

            ' The key is opened writable under gPfadReg, and each SetValue overwrites the value
            ' that Load read.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Concat(gPfadReg, "PendenzArten"), True)
            regKey.SetValue("Top", Me.Top)
            regKey.SetValue("Left", Me.Left)
            regKey.SetValue("Width", Me.Width)
            regKey.SetValue("Height", Me.Height)
            regKey.SetValue("Spalte0w", intSpalten(0))
            regKey.SetValue("Spalte1w", intSpalten(1))
            regKey.SetValue("Spalte2w", intSpalten(2))
            regKey.SetValue("Spalte3w", intSpalten(3))
            regKey.SetValue("Spalte4w", intSpalten(4))
            regKey.SetValue("Spalte5w", intSpalten(5))
            regKey.SetValue("Spalte6w", intSpalten(6))
            regKey.SetValue("Spalte7w", intSpalten(7))
            regKey.SetValue("Spalte8w", intSpalten(8))
            regKey.SetValue("Spalte9w", intSpalten(9))
            regKey.SetValue("Spalte10w", intSpalten(10))
            regKey.SetValue("Spalte11w", intSpalten(11))
            regKey.SetValue("Spalte12w", intSpalten(12))
            regKey.SetValue("Spalte13w", intSpalten(13))
            regKey.SetValue("Spalte14w", intSpalten(14))
            regKey.SetValue("Spalte15w", intSpalten(15))
            regKey.SetValue("SortSpalte", intSortExpression)
            regKey.SetValue("SortRichtung", strSortDirection)
        Else
            ' Cancelling keeps the window open. FunkStop has already switched to the detail tab,
            ' so the pending edit stays visible.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the list. The first call sets up the grid; later calls keep the user's column
    ''' widths. It then queries with the current search prefix and sort, binds a new DataTable, and
    ''' reports the row count in the status bar. Finally it reapplies captions, widths and the sort
    ''' indicator.
    ''' </summary>
    Private Sub PopulateDataGridPendenzArten()

        Dim intCounter As Integer
        Dim intPendenzArtenCount As Integer

        Cursor.Current = Cursors.AppStarting

        '# GitterBox formatieren
        If Not bolFormatDataGrid Then
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridPendenzArten)
            ' The grid fills the tab minus a margin equal to the label's offset on each side, and
            ' it starts 30 pixels below the label. For example, with TabPage1 1200 wide and LblArt
            ' at X 10, the grid is 1180 wide. GitterFormatieren and the Resize handler repeat this
            ' rule.
            DataGridPendenzArten.Width = TabPage1.Width - 2 * (LblArt.Location.X)
            DataGridPendenzArten.Height = TabPage1.Height - 2 * (LblArt.Location.Y) - 30
            DataGridPendenzArten.Location = New Point(LblArt.Location.X, LblArt.Location.Y + 30)

            UltraGridFormatieren(DataGridPendenzArten, True)

            ' The handlers are attached inside the one-time branch; attaching them on every
            ' refresh would run each handler several times per event.
            AddHandler DataGridPendenzArten.DoubleClick, AddressOf DataGridPendenzArten_DoubleClick
            AddHandler DataGridPendenzArten.AfterSelectChange, AddressOf DataGridPendenzArten_AfterSelectChange
            AddHandler DataGridPendenzArten.AfterSortChange, AddressOf DataGridPendenzArten_AfterSortChange

            DataGridPendenzArten.Show()

            ' A stored index of 0 (the hidden id) or above 15 is replaced by the Art column with
            ' direction "2".
            If intSortExpression = 0 Or intSortExpression > 15 Then
                intSortExpression = 1
                strSortDirection = "2"
            End If

            bolFormatDataGrid = True
        Else
            ' Widths are captured before the data source is replaced, because
            ' FormatDataGridPendenzArten sets the new columns from intSpalten.
            For intCounter = 0 To 15
                intSpalten(intCounter) = DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intCounter).Width
            Next
        End If

        '# SQL-Befehl zusammenstellen        
        TxtSucheArt.Text = FncText(TxtSucheArt.Text)
        Dim myConnection As New SqlConnection With {
            .ConnectionString = myConnectionString
        }
        myConnection.Open()
        SqlString = SqlStringPendenzArten()

        '# Create the data adapter using the helper method.
        Dim SqlDataAdapter As New SqlDataAdapter

        '# Set the command text (stored procedure name or SQL statement) to execute at the data source.
        SqlDataAdapter = CreateSqlDataAdapter(myConnection)
        SqlDataAdapter.SelectCommand.CommandText = SqlString
        ' The typed text plus "%" turns the LIKE into a prefix match, so "Ste" becomes "Ste%".
        ' When the text is blank the select has no WHERE clause and the parameter has no effect.
        SqlDataAdapter.SelectCommand.Parameters.Add("@SucheArt", SqlDbType.VarChar).Value = TxtSucheArt.Text & "%"

        SqlDataAdapter.SelectCommand.ExecuteReader()
        SqlDataAdapter.SelectCommand.Connection.Close()

        '# Fill the DataSet
        Dim PersonTabelle_ As DataTable = New DataTable() With {
            .Locale = CultureInfo.InvariantCulture
        }

        '# get data from data source table with DataAdaptor.Fill()

        DataGridPendenzArten.DataSource = PersonTabelle_
        intPendenzArtenCount = SqlDataAdapter.Fill(PersonTabelle_)      '# get data into DataGrid

        '# check the Count and display one of the File Not Found Statuses
        If (intPendenzArtenCount = 0) Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        Else
            If (intPendenzArtenCount > 1) Then
                ToolStripStatusLabel2.Text = intPendenzArtenCount & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = intPendenzArtenCount & " Eintrag gefunden"
            End If
        End If

        '# Close the connection.
        myConnection.Close()

        ' Formatting comes after Fill because the columns it addresses exist only once the table
        ' has its schema.
        FormatDataGridPendenzArten()

    End Sub

    ' Creates the SqlDataAdapter.
    Public Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

        ' Create the SqlDataAdapter.
        Dim adapter As SqlDataAdapter = New SqlDataAdapter()

        ' Set the missing schema action.
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Create the SelectCommand.
        adapter.SelectCommand = New SqlCommand("SELECT PendenzArtenId FROM mPendenzArten", connection)

        ' Create the InsertCommand.
        adapter.InsertCommand = New SqlCommand("INSERT INTO mPendenzArten (PendenzArtenId, Art) VALUES (@PendenzArtenId, @Art)", connection)

        ' Create the UpdateCommand.
        adapter.UpdateCommand = New SqlCommand("UPDATE mPendenzArten SET PendenzArtenId = @PendenzArtenId, Art = @Art WHERE ID = @oldPendenzArtenId", connection)

        ' Create the DeleteCommand.
        adapter.DeleteCommand = New SqlCommand("DELETE FROM mPendenzArten WHERE PendenzArtenId = @PendenzArtenId", connection)

        ' Declare the parameters.
        adapter.InsertCommand.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId")
        adapter.InsertCommand.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art")

        adapter.UpdateCommand.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId")
        adapter.UpdateCommand.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art")
        adapter.UpdateCommand.Parameters.Add("@oldPendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId").SourceVersion = DataRowVersion.Original

        ' The delete parameter takes the row's Original value, so it matches the id as fetched
        ' even if the row was changed locally.
        adapter.DeleteCommand.Parameters.Add("@PendenzArtenId", SqlDbType.Int, 4, "PendenzArtenId").SourceVersion = DataRowVersion.Original

        Return adapter


    End Function

    Private Function SqlStringPendenzArten() As String

        '# Datenherkunft
        SqlString = "SELECT PendenzArtenId, Art, DatumEingang, DatumErfassung, DatumErledigt, Prioritaet, Monat1, Monat2, Wiederholung, FallNr, Jahr, AusblendenNachTage, TageVorherAnzeigen, ProzentErledigt, FristIntern, Dauer " &
                    " FROM mPendenzArten"

        '# Suchfelder
        If TxtSucheArt.Text.Trim.Length > 0 Then
            SqlString +=
                        " Where Art like @SucheArt"
        End If

        '# Sortierung
        Select Case intSortExpression
            Case 1
                SqlString +=
                        " Order By Art "
            Case 2
                SqlString +=
                        " Order By DatumEingang "
            Case 3
                SqlString +=
                    " Order By DatumErfassung "
            Case 4
                SqlString +=
                        " Order By DatumErledigt "
            Case 5
                SqlString +=
                        " Order By Prioritaet "
            Case 6
                SqlString +=
                        " Order By Monat1 "
            Case 7
                SqlString +=
                        " Order By Monat2 "
            Case 8
                SqlString +=
                        " Order By Wiederholung "
            Case 9
                SqlString +=
                        " Order By FallNr "
            Case 10
                SqlString +=
                        " Order By Jahr "
            Case 11
                SqlString +=
                        " Order By AusblendenNachTage"
            Case 12
                SqlString +=
                        " Order By TageVorherAnzeigen"
            Case 13
                SqlString +=
                        " Order By ProzentErledigt"
            Case 14
                SqlString +=
                        " Order By FristIntern"
            Case 15
                SqlString +=
                        " Order By Dauer"
            ' Index 0, or any value outside 1 to 15, orders by DatumErfassung.
            Case Else
                SqlString +=
                        " Order By DatumErfassung "

        End Select

        '# Sortierfolge
        If strSortDirection = "2" Then
            SqlString +=
                " DESC"
        Else
            SqlString +=
                " ASC"
        End If

        SqlStringPendenzArten = SqlString
    End Function

    ''' <summary>
    ''' Applies captions, alignment and stored widths to the sixteen columns when the grid has rows,
    ''' hides the id column and forbids column reordering. It then marks the sort column with an
    ''' ascending or descending indicator.
    ''' </summary>
    Private Sub FormatDataGridPendenzArten()

        Dim bolChangeExists As Boolean
        Dim myDataGrid As Infragistics.Win.UltraWinGrid.UltraGrid

        ' The caller's bolChange is saved and later restored rather than set to True, so
        ' formatting during setup or loading does not end a suppression period early.
        bolChangeExists = bolChange
        bolChange = False
        myDataGrid = DataGridPendenzArten
        ' With no rows, the captions and widths are left as they were.
        If DataGridPendenzArten.Rows.Count > 0 Then
            '# Reihenfolge der Spalten nicht änderbar
            myDataGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed

            '# Felder
            '# ID
            myDataGrid.DisplayLayout.Bands(0).Columns(0).Header.Caption = "ID"
            myDataGrid.DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            myDataGrid.DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            myDataGrid.DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
            myDataGrid.DisplayLayout.Bands(0).Columns(0).Hidden = True

            '# Pendenzart
            myDataGrid.DisplayLayout.Bands(0).Columns(1).Header.Caption = "Pendenz-Art"
            myDataGrid.DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            myDataGrid.DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            myDataGrid.DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)

            '# Eingang Unterlagen komplett
            myDataGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = "Eingang Unterlagen kompl."
            myDataGrid.DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)

            '# Erfassung abgeschlossen
            myDataGrid.DisplayLayout.Bands(0).Columns(3).Header.Caption = "Erfassung abgeschlossen"
            myDataGrid.DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)

            '# Pendenz erledigt
            myDataGrid.DisplayLayout.Bands(0).Columns(4).Header.Caption = "Pendenz erledigt"
            myDataGrid.DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)

            '# Prioritaet
            myDataGrid.DisplayLayout.Bands(0).Columns(5).Header.Caption = "Prioritaet"
            myDataGrid.DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)

            '# Eingang Unterlagen bis
            myDataGrid.DisplayLayout.Bands(0).Columns(6).Header.Caption = "Eingang Unterlagen bis"
            myDataGrid.DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)

            '# Erfasst bis
            myDataGrid.DisplayLayout.Bands(0).Columns(7).Header.Caption = "Erfasst bis"
            myDataGrid.DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)

            '# Wiederholung
            myDataGrid.DisplayLayout.Bands(0).Columns(8).Header.Caption = "Wiederholung"
            myDataGrid.DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8)

            '# Fall-Nr.
            myDataGrid.DisplayLayout.Bands(0).Columns(9).Header.Caption = "Fall-Nr."
            myDataGrid.DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(9).Width = intSpalten(9)

            '# Jahr
            myDataGrid.DisplayLayout.Bands(0).Columns(10).Header.Caption = "Jahr"
            myDataGrid.DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(10).Width = intSpalten(10)

            '# Ausblenden nach Tagen
            myDataGrid.DisplayLayout.Bands(0).Columns(11).Header.Caption = "Ausblenden nach"
            myDataGrid.DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(11).Width = intSpalten(11)

            '# Einblenden vor
            myDataGrid.DisplayLayout.Bands(0).Columns(12).Header.Caption = "Einblenden vor"
            myDataGrid.DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(12).Width = intSpalten(12)

            '# Prozent erledigt
            myDataGrid.DisplayLayout.Bands(0).Columns(13).Header.Caption = "Stand"
            myDataGrid.DisplayLayout.Bands(0).Columns(13).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(13).Width = intSpalten(13)

            '# Frist intern       
            myDataGrid.DisplayLayout.Bands(0).Columns(14).Header.Caption = "Frist intern"
            myDataGrid.DisplayLayout.Bands(0).Columns(14).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(14).Width = intSpalten(14)

            '# Dauer
            myDataGrid.DisplayLayout.Bands(0).Columns(15).Header.Caption = "Dauer"
            myDataGrid.DisplayLayout.Bands(0).Columns(15).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            myDataGrid.DisplayLayout.Bands(0).Columns(15).Width = intSpalten(15)

        End If
        myDataGrid = Nothing

        '# Sortierfolge markieren
        If intSortExpression < 0 Then
            intSortExpression = 0
        End If
        ' The indicator is ascending only for "1"; every other value shows descending.
        If strSortDirection = "1" Then
            DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
        Else
            DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
        End If
        bolChange = bolChangeExists

    End Sub

    ''' <summary>
    ''' Returns True when the user picks Cancel or saving fails, so callers stop navigating or
    ''' closing. Without a pending edit, no prompt appears and the function returns False.
    ''' </summary>
    Private Function FunkStop() As Boolean

        FunkStop = False
        ' An unsaved edit is recognised by the caption "Speichern". Seite1Geaendert, BtnNeu1_Click
        ' and BtnKopieren_Click set this caption, and Seite1Sperren resets it.
        If BtnNeu1.Text = "Speichern" Then
            Select Case MsgBox("Änderungen der Pendenzart speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                Case MsgBoxResult.Yes
                    ' A failed save returns True and shows the detail tab so the input can be
                    ' corrected; a successful save returns the form to browse mode.
                    If Not DatenSpeichern() Then
                        FunkStop = True
                        TabControl1.SelectedTab = TabPage2
                    Else
                        strMode = ""
                        Seite1Sperren()
                    End If
                Case MsgBoxResult.No
                    ' No discards the edit by returning to browse mode. The controls keep the
                    ' unsaved values until the next record is read.
                    Seite1Sperren()
                    strMode = ""
                Case MsgBoxResult.Cancel
                    FunkStop = True
                    TabControl1.SelectedTab = TabPage2
            End Select
        End If

    End Function

    ''' <summary>
    ''' Saves the detail tab after DatenUeberpruefung accepts it. In "Edit" mode with an id above 0,
    ''' it rejects a name used by another row and issues an UPDATE keyed by id. In "Neu" mode, it
    ''' rejects any existing name, inserts the row and reads back the new id by name. It returns
    ''' False on validation failure, a duplicate name or a database error. In any other mode nothing
    ''' is written and it returns True.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean

        Dim SqlString As String
        Dim strZeit As String

        Dim myCheck As String
        Dim myConnection As SqlConnection
        Dim cmdCheck As SqlCommand
        Dim cmdInsert As SqlCommand

        DatenSpeichern = True
        ' The timestamp is the current time converted to text in the current culture's format. The
        ' UPDATE embeds it as a quoted literal, while the INSERT passes it to a DateTime
        ' parameter.
        strZeit = CType(Date.Now, String)
        If DatenUeberpruefung() Then
            Cursor.Current = Cursors.AppStarting
            '# Update Prüfung
            If strMode = "Edit" And intPendenzArtenId > 0 Then
                '# Prüfen ob Pendenzart bereits vorhanden                
                myCheck = "SELECT PendenzArtenId, Art from mPendenzArten where Art = @Art"
                ' The record's own id is excluded so that saving without renaming passes. Editing
                ' id 7 named "Steuern" finds no other row; renaming it to a name held by id 3
                ' returns 3, and the save is refused.
                myCheck = myCheck + " AND PendenzArtenId <> " & CType(intPendenzArtenId, String)

                myConnection = New SqlConnection
                cmdCheck = New SqlCommand
                cmdInsert = New SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                cmdInsert.Connection = myConnection
                cmdInsert.CommandText = myCheck
                cmdInsert.Parameters.Add("@Art", SqlDbType.VarChar).Value = TxtPendenzArt.Text.Trim
                ' ExecuteScalar yields the first column of the first row, which is the id of a
                ' clashing row. When there is no such row it yields Nothing, which does not
                ' compare as greater than 0.
                If cmdInsert.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Pendenzart bereits vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    cmdInsert.Dispose()
                    myConnection.Close()
                    Return False
                End If

                cmdInsert.Dispose()

                '# SQL-Update
                SqlString = "UPDATE mPendenzArten Set Art = @Art,"
                '# Datum Eingang
                If CbDatumEingang.Checked = True Then
                    SqlString += " DatumEingang = '1',"
                Else
                    SqlString += " DatumEingang = '0',"
                End If
                '# Datum Erfassung
                If CbDatumErfassung.Checked = True Then
                    SqlString += " DatumErfassung = '1',"
                Else
                    SqlString += " DatumErfassung = '0',"
                End If
                '# Datum Erledigt
                If CbDatumErledigt.Checked = True Then
                    SqlString += " DatumErledigt = '1',"
                Else
                    SqlString += " DatumErledigt = '0',"
                End If
                '# Prioritaet
                If CbPrioritaet.Checked = True Then
                    SqlString += " Prioritaet = '1',"
                Else
                    SqlString += " Prioritaet = '0',"
                End If
                SqlString += " PrioritaetDef = @PrioritaetDef,"
                '# Wiederholung
                If CbWiederholung.Checked Then
                    SqlString += " Wiederholung = '1',"
                Else
                    SqlString += " Wiederholung = '0',"
                End If
                SqlString += " WiederholungDef = " & UneMonate.Text & ","
                SqlString += " WiederholungAddJahre = " & UneJahre.Text & ","

                '# Monat1
                If CbMonat1.Checked = True Then
                    SqlString += " Monat1 = '1',"
                Else
                    SqlString += " Monat1 = '0',"
                End If
                '# Monat2
                If CbMonat2.Checked = True Then
                    SqlString += " Monat2 = '1',"
                Else
                    SqlString += " Monat2 = '0',"
                End If
                '# FallNr
                If CbFAllNr.Checked Then
                    SqlString += " FallNr = '1',"
                Else
                    SqlString += " FallNr = '0',"
                End If
                '# Jahr
                If CbJahr.Checked Then
                    SqlString += " Jahr = '1',"
                Else
                    SqlString += " Jahr = '0',"
                End If
                '# Ausblenden nach Tagen
                If CbAusNachTage.Checked Then
                    SqlString += " AusblendenNachTage = '1',"
                Else
                    SqlString += " AusblendenNachTage = '0',"
                End If
                '# Tage zum Ausblenden
                SqlString += " TageAusblenden = " & UneTage.Text & ","
                '# Vorher anzeigen
                If CbTageVorherAnzeigen.Checked Then
                    SqlString += " TageVorherAnzeigen = '1',"
                Else
                    SqlString += " TageVorherAnzeigen = '0',"
                End If
                '# Anzahl tage vorher anzeigen
                SqlString += " AnzeigeTageVorher = " & UneAnzeigeTageVorher.Text & ","
                '# Pendenz prozent erfasst anzeigen
                If CbProzentErledigt.Checked Then
                    SqlString += " ProzentErledigt = '1',"
                Else
                    SqlString += " ProzentErledigt = '0',"
                End If
                '# Frist intern
                If CbFristIntern.Checked Then
                    SqlString += " FristIntern = '1',"
                Else
                    SqlString += " FristIntern = '0',"
                End If
                '# Voraussichtliche Dauer
                If CbDauer.Checked Then
                    SqlString += " Dauer = '1',"
                Else
                    SqlString += " Dauer = '0',"
                End If

                '# Änderungsupdate
                SqlString += " UpdatedBy = " & gUserId & ","
                SqlString += " UpdatedDate = '" & strZeit & "',"
                SqlString += " Status = '0'"

                ' The row is found by its id, so the name itself can be changed.
                SqlString += " Where PendenzArtenId= " & CType(intPendenzArtenId, String)

                Try
                    cmdCheck.Connection = myConnection
                    cmdCheck.CommandText = SqlString
                    cmdCheck.Parameters.Add("@Art", SqlDbType.VarChar).Value = FncText(TxtPendenzArt.Text.Trim)
                    cmdCheck.Parameters.Add("@PrioritaetDef", SqlDbType.VarChar).Value = CmbPrioritaet.Text
                    cmdCheck.ExecuteNonQuery()
                    cmdCheck.Dispose()
                Catch Exc As Exception
                    MsgBox("Fehler beim Speichern in mPendenzArten: " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                    myConnection.Close()
                    myConnection.Dispose()
                    Return False
                End Try

                myConnection.Close()
                myConnection.Dispose()

                ' After a successful update the buttons return to browse mode.
                Seite1Sperren()
                strMode = ""

                '# Pendenzart erstellen
            ElseIf strMode = "Neu" Then
                ' For a new record the name must not exist in any row.
                myCheck = "SELECT PendenzArtenId from mPendenzArten where Art = @Art"

                myConnection = New SqlConnection
                cmdCheck = New SqlCommand
                cmdInsert = New SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                cmdInsert.Connection = myConnection
                cmdInsert.CommandText = myCheck
                cmdInsert.Parameters.Add("@Art", SqlDbType.VarChar).Value = TxtPendenzArt.Text.Trim
                If cmdInsert.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Pendenzart bereits vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    cmdInsert.Dispose()
                    myConnection.Close()
                    Return False
                End If
                '# SQL-Insert
                '# Insert Update
                SqlString = "Insert Into mPendenzArten " &
                            "(Art, " &
                            "DatumEingang, " &
                            "DatumErfassung, " &
                            "DatumErledigt, " &
                            "Prioritaet, " &
                            "PrioritaetDef, " &
                            "Wiederholung, " &
                            "WiederholungDef, " &
                            "WiederholungAddJahre, " &
                            "Monat1, " &
                            "Monat2, " &
                            "FallNr, " &
                            "Jahr, " &
                            "AusblendenNachTage, " &
                            "TageAusblenden, " &
                            "TageVorherAnzeigen , " &
                            "AnzeigeTageVorher, " &
                            "ProzentErledigt, " &
                            "FristIntern, " &
                            "Dauer, " &
                            "UpdatedBy, " &
                            "UpdatedDate, " &
                            "Status)"

                SqlString += " Values (@Art," &
                            "@DatumEingang, " &
                            "@DatumErfassung, " &
                            "@DatumErledigt, " &
                            "@Prioritaet, " &
                            "@PrioritaetDef, " &
                            "@Wiederholung, " &
                            "@WiederholungDef, " &
                            "@WiederholungAddJahre, " &
                            "@Monat1, " &
                            "@Monat2, " &
                            "@FAllNr, " &
                            "@Jahr, " &
                            "@AusblendenNachTage, " &
                            "@TageAusblenden, " &
                            "@TageVorherAnzeigen, " &
                            "@AnzeigeTageVorher, " &
                            "@ProzentErledigt, " &
                            "@FristIntern, " & "@Dauer, " &
                            "@UpdatedBy, " &
                            "@UpdatedDate, " &
                            "@Status) "

                Try
                    cmdCheck.Connection = myConnection
                    cmdCheck.CommandText = SqlString
                    ' The size of 30 limits the text sent for Art, which is why BtnKopieren_Click
                    ' keeps copied names at 30 characters.
                    cmdCheck.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art").Value = FncText(TxtPendenzArt.Text)
                    cmdCheck.Parameters.Add("@DatumEingang", SqlDbType.Bit, 1, "DatumEingang").Value = CbDatumEingang.Checked
                    cmdCheck.Parameters.Add("@DatumErfassung", SqlDbType.Bit, 1, "DatumErfassung").Value = CbDatumErfassung.Checked
                    cmdCheck.Parameters.Add("@DatumErledigt", SqlDbType.Bit, 1, "DatumErledigt").Value = CbDatumErledigt.Checked
                    cmdCheck.Parameters.Add("@Prioritaet", SqlDbType.Bit, 1, "Prioritaet").Value = CbPrioritaet.Checked
                    ' A size of 3 fits every list entry: a blank, A to D, and the three-digit
                    ' numbers from PopulatePrioritaet.
                    cmdCheck.Parameters.Add("@PrioritaetDef", SqlDbType.VarChar, 3, "PrioritaetDef").Value = CmbPrioritaet.Text
                    cmdCheck.Parameters.Add("@Wiederholung", SqlDbType.Bit, 1, "Wiederholung").Value = CbWiederholung.Checked
                    ' Here the numeric editors' Value objects are passed as integer parameters
                    ' rather than as text.
                    cmdCheck.Parameters.Add("@WiederholungDef", SqlDbType.Int, 4, "WiederholungDef").Value = UneMonate.Value
                    cmdCheck.Parameters.Add("@WiederholungAddJahre", SqlDbType.Int, 4, "WiederholungAddJahre").Value = UneJahre.Value
                    cmdCheck.Parameters.Add("@Monat1", SqlDbType.Bit, 1, "Monat1").Value = CbMonat1.Checked
                    cmdCheck.Parameters.Add("@Monat2", SqlDbType.Bit, 1, "Monat2").Value = CbMonat2.Checked
                    cmdCheck.Parameters.Add("@FallNr", SqlDbType.Bit, 1, "FallNr").Value = CbFAllNr.Checked
                    cmdCheck.Parameters.Add("@Jahr", SqlDbType.Bit, 1, "Jahr").Value = CbJahr.Checked
                    cmdCheck.Parameters.Add("@AusblendenNachTage", SqlDbType.Bit, 1, "AusblendenNachTage").Value = CbAusNachTage.Checked
                    cmdCheck.Parameters.Add("@TageAusblenden", SqlDbType.Int, 4, "TageAusblenden").Value = UneTage.Value
                    cmdCheck.Parameters.Add("@TageVorherAnzeigen", SqlDbType.Bit, 1, "TageVorherAnzeigen").Value = CbTageVorherAnzeigen.Checked
                    cmdCheck.Parameters.Add("@AnzeigeTageVorher", SqlDbType.Int, 4, "AnzeigeTageVorher").Value = UneAnzeigeTageVorher.Value
                    cmdCheck.Parameters.Add("@ProzentErledigt", SqlDbType.Bit, 1, "ProzentErledigt").Value = CbProzentErledigt.Checked
                    cmdCheck.Parameters.Add("@FristIntern", SqlDbType.Bit, 1, "FristIntern").Value = CbFristIntern.Checked
                    cmdCheck.Parameters.Add("@Dauer", SqlDbType.Bit, 1, "Dauer").Value = CbDauer.Checked
                    cmdCheck.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmdCheck.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strZeit
                    ' The text "0" is converted to the Int parameter's value.
                    cmdCheck.Parameters.Add("@Status", SqlDbType.Int, 4, "Status").Value = "0"
                    cmdCheck.ExecuteNonQuery()
                    DialogResult = DialogResult.OK
                Catch Exc As Exception
                    MsgBox("Fehler beim Speichern in mPendenzArten: " & Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                    DatenSpeichern = False
                End Try

                cmdCheck.Dispose()
                myConnection.Close()
                myConnection.Dispose()

                ' The INSERT does not return the generated id, so it is read back through
                ' PendenzArtenIdLesen by the saved name. This keeps the form ready for an UPDATE
                ' on the next change.
                If DatenSpeichern Then
                    intPendenzArtenId = PendenzArtenIdLesen(TxtPendenzArt.Text)

                    Seite1Sperren()
                End If


            End If
            ' The window title shows the saved name.
            Text = "Pendenzart bearbeiten" & " - " & TxtPendenzArt.Text
        Else
            ' Validation failed; DatenUeberpruefung has already shown its message.
            DatenSpeichern = False
        End If

        Cursor.Current = Cursors.Default

    End Function

    '********************************************************************
    '# Eingaben überprüfen.
    '********************************************************************
    Private Function DatenUeberpruefung() As Boolean

        ' The only rule checked is a non-blank name; duplicates are caught later by
        ' DatenSpeichern.
        DatenUeberpruefung = True
        If TxtPendenzArt.Text.Trim.Length = 0 Then
            MsgBox("Bitte Pendenzart erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            DatenUeberpruefung = False
        End If

    End Function

    '********************************************************************
    '# Alle Felder Initialisieren.
    '********************************************************************
    Private Sub FelderNeu()
        ' Clears every detail control with bolChange off, so the resets do not trigger
        ' Seite1Geaendert. It ends with bolChange True, which is why callers that keep filling
        ' controls switch it off again.
        bolChange = False

        '# Seite 2
        TxtPendenzArt.Text = ""
        CbDatumEingang.Checked = False
        CbDatumErfassung.Checked = False
        CbDatumErledigt.Checked = False
        CbPrioritaet.Checked = False
        ' Index -1 leaves the priority list without a selection.
        CmbPrioritaet.SelectedIndex = -1
        CbMonat1.Checked = False
        CbMonat2.Checked = False
        CbWiederholung.Checked = False
        UneJahre.Value = 0
        UneMonate.Value = 0
        CbFAllNr.Checked = False
        CbJahr.Checked = False
        CbAusNachTage.Checked = False
        UneTage.Value = 0
        CbTageVorherAnzeigen.Checked = False
        UneAnzeigeTageVorher.Value = 0
        CbProzentErledigt.Checked = False
        CbFristIntern.Checked = False
        CbDauer.Checked = False

        bolChange = True
        Text = "Pendenzart bearbeiten"

    End Sub

    ''' <summary>
    ''' Switches to Edit only from browse mode and only when bolChange allows it; in "Neu" mode
    ''' further edits leave the mode unchanged. Disabling navigation, delete and copy keeps another
    ''' record from being loaded over unsaved input.
    ''' </summary>
    Private Sub Seite1Geaendert()

        If strMode = "" And bolChange Then
            strMode = "Edit"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
            BtnKopieren.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the detail tab to browse mode. The button captions go back to "Neu" and
    ''' "Schliessen", navigation, delete and copy are enabled, and strMode is cleared. The controls
    ''' keep their values.
    ''' </summary>
    Private Sub Seite1Sperren()

        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        BtnDelete1.Enabled = True
        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnFirst1.Enabled = True
        BtnLast1.Enabled = True
        BtnKopieren.Enabled = True
        strMode = ""

    End Sub

    ''' <summary>
    ''' Reacts to a tab change. On the list tab, any unsaved edit is first resolved by FunkStop; the
    ''' grid is then requeried and the last record reselected. On the detail tab, the active grid
    ''' row is read into the controls, or the first row when none is selected.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.Click
        Dim strSuche As String
        Dim intAnzahl As Integer
        Dim lngCounter As Integer

        Try
            If TabControl1.SelectedIndex = 0 Then
                ' If the user cancels or the save fails, the detail tab stays selected.
                If Not FunkStop() Then
                    Cursor.Current = Cursors.AppStarting
                    ' Enter and Escape are re-bound per tab: to BtnOK and BtnClose on the list,
                    ' and to BtnNeu1 and BtnClose1 on the detail tab.
                    CancelButton = BtnClose
                    AcceptButton = BtnOK
                    PopulateDataGridPendenzArten()
                    '# Selektierten Suchparameter markieren
                    If strPendenzArtenNameAlt.Trim.Length > 0 Then
                        ZeileMarkieren(strPendenzArtenNameAlt)
                    Else
                        intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count
                        If intZeilenNr < intAnzahl Then
                            DataGridPendenzArten.Rows(intZeilenNr).Selected = True
                            DataGridPendenzArten.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzArten.Rows(intZeilenNr))
                        End If
                    End If
                Else
                    ' Cancelling or a failed save leaves the detail tab selected.
                    TabControl1.SelectedTab = TabPage2
                End If
            ElseIf TabControl1.SelectedIndex = 1 Then
                Cursor.Current = Cursors.AppStarting
                CancelButton = BtnClose1
                AcceptButton = BtnNeu1
                ' Clearing first leaves a blank form when the grid has no rows.
                FelderNeu()
                intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count
                ' lngCounter stays 0 unless a row is both selected and active, so with five rows
                ' and no selection the first row is opened.
                If DataGridPendenzArten.Selected.Rows.Count > 0 Then
                    If Not IsNothing(DataGridPendenzArten.ActiveRow) Then
                        lngCounter = DataGridPendenzArten.ActiveRow.Index
                    End If
                End If
                If lngCounter >= 0 And lngCounter < intAnzahl Then
                    strSuche = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
                    DatenLesen(strSuche)
                    intZeilenNr = lngCounter
                Else
                    If intAnzahl > 0 Then
                        strSuche = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
                        DatenLesen(strSuche)
                        intZeilenNr = 0
                    Else
                        ' With no rows, nothing is read and the row number resets to 0.
                        strSuche = ""
                        intZeilenNr = 0
                    End If
                End If
                ToolStripStatusLabel2.Text = ""
                ' The freshly loaded record is shown in browse mode.
                Seite1Sperren()
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the record whose Art equals the given name into the detail controls and remembers its
    ''' id and name. A blank name returns at once and leaves the form unchanged. If no row matches,
    ''' the controls stay cleared and intPendenzArtenId keeps its previous value; if several rows
    ''' match, the last one read wins. bolChange is off while the controls are filled and on again
    ''' at the end.
    ''' </summary>
    Public Sub DatenLesen(ByVal strSuche As String)
        Dim mySqlString As String
        Dim myConnection As SqlConnection
        Dim myAdapter As SqlDataAdapter
        Dim mycmd As SqlCommand
        Dim myDataReader As SqlDataReader

        '# Area Initialisieren
        If strSuche.Trim.Length = 0 Then
            Exit Sub
        End If
        FelderNeu()
        ' FelderNeu ends with bolChange True, so it is switched off again before database values
        ' are written into the controls.
        bolChange = False

        Cursor.Current = Cursors.AppStarting
        mySqlString = "SELECT PendenzArtenId, Art, DatumEingang, DatumErfassung, DatumErledigt, Prioritaet, PrioritaetDef, Wiederholung, WiederholungDef, WiederholungAddJahre, Monat1, Monat2, FAllNr, Jahr, AusblendenNachTage, TageAusblenden, TageVorherAnzeigen, AnzeigeTageVorher, ProzentErledigt, FristIntern, Dauer" &
                      " from mPendenzArten"
        mySqlString += " Where Art = @Art"
        myConnection = New SqlConnection
        myAdapter = New SqlDataAdapter
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        mycmd = New SqlCommand
        mycmd.Connection = myConnection
        mycmd.CommandText = mySqlString
        ' This is an exact match on the name, unlike the prefix LIKE of the list query.
        mycmd.Parameters.Add("@Art", SqlDbType.VarChar).Value = strSuche

        '# Komplette Daten werden geholt
        myDataReader = mycmd.ExecuteReader

        Try
            While myDataReader.Read
                '# Pendenz Art Id (Feld 0)
                If myDataReader.IsDBNull(0) Then
                    intPendenzArtenId = 0
                Else
                    intPendenzArtenId = myDataReader.GetInt32(0)
                End If

                '# PendenzArt (Feld 1)
                If myDataReader.IsDBNull(1) Then
                    TxtPendenzArt.Text = ""
                Else
                    TxtPendenzArt.Text = myDataReader.GetString(1)
                End If

                '# Datum Eingang Unterlagen (Feld 2)
                If myDataReader.IsDBNull(2) Then
                    CbDatumEingang.Checked = False
                Else
                    ' For a non-null bit, the value read with GetBoolean decides the state of the
                    ' box.
                    If myDataReader.GetBoolean(2) = "1" Then
                        CbDatumEingang.Checked = True
                    Else
                        CbDatumEingang.Checked = False
                    End If
                End If

                '# Datum Erfassung abgeschlossen (Feld 3)
                If myDataReader.IsDBNull(3) Then
                    CbDatumErfassung.Checked = False
                Else
                    If myDataReader.GetBoolean(3) = "1" Then
                        CbDatumErfassung.Checked = True
                    Else
                        CbDatumErfassung.Checked = False
                    End If
                End If

                '# Datum Erledigt (Feld 4)
                If myDataReader.IsDBNull(4) Then
                    CbDatumErledigt.Checked = False
                Else
                    If myDataReader.GetBoolean(4) = "1" Then
                        CbDatumErledigt.Checked = True
                    Else
                        CbDatumErledigt.Checked = False
                    End If
                End If

                '# Prioritaet (Feld 5)
                If myDataReader.IsDBNull(5) Then
                    CbPrioritaet.Checked = False
                Else
                    If myDataReader.GetBoolean(5) = "1" Then
                        CbPrioritaet.Checked = True
                    Else
                        CbPrioritaet.Checked = False
                    End If
                End If

                '# PrioritaetDef (Feld 6)
                If myDataReader.IsDBNull(6) Then
                    CmbPrioritaet.Text = ""
                Else
                    CmbPrioritaet.Text = myDataReader.GetString(6)
                End If

                '# Wiederholung (Nr. 7)
                If myDataReader.IsDBNull(7) Then
                    CbWiederholung.Checked = False
                Else
                    If myDataReader.GetBoolean(7) = "1" Then
                        CbWiederholung.Checked = True
                    Else
                        CbWiederholung.Checked = False
                    End If
                End If

                '# WiederholungDef (Nr.8)
                If myDataReader.IsDBNull(8) Then
                    UneMonate.Value = 0
                Else
                    ' Numeric columns are assigned as read with GetValue, and the editor takes the
                    ' object as its value.
                    UneMonate.Value = myDataReader.GetValue(8)
                End If

                '# UneWiederholungAddJahre (Nr.9)
                If myDataReader.IsDBNull(9) Then
                    UneJahre.Value = 0
                Else
                    UneJahre.Value = myDataReader.GetValue(9)
                End If

                '# Monat1 (Nr.10)
                If myDataReader.IsDBNull(10) Then
                    CbMonat1.Checked = False
                Else
                    If myDataReader.GetBoolean(10) = "1" Then
                        CbMonat1.Checked = True
                    Else
                        CbMonat1.Checked = False
                    End If
                End If

                '# Monat2 (Nr.11)
                If myDataReader.IsDBNull(11) Then
                    CbMonat2.Checked = False
                Else
                    If myDataReader.GetBoolean(11) = "1" Then
                        CbMonat2.Checked = True
                    Else
                        CbMonat2.Checked = False
                    End If
                End If

                '# FallNr (Nr.12)
                If myDataReader.IsDBNull(12) Then
                    CbFAllNr.Checked = False
                Else
                    If myDataReader.GetBoolean(12) = "1" Then
                        CbFAllNr.Checked = True
                    Else
                        CbFAllNr.Checked = False
                    End If
                End If

                '# Jahr (Nr.13)
                If myDataReader.IsDBNull(13) Then
                    CbJahr.Checked = False
                Else
                    If myDataReader.GetBoolean(13) = "1" Then
                        CbJahr.Checked = True
                    Else
                        CbJahr.Checked = False
                    End If
                End If

                '# AusblendenNachTage (Nr.14)
                If myDataReader.IsDBNull(14) Then
                    CbAusNachTage.Checked = False
                Else
                    If myDataReader.GetBoolean(14) = "1" Then
                        CbAusNachTage.Checked = True
                    Else
                        CbAusNachTage.Checked = False
                    End If
                End If

                '# UneTageAusblenden (Nr15)
                If myDataReader.IsDBNull(15) Then
                    UneTage.Value = 0
                Else
                    UneTage.Value = myDataReader.GetValue(15)
                End If

                '# TageVorherAnzeigen (Nr. 16)
                If myDataReader.IsDBNull(16) Then
                    CbTageVorherAnzeigen.Checked = False
                Else
                    If myDataReader.GetBoolean(16) = "1" Then
                        CbTageVorherAnzeigen.Checked = True
                    Else
                        CbTageVorherAnzeigen.Checked = False
                    End If
                End If

                '# AnzeigeTageVorher (Nr. 17)
                If myDataReader.IsDBNull(17) Then
                    UneAnzeigeTageVorher.Value = 0
                Else
                    UneAnzeigeTageVorher.Value = myDataReader.GetValue(17)
                End If

                '# ProzentErledigt
                If myDataReader.IsDBNull(18) Then
                    CbProzentErledigt.Checked = False
                Else
                    If myDataReader.GetBoolean(18) = "1" Then
                        CbProzentErledigt.Checked = True
                    Else
                        CbProzentErledigt.Checked = False
                    End If
                End If

                '#  FristIntern
                If myDataReader.IsDBNull(19) Then
                    CbFristIntern.Checked = False
                Else
                    If myDataReader.GetBoolean(19) = "1" Then
                        CbFristIntern.Checked = True
                    Else
                        CbFristIntern.Checked = False
                    End If
                End If

                '#Dauer
                If myDataReader.IsDBNull(20) Then
                    CbDauer.Checked = False
                Else
                    If myDataReader.GetBoolean(20) = "1" Then
                        CbDauer.Checked = True
                    Else
                        CbDauer.Checked = False
                    End If
                End If

            End While
            ' The reader is closed inside the Try. After an error, the message is shown and the
            ' connection below is still closed.
            myDataReader.Close()

            ' The normalised name becomes the value used by Abbrechen and by reselection on the
            ' list tab.
            strPendenzArtenNameAlt = FncText(TxtPendenzArt.Text.Trim)

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly Or vbCritical, "SIEMI")
        End Try

        myConnection.Close()
        myConnection.Dispose()

        bolChange = True
        Text = "Pendenzart bearbeiten" & " - " & TxtPendenzArt.Text

    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the active selected row on the detail tab, or the first row when nothing is selected.
    ''' BtnOK_Click also calls this.
    ''' </summary>
    Private Sub DataGridPendenzArten_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim lngCounter As Integer
        Dim strSuche As String
        Dim intAnzahl As Integer

        lngCounter = 0
        intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count
        If DataGridPendenzArten.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridPendenzArten.ActiveRow) Then
                lngCounter = DataGridPendenzArten.ActiveRow.Index
            End If
        End If
        If lngCounter >= 0 And lngCounter < intAnzahl Then
            strSuche = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
            DatenLesen(strSuche)
            intZeilenNr = lngCounter
        End If
        ' The tab is switched even when no row was read, e.g. with an empty grid.
        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""

    End Sub

    ''' <summary>
    ''' Keeps the hidden detail tab in step with the grid. Each selection change reads the chosen
    ''' record and resets the buttons to browse mode.
    ''' </summary>
    Private Sub DataGridPendenzArten_AfterSelectChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim lngCounter As Integer
        Dim strSuche As String
        Dim intAnzahl As Integer

        lngCounter = 0
        intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count
        If DataGridPendenzArten.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridPendenzArten.ActiveRow) Then
                lngCounter = DataGridPendenzArten.ActiveRow.Index
            End If
        End If
        If lngCounter >= 0 And lngCounter < intAnzahl Then
            strSuche = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
            DatenLesen(strSuche)
            Seite1Sperren()
        End If
    End Sub

    ''' <summary>
    ''' Remembers the first sorted column and its direction, so the next query and the registry save
    ''' follow the header sort. When no column is sorted, the previous values stay.
    ''' </summary>
    Private Sub DataGridPendenzArten_AfterSortChange(ByVal sender As Object, ByVal e As EventArgs)

        '# Spalte mit der sortiert wird markieren und Sortierrichtung
        If DataGridPendenzArten.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim scolSortedColumns As Infragistics.Win.UltraWinGrid.SortedColumnsCollection
            scolSortedColumns = DataGridPendenzArten.DisplayLayout.Bands(0).SortedColumns
            If scolSortedColumns.Count > 0 Then
                intSortExpression = CShort(scolSortedColumns(0).Index)
                If DataGridPendenzArten.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the list query with the current filter and order and opens its first row; with no rows
    ''' the form stays as it is.
    ''' </summary>
    Private Sub BtnFirst1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFirst1.Click
        Dim SqlString As String
        Dim myConnection As SqlConnection
        Dim cmdInsert As SqlCommand
        Dim myDataReader As SqlDataReader
        Dim bolFound As Boolean          'Suche nach Anfang.
        Dim strSuchName As String

        Cursor.Current = Cursors.AppStarting
        myConnection = New SqlConnection
        cmdInsert = New SqlCommand
        SqlString = SqlStringPendenzArten()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        '# Regal 
        Try
            cmdInsert.Connection = myConnection
            cmdInsert.CommandText = SqlString
            cmdInsert.Parameters.Add("@SucheArt", SqlDbType.VarChar).Value = TxtSucheArt.Text & "%"
            myDataReader = cmdInsert.ExecuteReader
            bolFound = False
            strSuchName = ""
            ' The loop body runs at most once: it takes the first name and leaves.
            Do While bolFound = False And myDataReader.Read()
                '# Name der Pendenzart (Feld 1 in SQL-Befehl)
                strSuchName = myDataReader.GetString(1)
                bolFound = True
                Exit Do
            Loop

            myDataReader.Close()

            '# Daten ans Formular übergeben
            If bolFound Then
                DatenLesen(strSuchName)
            End If

        Catch Exc As Exception
            MsgBox(Exc.Message, vbOKOnly Or vbCritical, "SIEMI")
        End Try

        myConnection.Close()
        myConnection.Dispose()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Walks the filtered, ordered rows, remembering the name just passed, until the current name
    ''' is found; it then opens the remembered one. With order A, B, C and C shown, B is opened.
    ''' When the current record is the first row, the start value (the current name) is reopened. If
    ''' the current name is not in the filtered set, nothing changes.
    ''' </summary>
    Private Sub BtnPrev1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPrev1.Click
        Dim SqlString As String
        Dim myConnection As SqlConnection
        Dim cmdInsert As SqlCommand
        Dim myDataReader As SqlDataReader
        Dim bolFound As Boolean          'Suche nach Anfang.
        Dim strSuchName As String

        Cursor.Current = Cursors.AppStarting
        myConnection = New SqlConnection
        cmdInsert = New SqlCommand
        SqlString = SqlStringPendenzArten()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        '# Regal 
        Try
            bolFound = False
            cmdInsert.Connection = myConnection
            cmdInsert.CommandText = SqlString
            cmdInsert.Parameters.Add("@SucheArt", SqlDbType.VarChar).Value = TxtSucheArt.Text & "%"
            myDataReader = cmdInsert.ExecuteReader
            strSuchName = TxtPendenzArt.Text.Trim
            ' Both sides are trimmed before the names are compared.
            Do While bolFound = False And myDataReader.Read()
                '# Gesuchter Name = aktueller Name
                If myDataReader.GetString(1).Trim = TxtPendenzArt.Text.Trim Then
                    bolFound = True
                    Exit Do
                Else
                    strSuchName = myDataReader.GetString(1)
                End If

            Loop

            myDataReader.Close()

            '# Daten ans Formular übergeben
            If bolFound Then
                DatenLesen(strSuchName)
            End If

        Catch Exc As Exception
            MsgBox(Exc.Message, vbOKOnly Or vbCritical, "SIEMI")
        End Try

        myConnection.Close()
        myConnection.Dispose()
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Finds the current name in the filtered, ordered rows and opens the row after it. If the
    ''' current record is the last row, the extra Read fails, bolFound stays False and nothing
    ''' changes.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNext1.Click
        Dim SqlString As String
        Dim myConnection As SqlConnection
        Dim cmdInsert As SqlCommand
        Dim myDataReader As SqlDataReader
        Dim bolFound As Boolean          'Suche nach Anfang.
        Dim strSuchName As String


        Cursor.Current = Cursors.AppStarting
        myConnection = New SqlConnection
        cmdInsert = New SqlCommand
        SqlString = SqlStringPendenzArten()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        '# Regal 
        Try
            cmdInsert.Connection = myConnection
            cmdInsert.CommandText = SqlString
            cmdInsert.Parameters.Add("@SucheArt", SqlDbType.VarChar).Value = TxtSucheArt.Text & "%"
            myDataReader = cmdInsert.ExecuteReader
            bolFound = False
            strSuchName = FncText(TxtPendenzArt.Text.Trim)
            Do While bolFound = False And myDataReader.Read()
                '# Name der Pendenzart (Feld 1 in SQL-Befehl)
                If (myDataReader.GetString(1).Trim = strSuchName) Then
                    ' A second Read inside the loop moves to the following row, whose name becomes
                    ' the target.
                    If myDataReader.Read() Then
                        strSuchName = myDataReader.GetString(1)
                        bolFound = True
                    End If
                    Exit Do
                End If
            Loop

            myDataReader.Close()

            '# Daten ans Formular übergeben
            If bolFound Then
                DatenLesen(strSuchName)
            End If

        Catch Exc As Exception
            MsgBox(Exc.Message, vbOKOnly Or vbCritical, "SIEMI")
        End Try

        myConnection.Close()
        myConnection.Dispose()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads every row of the filtered, ordered set and opens the last one whose id is not NULL; an
    ''' empty result leaves the form unchanged.
    ''' </summary>
    Private Sub BtnLast1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLast1.Click
        Dim SqlString As String
        Dim myConnection As SqlConnection
        Dim cmdInsert As SqlCommand
        Dim myDataReader As SqlDataReader
        Dim strSuchName As String


        Cursor.Current = Cursors.AppStarting
        myConnection = New SqlConnection
        cmdInsert = New SqlCommand
        SqlString = SqlStringPendenzArten()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        '# Regal holen
        Try
            cmdInsert.Connection = myConnection
            cmdInsert.CommandText = SqlString
            cmdInsert.Parameters.Add("@SucheArt", SqlDbType.VarChar).Value = TxtSucheArt.Text & "%"
            myDataReader = cmdInsert.ExecuteReader
            strSuchName = ""
            While myDataReader.Read()
                '# Name der Pendenzart (Feld 1 in SQL-Befehl)
                If Not myDataReader.IsDBNull(0) Then
                    strSuchName = myDataReader.GetString(1)
                End If
            End While

            myDataReader.Close()

            '# Daten ans Formular übergeben
            If strSuchName.Trim.Length > 0 Then
                DatenLesen(strSuchName)
            End If

        Catch Exc As Exception
            MsgBox(Exc.Message, vbOKOnly Or vbCritical, "SIEMI")
        End Try

        myConnection.Close()
        myConnection.Dispose()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' In Edit or Neu mode the caption is "Abbrechen". The form then returns to browse mode and
    ''' rereads the remembered record; for a new record, that is the one shown before BtnNeu1 or
    ''' BtnKopieren was pressed. Otherwise the window closes.
    ''' </summary>
    Private Sub BtnClose1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose1.Click
        If BtnClose1.Text = "Abbrechen" Then
            Seite1Sperren()
            DatenLesen(strPendenzArtenNameAlt)
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Serves two roles depending on its caption. "Speichern" saves and, on success, remembers the
    ''' saved name. "Neu" remembers the current name for Abbrechen, sets the id to 0, clears the
    ''' controls and enters "Neu" mode with navigation disabled.
    ''' </summary>
    Private Sub BtnNeu1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNeu1.Click

        If BtnNeu1.Text = "Speichern" Then
            If DatenSpeichern() Then
                '# Seite 2 verlassen
                strMode = ""
                strPendenzArtenNameAlt = TxtPendenzArt.Text
            End If
        Else
            strPendenzArtenNameAlt = FncText(TxtPendenzArt.Text.Trim)
            intPendenzArtenId = 0
            ' FelderNeu runs while strMode is still empty but with bolChange off, so its resets do
            ' not enter Edit mode. Once strMode is "Neu", Seite1Geaendert ignores further input.
            FelderNeu()
            strMode = "Neu"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
            BtnKopieren.Enabled = False

            TxtPendenzArt.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Deletes one type after confirmation. The name comes from the grid's active row (or first
    ''' row) when strTabWoher is "Seite1", and from the text box otherwise. The id is looked up
    ''' first, then the alphabetically preceding name is found so it can be shown afterwards.
    ''' Deletion is refused while mPendenzenListe still refers to the id.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelete1.Click
        Dim strSuchName As String
        Dim strLastName As String
        Dim intAnzahl As Integer
        Dim lngCounter As Integer
        Dim intArtId As Integer
        Dim strSQLDel As String
        Dim myConnection As SqlConnection
        Dim myAdapter As SqlDataAdapter
        Dim cmdDel As SqlCommand
        Dim cmdInsert As SqlCommand

        strLastName = ""
        '# Löschen von Menü Bearbeiten muss Aktuelle Pendenzart Name nehmen
        If strTabWoher = "Seite1" Then

            intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count

            '# Selektierte Zeile finden
            If DataGridPendenzArten.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzArten.ActiveRow) Then
                    lngCounter = DataGridPendenzArten.ActiveRow.Index
                End If
            End If

            If lngCounter >= 0 And lngCounter < intAnzahl Then
                strSuchName = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
            Else
                If intAnzahl > 0 Then
                    strSuchName = CType(DataGridPendenzArten.DisplayLayout.Rows(lngCounter).Cells(1).Value, String)
                Else
                    strSuchName = ""
                End If
            End If
        Else
            strSuchName = TxtPendenzArt.Text.Trim
        End If

        If strSuchName.Trim.Length = 0 Then
            MsgBox("Bitte eine Pendenzart wählen!", vbOKOnly Or vbExclamation, "SIEMI")
            Exit Sub
        End If

        '# PendenzId holen
        intArtId = PendenzArtenIdLesen(strSuchName)

        If MsgBox("Wollen Sie die Pendenzart '" & strSuchName & "' wirklich löschen?", MsgBoxStyle.YesNo, "SIEMI") = vbYes Then
            Cursor.Current = Cursors.AppStarting
            myConnection = New SqlConnection
            myAdapter = New SqlDataAdapter
            cmdDel = New SqlCommand
            cmdInsert = New SqlCommand
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            '# Vorherige Pendenzart suchen
            strSQLDel = "SELECT Art FROM mPendenzArten "
            strSQLDel += " ORDER BY Art"
            ' The predecessor search ignores the list filter and sort. With Alpha, Beta and Gamma,
            ' deleting Beta leaves Alpha to show, while deleting Alpha leaves none and the form is
            ' cleared. An error here only clears that name.
            Try
                Dim objdr As SqlDataReader
                Dim myOK As Boolean

                cmdDel.Connection = myConnection
                cmdDel.CommandText = strSQLDel
                objdr = cmdDel.ExecuteReader
                myOK = False
                If objdr.HasRows Then
                    ' The loop stops at the name being deleted; the last name passed before it is
                    ' the predecessor.
                    While Not myOK And objdr.Read()
                        If Not objdr.IsDBNull(0) Then
                            If objdr.GetString(0) = strSuchName Then
                                Exit While
                            Else
                                strLastName = objdr.GetString(0)
                            End If
                        End If
                    End While
                Else
                    strLastName = ""
                End If
                objdr.Close()
                cmdDel.Dispose()
            Catch Exc As Exception
                strLastName = ""
            End Try

            '# Prüfen, ob die Pendenzart noch in der Pendenzenliste verwendet wird
            Dim myBoolean As Boolean
            myBoolean = True
            ' Any referencing row in mPendenzenListe makes ExecuteScalar return its id, which
            ' stops the deletion. An error in this check also stops it.
            strSQLDel = "SELECT PendenzArtenId FROM mPendenzenListe "
            strSQLDel += " where PendenzArtenId = " & CType(intArtId, String)
            Try
                cmdDel.Connection = myConnection
                cmdDel.CommandText = strSQLDel
                If cmdDel.ExecuteScalar > 0 Then
                    MsgBox("Pendenzart wird noch in Pendenzenliste verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, "SIEMI")
                    myBoolean = False
                End If
            Catch Exc As Exception
                strLastName = ""
                MsgBox(Exc.Message, MsgBoxStyle.Critical, "SIEMI")
                myBoolean = False
            End Try
            '# Pendenzart ist noch in Liste vorhanden -> Löschen abbrechen
            If myBoolean Then
                '# Eintrag löschen Pendenz
                strSQLDel = "DELETE FROM mPendenzArten Where Art= @Art"
                ' The row is deleted by name. On failure, the message is shown and the handler
                ' leaves with the connection closed.
                Try
                    '#Lösche Eintrag
                    cmdInsert.Connection = myConnection
                    cmdInsert.CommandText = strSQLDel
                    cmdInsert.Parameters.Add("@Art", SqlDbType.VarChar).Value = strSuchName
                    cmdInsert.ExecuteNonQuery()
                    cmdInsert.Dispose()
                Catch ex As Exception
                    MsgBox("Fehler beim Löschen der Pendenzart: " & ex.Message, vbOKOnly Or vbExclamation, "SIEMI")
                    myConnection.Close()
                    myConnection.Dispose()
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End Try
                ' Shows the predecessor, or a cleared form if there was none.
                If strLastName.Trim.Length > 0 Then
                    DatenLesen(strLastName)
                Else
                    FelderNeu()
                End If
            End If

            myConnection.Close()
            myConnection.Dispose()
            Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Clears the filter and reloads every row.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAlle.Click
        Text = "Pendenzart bearbeiten"
        TxtSucheArt.Text = ""
        PopulateDataGridPendenzArten()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        DataGridPendenzArten_DoubleClick(sender, e)
    End Sub

    Private Sub TabControl1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.Resize
        GitterFormatieren()
    End Sub

    ''' <summary>
    ''' Applies the same placement rule as the first grid setup; it is reused when the tab control
    ''' is resized.
    ''' </summary>
    Public Sub GitterFormatieren()

        '# Grösse von GitterBox anpassen
        DataGridPendenzArten.Width = TabPage1.Width - 2 * (LblArt.Location.X)
        DataGridPendenzArten.Height = TabPage1.Height - 2 * (LblArt.Location.Y) - 30
        DataGridPendenzArten.Location = New Point(LblArt.Location.X, LblArt.Location.Y + 30)

    End Sub

    ''' <summary>
    ''' Starts a new record from the list tab by showing the detail tab and running the "Neu" branch
    ''' of BtnNeu1_Click.
    ''' </summary>
    Private Sub BtnNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNeu.Click
        TabControl1.SelectedTab = TabPage2
        BtnNeu1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Deletes the active grid row through BtnDelete1_Click, with strTabWoher set to "Seite1" only
    ''' for that call. It then requeries and selects the row above the old position: deleting at
    ''' index 3 selects index 2, and at index 0 nothing is selected. This happens whether or not the
    ''' deletion went ahead.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDel.Click
        Dim lngCounter As Integer

        If DataGridPendenzArten.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridPendenzArten.ActiveRow) Then
                lngCounter = DataGridPendenzArten.ActiveRow.Index
            End If
        End If

        strTabWoher = "Seite1"
        BtnDelete1_Click(sender, e)
        strTabWoher = "Seite2"
        PopulateDataGridPendenzArten()
        If lngCounter - 1 >= 0 Then
            DataGridPendenzArten.Rows(lngCounter - 1).Selected = True
            DataGridPendenzArten.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzArten.Rows(lngCounter - 1))
        End If
    End Sub

    ''' <summary>
    ''' Makes a late-bound SelectAll call on whichever editor received focus, so typing replaces its
    ''' whole content.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As EventArgs) Handles UneJahre.Enter, UneTage.Enter, UneAnzeigeTageVorher.Enter, UneMonate.Enter, CmbPrioritaet.Enter, TxtPendenzArt.Enter, TxtSucheArt.Enter
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Each change of the search text requeries the list.
    ''' </summary>
    Private Sub TxtSucheArt_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtSucheArt.ValueChanged
        PopulateDataGridPendenzArten()
        Text = "Pendenzart bearbeiten"
    End Sub

    ''' <summary>
    ''' Every edit to these detail controls goes through Seite1Geaendert, which decides whether Edit
    ''' mode starts.
    ''' </summary>
    Private Sub On_change(ByVal sender As Object, ByVal e As EventArgs) Handles UneTage.ValueChanged, CmbPrioritaet.SelectionChanged, UneJahre.ValueChanged, UneMonate.ValueChanged, UneAnzeigeTageVorher.ValueChanged, CbDauer.CheckedChanged, CbFristIntern.CheckedChanged, TxtPendenzArt.ValueChanged, CbProzentErledigt.CheckedChanged
        Seite1Geaendert()
    End Sub


    ''' <summary>
    ''' Splits the status bar into one sixth, four sixths minus 18, and one sixth of the form width;
    ''' at 1200 pixels that gives 200, 782 and 200. The grid is then resized in the same way as in
    ''' GitterFormatieren.
    ''' </summary>
    Private Sub FrmPendenzArten_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        ToolStripStatusLabel1.Width = Me.Width / 6
        ToolStripStatusLabel2.Width = ((Me.Width / 6) * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6
        DataGridPendenzArten.Width = TabPage1.Width - 2 * (LblArt.Location.X)
        DataGridPendenzArten.Height = TabPage1.Height - 2 * (LblArt.Location.Y) - 30
        DataGridPendenzArten.Location = New Point(LblArt.Location.X, LblArt.Location.Y + 30)

    End Sub


    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPendenzArt.AfterEnterEditMode, TxtSucheArt.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Check box changes enter Edit mode in the same way as On_change.
    ''' </summary>
    Private Sub On_checkedchanged(ByVal sender As Object, ByVal e As EventArgs) Handles CbPrioritaet.CheckedChanged, CbTageVorherAnzeigen.CheckedChanged, CbAusNachTage.CheckedChanged, CbFAllNr.CheckedChanged, CbJahr.CheckedChanged, CbMonat1.CheckedChanged, CbMonat2.CheckedChanged, CbWiederholung.CheckedChanged, CbDatumEingang.CheckedChanged, CbDatumErledigt.CheckedChanged, CbDatumErfassung.CheckedChanged
        Seite1Geaendert()
    End Sub

    '********************************************************************
    '# Comboboxen mit Inhalt füllen.
    '********************************************************************
    Private Sub PopulatePrioritaet()

        ' The list holds a blank, A to D, and then "001" to "999". Mid takes characters 2 to 4 of
        ' the numbers 1001 to 1999, so 1042 gives "042" with its leading zero. That makes 1004
        ' entries, and BtnKopieren_Click relies on their order when it restores the selection by
        ' index.
        CmbPrioritaet.Items.Clear()
        CmbPrioritaet.Items.Add(" ")
        CmbPrioritaet.Items.Add("A")
        CmbPrioritaet.Items.Add("B")
        CmbPrioritaet.Items.Add("C")
        CmbPrioritaet.Items.Add("D")

        Dim i As Short
        i = 1001
        Do While i <= 1999
            CmbPrioritaet.Items.Add(Mid(CType(i, String), 2, 3))

            i = CType(i + 1, Short)
        Loop

    End Sub

    ''' <summary>
    ''' Turns the shown record into a new unsaved copy. All detail values are captured, FelderNeu
    ''' clears the controls, and "Neu" mode is entered. The values are then written back with
    ''' "-Kopie" appended to the name. Because strMode is already "Neu", the change events raised by
    ''' the restore do not switch to Edit.
    ''' </summary>
    Private Sub BtnKopieren_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnKopieren.Click

        Dim bolDatumEingang As Boolean
        Dim bolDatumErfassung As Boolean
        Dim bolDatumErledigt As Boolean
        Dim bolPrioritaet As Boolean
        Dim shoPrioritaetIndex As Short
        Dim bolMonat1 As Boolean
        Dim bolMonat2 As Boolean
        Dim bolWiederholung As Boolean
        Dim shoWiederholungDef As Short
        Dim shoWiederholungAddJahre As Short
        Dim bolFAllNr As Boolean
        Dim bolJahr As Boolean
        Dim bolAusNachTage As Boolean
        Dim shoTage As Short
        Dim bolTageVorherAnzeigen As Boolean
        Dim shoAnzeigeTageVorher As Short
        Dim bolProzentErledigt As Boolean
        Dim bolFristIntern As Boolean
        Dim bolDauer As Boolean

        Dim strKopie As String

        ' The original name is remembered so Abbrechen returns to it, and id 0 makes
        ' DatenSpeichern insert rather than update.
        strPendenzArtenNameAlt = FncText(TxtPendenzArt.Text.Trim)
        intPendenzArtenId = 0
        strKopie = TxtPendenzArt.Text.Trim
        bolDatumEingang = CbDatumEingang.Checked
        bolDatumErfassung = CbDatumErfassung.Checked
        bolDatumErledigt = CbDatumErledigt.Checked
        bolPrioritaet = CbPrioritaet.Checked
        shoPrioritaetIndex = CType(CmbPrioritaet.SelectedIndex, Short)
        bolMonat1 = CbMonat1.Checked
        bolMonat2 = CbMonat2.Checked
        bolWiederholung = CbWiederholung.Checked
        shoWiederholungDef = UneMonate.Value
        shoWiederholungAddJahre = UneJahre.Value
        bolFAllNr = CbFAllNr.Checked
        bolJahr = CbJahr.Checked
        bolAusNachTage = CbAusNachTage.Checked
        shoTage = CType(UneTage.Value, Short)
        bolTageVorherAnzeigen = CbTageVorherAnzeigen.Checked
        shoAnzeigeTageVorher = CType(UneAnzeigeTageVorher.Value, Short)
        bolProzentErledigt = CbProzentErledigt.Checked
        bolFristIntern = CbFristIntern.Checked
        bolDauer = CbDauer.Checked
        FelderNeu()
        strMode = "Neu"
        BtnNeu1.Text = "Speichern"
        BtnClose1.Text = "Abbrechen"
        BtnDelete1.Enabled = False
        BtnPrev1.Enabled = False
        BtnNext1.Enabled = False
        BtnLast1.Enabled = False
        BtnFirst1.Enabled = False
        BtnKopieren.Enabled = False

        ' Names over 24 characters are cut to 24 before the 6-character suffix is added. A
        ' 30-character name therefore becomes 24 characters plus "-Kopie", 30 in all, which
        ' matches the size of the Art parameter in the insert.
        If strKopie.Length > 24 Then
            strKopie = Mid(strKopie, 1, 24) & "-Kopie"
        Else
            strKopie = strKopie.Trim & "-Kopie"
        End If
        TxtPendenzArt.Text = strKopie
        CbDatumEingang.Checked = bolDatumEingang
        CbDatumErfassung.Checked = bolDatumErfassung
        CbDatumErledigt.Checked = bolDatumErledigt
        CbPrioritaet.Checked = bolPrioritaet
        ' The saved index refers to the same list built by PopulatePrioritaet, so the copy gets
        ' the same priority entry.
        CmbPrioritaet.SelectedIndex = shoPrioritaetIndex
        CbMonat1.Checked = bolMonat1
        CbMonat2.Checked = bolMonat2
        CbWiederholung.Checked = bolWiederholung
        UneMonate.Value = shoWiederholungDef
        UneJahre.Value = shoWiederholungAddJahre
        CbFAllNr.Checked = bolFAllNr
        CbJahr.Checked = bolJahr
        CbAusNachTage.Checked = bolAusNachTage
        UneTage.Value = shoTage
        CbTageVorherAnzeigen.Checked = bolTageVorherAnzeigen
        UneAnzeigeTageVorher.Value = shoAnzeigeTageVorher
        CbProzentErledigt.Checked = bolProzentErledigt
        CbFristIntern.Checked = bolFristIntern
        CbDauer.Checked = bolDauer

        TxtPendenzArt.Focus()

    End Sub

    ''' <summary>
    ''' Clears the selection, then selects and scrolls to the first grid row whose displayed Art
    ''' text equals the given name. Without a match it selects the first row but leaves the active
    ''' row unchanged; with an empty grid nothing is selected.
    ''' </summary>
    Private Sub ZeileMarkieren(ByVal strSuche As String)

        Dim intCounter As Integer
        Dim intAnzahl As Integer

        intCounter = 0
        intAnzahl = CType(DataGridPendenzArten.BindingContext(DataGridPendenzArten.DataSource, DataGridPendenzArten.DataMember), CurrencyManager).Count
        While intCounter < intAnzahl AndAlso DataGridPendenzArten.Rows(intCounter).Cells(1).Text <> strSuche
            intCounter += 1
        End While
        '# Alle Rows demarkieren
        DataGridPendenzArten.Selected.Rows.Clear()
        If intCounter < intAnzahl Then
            DataGridPendenzArten.ActiveRow = DataGridPendenzArten.Rows(intCounter)
            ' ActiveRow is set as well, so later handlers that read ActiveRow.Index open this row.
            DataGridPendenzArten.Rows(intCounter).Selected = True
            DataGridPendenzArten.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzArten.Rows(intCounter))
            DataGridPendenzArten.Update()
        Else
            If intAnzahl > 0 Then
                DataGridPendenzArten.Rows(0).Selected = True
                DataGridPendenzArten.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzArten.Rows(0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' After closing, the MDI parent that implements IFormAction receives the closed window's title
    ''' through MdiFensterDarstellen. Any error, including a missing parent, is shown as a message.
    ''' </summary>
    Private Sub FrmPendenzArten_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) _
    Handles MyBase.FormClosed
        Try
            Dim myParent As IFormAction = GetMIDParent(Me.MdiParent)
            myParent.MdiFensterDarstellen(Me.Text)
        Catch Ex As Exception
            MsgBox(Ex.Message, vbInformation, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Each level that has a parent replaces its own result
    ''' with its parent's result, so only the top control of the chain decides. That control is
    ''' returned when it implements IFormAction; otherwise the result is Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim retValue As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            retValue = CType(ctrl, IFormAction)
        End If

        If Not (ctrl.Parent Is Nothing) Then
            retValue = GetMIDParent(ctrl.Parent)
        End If
        Return retValue

    End Function

    ''' <summary>
    ''' The help topic depends on the form name and the selected tab index, both of which are passed
    ''' to AktivesFensterHilfe.
    ''' </summary>
    Private Sub FrmPendenzArten_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Dim strHilfeID As String = AktivesFensterHilfe(Me.Name, CShort(TabControl1.SelectedIndex))
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHilfeID)
    End Sub

End Class
