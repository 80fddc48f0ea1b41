' Restores the user form's window position, size and state and the column widths of
' DataGridBenutzer and DataGridStatus from a per-user registry key on load, or applies fixed
' defaults. On closing it writes them back, unless FunkStop returns True, in which case the close
' is cancelled. Load then fills the grids; PopulateDataGrid builds the filtered, sorted query
' through SqlStringBenutzer, binds the result and applies the widths through FormatDataGrid. Grid
' events take the name in column 1 of the current row and hand it to DatenLesen, which fills the
' edit controls. The shared flag bolChange keeps the cell-change and width-change handlers quiet
' while code itself reshapes the grid.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports System.Globalization
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the stored layout, applies it to the form, colours the tab pages, then runs the status
    ''' grid setup, the combo and grid population and the page locking in a fixed order. bolChange
    ''' stays False until the end so grid events raised during setup load nothing.
    ''' </summary>
    Private Sub FrmBenutzer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim intTop As Int32
        Dim intLeft As Int32
        Dim intWidth As Int32
        Dim intHeight As Int32
        Dim state As Int32

        Dim MyKeyLocal As RegistryKey
        Dim strSoftware As String
        Dim strPfadReg As String

        strSoftware = gSoftware
        strPfadReg = gPfadREG

        ' From here on any runtime error in this procedure resumes at the Fehler label inside the
        ' Else branch, which applies the default layout.
        On Error GoTo Fehler
        'suchen ob im HKCU Einträge vorhanden sind
        If Not FuncRegistry("CurrentUser", "Benutzer", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "Benutzer", "Left", strSoftware) Then

            ' A value missing from the key comes back as Nothing, and CType turns Nothing into 0,
            ' so a missing width reads as 0.
            MyKeyLocal = Registry.CurrentUser.OpenSubKey(strPfadReg & "Benutzer", True)
            intLeft = CType(MyKeyLocal.GetValue("Left"), Int32)
            intTop = CType(MyKeyLocal.GetValue("Top"), Int32)
            intWidth = CType(MyKeyLocal.GetValue("Width"), Int32)
            intHeight = CType(MyKeyLocal.GetValue("Height"), Int32)
            state = CType(MyKeyLocal.GetValue("WindowState"), Int32)


            ' Indexes 1 to 3 match the visible columns 1 to 3 of DataGridBenutzer; column 0 is the
            ' hidden ID, so index 0 is not used.
            intSpalten(1) = CType(MyKeyLocal.GetValue("Spalte1w"), Int32)
            intSpalten(2) = CType(MyKeyLocal.GetValue("Spalte2w"), Int32)
            intSpalten(3) = CType(MyKeyLocal.GetValue("Spalte3w"), Int32)


            ' Indexes 1 to 13 hold the widths of DataGridStatus columns 1 to 13, in the same order
            ' that Closing writes them.
            intSpaltenStatus(1) = CType(MyKeyLocal.GetValue("Spalte1StatusW"), Int32)
            intSpaltenStatus(2) = CType(MyKeyLocal.GetValue("Spalte2StatusW"), Int32)
            intSpaltenStatus(3) = CType(MyKeyLocal.GetValue("Spalte3StatusW"), Int32)
            intSpaltenStatus(4) = CType(MyKeyLocal.GetValue("Spalte4StatusW"), Int32)
            intSpaltenStatus(5) = CType(MyKeyLocal.GetValue("Spalte5StatusW"), Int32)
            intSpaltenStatus(6) = CType(MyKeyLocal.GetValue("Spalte6StatusW"), Int32)
            intSpaltenStatus(7) = CType(MyKeyLocal.GetValue("Spalte7StatusW"), Int32)
            intSpaltenStatus(8) = CType(MyKeyLocal.GetValue("Spalte8StatusW"), Int32)
            intSpaltenStatus(9) = CType(MyKeyLocal.GetValue("Spalte9StatusW"), Int32)
            intSpaltenStatus(10) = CType(MyKeyLocal.GetValue("Spalte10StatusW"), Int32)
            intSpaltenStatus(11) = CType(MyKeyLocal.GetValue("Spalte11StatusW"), Int32)
            intSpaltenStatus(12) = CType(MyKeyLocal.GetValue("Spalte12StatusW"), Int32)
            intSpaltenStatus(13) = CType(MyKeyLocal.GetValue("Spalte13StatusW"), Int32)

            MyKeyLocal.Close()
            MyKeyLocal = Nothing

        Else
' Reached when no stored layout exists or through On Error; the key is closed if it was already
' opened.
Fehler:
            If MyKeyLocal IsNot Nothing Then MyKeyLocal.Close()
            intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            ' State 2 is the code for Normal, so a first start opens an 800 by 600 window at the
            ' top-left corner.
            state = 2
            'Spaltenbreiten voreinstellen
            intSpalten(1) = 200
            intSpalten(2) = 100
            intSpalten(3) = 100

            intSpaltenStatus(1) = 150
            intSpaltenStatus(2) = 300
            intSpaltenStatus(3) = 300
            intSpaltenStatus(4) = 50
            intSpaltenStatus(5) = 50
            intSpaltenStatus(6) = 50
            intSpaltenStatus(7) = 50
            intSpaltenStatus(8) = 50
            intSpaltenStatus(9) = 50
            intSpaltenStatus(10) = 50
            intSpaltenStatus(11) = 50
            intSpaltenStatus(12) = 50
            intSpaltenStatus(13) = 50

        End If

        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight

        ' The codes mirror those written in Closing: 0 Maximized, 1 Minimized, 2 Normal. A key
        ' that has Left but no WindowState value reads state 0, so the form opens maximized.
        Select Case state
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        ' myArrColorBackColor supplies alpha, red, green and blue in elements 0 to 3, in the order
        ' FromArgb expects.
        For i As Int16 = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages.Item(i).BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next i

        bolChange = False
        bolFormatStatus = False

        FormatStatusGrid()

        PopulateKurzz()

        PopulateStatus()

        ' Clearing the flag makes PopulateDataGrid run its one-time placement and handler wiring.
        bolFormatBenutzer = False
        PopulateDataGrid()

        FormatDataGrid()

        strMode = ""
        strTabWoher = "Seite2"

        Seite1Sperren()

        Seite2Sperren()
        TxtBenutzerName.Focus()
        ' From here on, cell and width changes made by the user are acted on.
        bolChange = True


    End Sub

    ''' <summary>
    ''' FunkStop decides whether closing may go ahead. If it returns True, the close is cancelled
    ''' and nothing is saved. The values are always written under gPfadREG, even when Load read them
    ''' from the gPfadRegVV path.
    ''' </summary>
    Private Sub FrmBenutzer_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing


        Dim MyKeyLocal As RegistryKey


        Dim blnStop As Boolean

        blnStop = FunkStop()

        If Not blnStop Then

            ' The current widths are taken from the grids themselves, so widths changed while
            ' bolChange was False are also saved.
            intSpalten(1) = CType(DataGridBenutzer.Columns(1).Width, Int32)
            intSpalten(2) = CType(DataGridBenutzer.Columns(2).Width, Int32)
            intSpalten(3) = CType(DataGridBenutzer.Columns(3).Width, Int32)

            intSpaltenStatus(1) = CType(DataGridStatus.Columns(1).Width, Int32)
            intSpaltenStatus(2) = CType(DataGridStatus.Columns(2).Width, Int32)
            intSpaltenStatus(3) = CType(DataGridStatus.Columns(3).Width, Int32)
            intSpaltenStatus(4) = CType(DataGridStatus.Columns(4).Width, Int32)
            intSpaltenStatus(5) = CType(DataGridStatus.Columns(5).Width, Int32)
            intSpaltenStatus(6) = CType(DataGridStatus.Columns(6).Width, Int32)
            intSpaltenStatus(7) = CType(DataGridStatus.Columns(7).Width, Int32)
            intSpaltenStatus(8) = CType(DataGridStatus.Columns(8).Width, Int32)
            intSpaltenStatus(9) = CType(DataGridStatus.Columns(9).Width, Int32)
            intSpaltenStatus(10) = CType(DataGridStatus.Columns(10).Width, Int32)
            intSpaltenStatus(11) = CType(DataGridStatus.Columns(11).Width, Int32)
            intSpaltenStatus(12) = CType(DataGridStatus.Columns(12).Width, Int32)
            intSpaltenStatus(13) = CType(DataGridStatus.Columns(13).Width, Int32)

            ' OpenSubKey does not create a key, so the Benutzer key under gPfadREG must already
            ' exist at this point.
            MyKeyLocal = Registry.CurrentUser.OpenSubKey(gPfadREG & "Benutzer", True)

            MyKeyLocal.SetValue("Top", Me.Top)
            MyKeyLocal.SetValue("Left", Me.Left)
            MyKeyLocal.SetValue("Width", Me.Width)
            MyKeyLocal.SetValue("Height", Me.Height)

            ' Uses the same encoding that Load decodes: 0 Maximized, 1 Minimized, 2 Normal.
            If Me.WindowState = FormWindowState.Maximized Then
                MyKeyLocal.SetValue("WindowState", 0)
            ElseIf Me.WindowState = FormWindowState.Minimized Then
                MyKeyLocal.SetValue("WindowState", 1)
            ElseIf Me.WindowState = FormWindowState.Normal Then
                MyKeyLocal.SetValue("WindowState", 2)
            End If

            MyKeyLocal.SetValue("Spalte1w", intSpalten(1))
            MyKeyLocal.SetValue("Spalte2w", intSpalten(2))
            MyKeyLocal.SetValue("Spalte3w", intSpalten(3))

            MyKeyLocal.SetValue("Spalte1StatusW", intSpaltenStatus(1))
            MyKeyLocal.SetValue("Spalte2StatusW", intSpaltenStatus(2))
            MyKeyLocal.SetValue("Spalte3StatusW", intSpaltenStatus(3))
            MyKeyLocal.SetValue("Spalte4StatusW", intSpaltenStatus(4))
            MyKeyLocal.SetValue("Spalte5StatusW", intSpaltenStatus(5))
            MyKeyLocal.SetValue("Spalte6StatusW", intSpaltenStatus(6))
            MyKeyLocal.SetValue("Spalte7StatusW", intSpaltenStatus(7))
            MyKeyLocal.SetValue("Spalte8StatusW", intSpaltenStatus(8))
            MyKeyLocal.SetValue("Spalte9StatusW", intSpaltenStatus(9))
            MyKeyLocal.SetValue("Spalte10StatusW", intSpaltenStatus(10))
            MyKeyLocal.SetValue("Spalte11StatusW", intSpaltenStatus(11))
            MyKeyLocal.SetValue("Spalte12StatusW", intSpaltenStatus(12))
            MyKeyLocal.SetValue("Spalte13StatusW", intSpaltenStatus(13))
            MyKeyLocal.Close()

        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads DataGridBenutzer from the database. When TxtBenutzer holds a name, the query first
    ''' runs once to find that name's position in the result and stores it in intZeilenNr.
    ''' Afterwards the table is filled, bound, counted in the status bar and formatted.
    ''' </summary>
    Private Sub PopulateDataGrid()

        Dim bolStatus As Boolean

        Dim dtTable As DataTable
        Dim iCount As Int32

        Dim myConnection As New SqlClient.SqlConnection


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

        ' The first call places the grid inside TabPage1, formats it and wires its handlers. The
        ' flag keeps AddHandler from running again, which would make each handler fire once per
        ' registration.
        If Not bolFormatBenutzer Then
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridBenutzer)
            ' The label's offset serves as the margin. Example: a label at (12, 10) on a 600 by
            ' 400 page gives a grid 576 wide and 350 high (400 - 20 - 30), placed at (12, 40).
            DataGridBenutzer.Width = TabPage1.Width - (2 * LblBenutzer.Location.X)
            DataGridBenutzer.Height = TabPage1.Height - (2 * LblBenutzer.Location.Y) - 30
            DataGridBenutzer.Location = New System.Drawing.Point(LblBenutzer.Location.X, (LblBenutzer.Location.Y + 30))

            DataGridFormatieren(DataGridBenutzer)
            AddHandler DataGridBenutzer.DoubleClick, AddressOf DataGridBenutzer_DoubleClick
            AddHandler DataGridBenutzer.MouseDown, AddressOf DataGridBenutzer_MouseDown
            AddHandler DataGridBenutzer.CurrentCellChanged, AddressOf DataGridBenutzer_CurrentCellChanged
            AddHandler DataGridBenutzer.Scroll, AddressOf DataGridBenutzer_Scroll
            AddHandler DataGridBenutzer.ColumnWidthChanged, AddressOf DataGridBenutzer_ColumnWidthChanged

            DataGridBenutzer.Show()

            ' Sort column 0 falls to the default ORDER BY in SqlStringBenutzer.
            intSortExpression = 0
            strSortDirection = "ASC"

            bolFormatBenutzer = True
        End If

        TxtBenutzerName.Text = FncText(TxtBenutzerName.Text)

        'Sql-Anweisung zusammenbauen
        sqlString = SqlStringBenutzer()

        myConnection.ConnectionString = myConnectionString

        myConnection.Open()

        If TxtBenutzer.Text.Trim.Length > 0 Then
            Dim myCommand As New SqlClient.SqlCommand
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = sqlString
                ' The appended "%" turns the LIKE into a prefix match. The parameter is only
                ' referenced when SqlStringBenutzer added the name filter.
                myCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar).Value = TxtBenutzerName.Text.Trim & "%"

                Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()

                ' Counts the rows before the first row whose name equals TxtBenutzer. With rows
                ' Anna, Bert, Carl and TxtBenutzer "Bert" the result is 1; with no match it ends
                ' as the number of rows read.
                intZeilenNr = 0
                While myReader.Read
                    If myReader.GetString(1).Trim = TxtBenutzer.Text.Trim Then
                        Exit While
                    End If

                    intZeilenNr += 1
                End While

                myReader.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

        End If

        ' Create the DataAdapter
        Dim mySqlDataAdapter As New SqlClient.SqlDataAdapter
        ' The adapter's own SELECT is replaced below by sqlString, so the grid shows the joined
        ' columns rather than only BenutzerID and BenutzerName.
        mySqlDataAdapter = CreateSqlDataAdapterBenutzer(myConnection)

        'Set the command text (stored procedure name or SQL statement)
        mySqlDataAdapter.SelectCommand.CommandText = sqlString
        mySqlDataAdapter.SelectCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar).Value = TxtBenutzerName.Text.Trim & "%"

        mySqlDataAdapter.SelectCommand.ExecuteReader()
        mySqlDataAdapter.SelectCommand.Connection.Close()

        dtTable = New DataTable
        dtTable.Locale = CultureInfo.InvariantCulture
        ' Fill opens the closed connection itself and closes it again, and returns the number of
        ' rows added. Example: 0 shows "Keine Einträge gefunden", 1 shows "1 Eintrag gefunden" and
        ' 5 shows "5 Einträge gefunden".
        iCount = mySqlDataAdapter.Fill(dtTable)
        DataGridBenutzer.DataSource = dtTable

        If iCount = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf iCount > 1 Then
            ToolStripStatusLabel2.Text = iCount & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = iCount & " Eintrag gefunden"
        End If

        myConnection.Close()

        ' bolChange is switched off only while FormatDataGrid sets the widths, so the width-change
        ' handler does not write them back into intSpalten. The previous value is then restored.
        bolStatus = bolChange
        bolChange = False
        FormatDataGrid()
        bolChange = bolStatus

    End Sub

    ''' <summary>
    ''' Builds an adapter whose four commands read and write BenutzerID and BenutzerName of
    ''' mBenutzer on the given connection. AddWithKey makes Fill also load primary key information.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapterBenutzer(ByVal connection As _
        SqlClient.SqlConnection) As SqlClient.SqlDataAdapter

        Dim dataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
        dataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        dataAdapter.SelectCommand = New SqlClient.SqlCommand("SELECT BenutzerID, " & _
            "BenutzerName FROM mBenutzer", connection)


        dataAdapter.InsertCommand = New SqlClient.SqlCommand("INSERT INTO mBenutzer " & _
            "(BenutzerID, BenutzerName) VALUES (@BenutzerID, @BenutzerName)", connection)


        dataAdapter.UpdateCommand = New SqlClient.SqlCommand("UPDATE mBenutzer " & _
            "SET BenutzerID = @BenutzerID, BenutzerName = @BenutzerName " & _
            "WHERE BenutzerID = @oldBenutzerID", connection)


        dataAdapter.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM mBenutzer " & _
            "WHERE BenutzerID = @BenutzerID", connection)


        ' Add parameters.
        dataAdapter.InsertCommand.Parameters.Add("@BenutzerID", SqlDbType.Int, 4, "BenutzerID")
        ' BenutzerName is declared as VarChar of size 6 for both insert and update.
        dataAdapter.InsertCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 6, "BenutzerName")


        dataAdapter.UpdateCommand.Parameters.Add("@BenutzerID", SqlDbType.Int, 4, "BenutzerID")
        dataAdapter.UpdateCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 6, "BenutzerName")
        ' Taking the Original row version lets an update find the row by its old ID even when
        ' BenutzerID itself was changed.
        dataAdapter.UpdateCommand.Parameters.Add("@oldBenutzerID", SqlDbType.Int, 4, "BenutzerID").SourceVersion = DataRowVersion.Original

        dataAdapter.DeleteCommand.Parameters.Add("@BenutzerID", SqlDbType.Int, 4, "BenutzerID").SourceVersion = DataRowVersion.Original

        Return dataAdapter

    End Function

    ''' <summary>
    ''' Builds the grid query. The inner join with mMitarbeiter drops users without a matching
    ''' employee, while the left join keeps users without a status, with StatusName as NULL.
    ''' </summary>
    Private Function SqlStringBenutzer() As String

        Dim strString As String
        strString = "SELECT mBenutzer.BenutzerId, mBenutzer.BenutzerName, mMitarbeiter.Kurzzeichen, " & _
                    "mStatus.StatusName, mStatus.StatusId, mMitarbeiter.MitarbeiterId " & _
                    "FROM mBenutzer INNER JOIN mMitarbeiter ON mBenutzer.MitarbeiterId = mMitarbeiter.MitarbeiterId " & _
                    "LEFT OUTER JOIN mStatus ON mBenutzer.StatusId = mStatus.StatusId " & _
                    "WHERE"

        ' "WHERE" is followed by the name filter and "AND" only when a name was typed; the company
        ' condition always closes the WHERE clause.
        If TxtBenutzerName.Text.Trim.Length > 0 Then
            strString = strString & " mBenutzer.BenutzerName like @BenutzerName AND"
        End If

        strString = strString & " mBenutzer.FirmaId = " & gFirma

        'sortieren

        Select Case intSortExpression
            ' Cases 1 to 3 are the grid column indexes set by a header click. Example: clicking
            ' Kurzzeichen while it is sorted ascending yields "ORDER BY mMitarbeiter.Kurzzeichen
            ' DESC, mBenutzer.BenutzerName".
            Case 1
                strString = strString & " ORDER BY  mBenutzer.BenutzerName " & strSortDirection & ", " & "mMitarbeiter.Kurzzeichen"
            Case 2
                strString = strString & " ORDER BY mMitarbeiter.Kurzzeichen " & strSortDirection & ", " & "mBenutzer.BenutzerName"
            Case 3
                strString = strString & " ORDER BY mStatus.StatusName " & strSortDirection & ", " & "mBenutzer.BenutzerName"
            Case Else
                strString = strString & " ORDER BY  mBenutzer.BenutzerName , " & "mMitarbeiter.Kurzzeichen"
        End Select

        SqlStringBenutzer = strString


    End Function

    ''' <summary>
    ''' Column indexes follow the select list: 0 BenutzerId, 1 BenutzerName, 2 Kurzzeichen, 3
    ''' StatusName, 4 StatusId and 5 MitarbeiterId. Only 1 to 3 are shown. Before the first binding,
    ''' ColumnCount is 0 and nothing happens.
    ''' </summary>
    Private Sub FormatDataGrid()

        Dim dtg As DataGridView

        dtg = DataGridBenutzer

        If DataGridBenutzer.ColumnCount > 0 Then

            dtg.Columns(0).Visible = False

            dtg.Columns(1).HeaderText = "Benutzer"
            ' Setting Width raises ColumnWidthChanged, which is why callers clear bolChange before
            ' calling here.
            dtg.Columns(1).Width = intSpalten(1)

            dtg.Columns(2).HeaderText = "Kurzzeichen"
            dtg.Columns(2).Width = intSpalten(2)

            dtg.Columns(3).HeaderText = "Status"
            dtg.Columns(3).Width = intSpalten(3)

            dtg.Columns(4).Visible = False
            dtg.Columns(5).Visible = False

        End If

        dtg = Nothing

    End Sub

    ''' <summary>
    ''' Loads the double-clicked row's user into the edit controls and switches to the second tab.
    ''' The tab switch and button setup happen even when no valid row is current.
    ''' </summary>
    Private Sub DataGridBenutzer_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim MaxZahl As Int32
        Dim intZeileClick As Int32
        Dim strSuche As String

        '*** Find out how many rows the dataGrid has
        MaxZahl = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count
        ' The row index is checked against the bound row count, so a current cell of -1 or one
        ' outside the bound rows is skipped.
        intZeileClick = DataGridBenutzer.CurrentCellAddress.Y

        '*** Allow scrolling only if there are enough rows
        If intZeileClick >= 0 And intZeileClick < MaxZahl Then
            'Zeile steht im selektierten oder markierten Bereich
            strSuche = CType(DataGridBenutzer.Item(1, intZeileClick).Value, String)
            DatenLesen(strSuche)
        End If

        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""
        Me.CancelButton = BtnClose1
        Me.AcceptButton = BtnNeu1


    End Sub

    ''' <summary>
    ''' Acts only while bolChange is True. DatenLesen clears the flag itself, so filling the
    ''' controls does not start another load.
    ''' </summary>
    Private Sub DataGridBenutzer_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)

        If bolChange Then

            Dim MaxZahl As Int32
            Dim intZeileClick As Int32
            Dim strSuche As String

            '*** Find out how many rows the dataGrid has
            MaxZahl = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count
            intZeileClick = DataGridBenutzer.CurrentCellAddress.Y

            '*** Allow scrolling only if there are enough rows
            If intZeileClick >= 0 And intZeileClick < MaxZahl Then
                'Zeile steht im selektierten oder markierten Bereich
                strSuche = CType(DataGridBenutzer.Item(1, intZeileClick).Value, String)
                DatenLesen(strSuche)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A click on a column header records that column and a direction opposite to the grid's
    ''' current SortOrder: none gives ASC, Ascending gives DESC, Descending gives ASC. The values
    ''' take effect at the next SqlStringBenutzer call.
    ''' </summary>
    Private Sub DataGridBenutzer_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        Dim Info As DataGridView.HitTestInfo = DataGridBenutzer.HitTest(e.X, e.Y)

        If Info.Type = DataGridViewHitTestType.ColumnHeader Then       'Mouse click on ColumnHeader
            intSortExpression = CType(Info.ColumnIndex, Int16)     'column to sort by
            If CType(DataGridBenutzer.SortOrder, Int32) = 0 Then
                strSortDirection = "ASC"
            Else
                If DataGridBenutzer.SortOrder = SortOrder.Ascending Then
                    strSortDirection = "DESC"
                Else
                    strSortDirection = "ASC"
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Loads the current row whenever rows are selected; unlike CurrentCellChanged, this handler
    ''' does not check bolChange.
    ''' </summary>
    Private Sub DataGridBenutzer_Scroll(ByVal sender As Object, ByVal e As EventArgs)

        If DataGridBenutzer.SelectedRows.Count > 0 Then

            Dim MaxZahl As Int32
            Dim intZeileClick As Int32
            Dim strSuche As String

            '*** Find out how many rows the dataGrid has
            MaxZahl = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count
            intZeileClick = DataGridBenutzer.CurrentCellAddress.Y

            '*** Allow scrolling only if there are enough rows
            If intZeileClick >= 0 And intZeileClick < MaxZahl Then
                'Zeile steht im selektierten oder markierten Bereich
                strSuche = CType(DataGridBenutzer.Item(1, intZeileClick).Value, String)
                DatenLesen(strSuche)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The handler is declared with EventArgs, so it casts to DataGridViewColumnEventArgs to reach
    ''' the column. Column 0 is ignored, and the widths of columns 1 to 3 are later saved by
    ''' Closing.
    ''' </summary>
    Private Sub DataGridBenutzer_ColumnWidthChanged(ByVal sender As Object, ByVal e As EventArgs)

        If bolChange Then
            Dim intSpalte As Int32 = CType(e, DataGridViewColumnEventArgs).Column.Index
            If intSpalte > 0 Then
                intSpalten(intSpalte) = DataGridBenutzer.Columns(intSpalte).Width

            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the edit controls for the user whose name matches strSuche within company gFirma.
    ''' Without wildcards, the LIKE matches the name as written. If several rows match, the last one
    ''' read wins. If none match, the controls keep their earlier values.
    ''' </summary>
    Private Sub DatenLesen(ByVal strSuche As String)

        ' Handlers that check bolChange ignore the control assignments below.
        bolChange = False
        ' Each apostrophe is bracketed so LIKE matches it literally: "O'Neil" is searched as "O[']Neil".
        strSuche = Replace(strSuche, "'", "[']")

        Dim strSqlString As String
        strSqlString = "SELECT mBenutzer.BenutzerId, mBenutzer.BenutzerName, mMitarbeiter.Kurzzeichen, " & _
                    "mStatus.StatusName, mStatus.StatusId, mMitarbeiter.MitarbeiterId,mBenutzer.Passwort " & _
                    "FROM mBenutzer INNER JOIN mMitarbeiter ON mBenutzer.MitarbeiterId = mMitarbeiter.MitarbeiterId " & _
                    "Left Outer JOIN mStatus ON mBenutzer.StatusId = mStatus.StatusId " & _
                    "WHERE mBenutzer.BenutzerName LIKE @BenutzerName " & _
                    " And mBenutzer.FirmaId = @FirmaId "


        'Connection definieren
        Dim myConnection As New SqlClient.SqlConnection
        myConnection.ConnectionString = myConnectionString

        'Connection öffnen
        myConnection.Open()

        Dim myCommand As New SqlClient.SqlCommand
        myCommand.Connection = myConnection
        myCommand.CommandText = strSqlString

        myCommand.Parameters.Add(New SqlClient.SqlParameter("@FirmaId", SqlDbType.Int, 4, "FirmaId")).Value = gFirma
        myCommand.Parameters.Add(New SqlClient.SqlParameter("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName")).Value = strSuche

        Dim myReader As SqlClient.SqlDataReader

        Try
            myReader = myCommand.ExecuteReader()
            While myReader.Read

                If myReader.IsDBNull(0) Then
                    ' A NULL ID is stored as 0 in intBenutzerId.
                    intBenutzerId = 0
                Else
                    intBenutzerId = myReader.GetInt32(0)
                End If

                If myReader.IsDBNull(1) Then
                    TxtBenutzer.Text = ""
                Else
                    TxtBenutzer.Text = myReader.GetString(1)
                End If


                If myReader.IsDBNull(2) Then
                    ' The combos are set by their display text, with an empty value when the join
                    ' yielded NULL.
                    CmbKurzz.Value = ""
                Else
                    CmbKurzz.Value = myReader.GetString(2)
                End If

                If myReader.IsDBNull(3) Then
                    CmbStatus.Value = ""
                Else
                    CmbStatus.Value = myReader.GetString(3)
                End If

                ' Both password boxes receive the same fixed text; the Passwort column selected by
                ' the query is not read into them.
                TxtPasswort.Text = "xxx@56"
                TxtPasswortW.Text = "xxx@56"

            End While

            myReader.Close()

            ' Both names start equal to the loaded user name; the window title below uses
            ' strBenutzerMut.
            strBenutzerAlt = TxtBenutzer.Text
            strBenutzerMut = strBenutzerAlt

        Catch myException As SqlClient.SqlException

            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Die Verbindung schließen und freigeben
        myConnection.Close()
        myConnection.Dispose()

        ' Sets bolChange to True rather than restoring its earlier value, so the grid handlers are
        ' active after any load.
        bolChange = True

        Me.Text = "Benutzer bearbeiten - " & strBenutzerMut

    End Sub


End Class
