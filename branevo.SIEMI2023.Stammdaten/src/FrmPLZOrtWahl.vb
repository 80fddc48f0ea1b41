' A dialog that runs a caller-supplied query for postal codes or place names, shows the rows in a
' grid and hands the chosen postal code and place back through the public fields. Before showing
' it, the caller sets strSQL and either strOrt or strPLZ. Load restores the window geometry and
' column widths from the registry, or uses defaults, then builds the grid, fills it and formats
' it. Double-clicking a row or pressing OK copies that row into strPLZ and strOrt and closes with
' OK. Closing writes the geometry and column widths back to the registry.
Imports branevo.SIEMI2023.Common

Public Class FrmPLZOrtWahl
    Public strSQL As String
    ''' <summary>
    ''' Search input on entry. The current row keeps overwriting strPLZ and strOrt, so after Abort
    ''' they hold the last highlighted row rather than the original search.
    ''' </summary>
    Public strPLZ As String
    Public strOrt As String

    ''' <summary>
    ''' Widths of grid columns 0 to 2, loaded in Load, applied by FormatDataGrid and saved on
    ''' closing. Elements 3 and 4 are never used.
    ''' </summary>
    Private ReadOnly intSpalten(4) As Integer
    Private bolFormatGrid As Boolean
    Public DataGridPLZOrt As New DataGridView


    Private Sub FrmPLZOrtWahl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim reg As Microsoft.Win32.RegistryKey

        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        ' Any error while reading the registry jumps to NimmVorgabewerte, which sets the defaults.
        On Error GoTo NimmVorgabewerte
        ' If the check under the SIEMI2023 name fails, the alternative software name and registry
        ' path are tried instead.
        If Not FuncRegistry("CurrentUser", "PLZOrtWahl", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "PLZOrtWahl", "Left", strSoftware) Then
            reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "PLZOrtWahl", True)
            On Error GoTo NimmVorgabewerte
            intLeft = CType(reg.GetValue("Left"), Integer)
            intTop = CType(reg.GetValue("Top"), Integer)
            intWidth = CType(reg.GetValue("Width"), Integer)
            intHeight = CType(reg.GetValue("Height"), Integer)
            intSpalten(0) = CType(reg.GetValue("Spalte0w"), Integer)
            intSpalten(1) = CType(reg.GetValue("Spalte1w"), Integer)
            intSpalten(2) = CType(reg.GetValue("Spalte2w"), Integer)
            reg.Close()
            reg = Nothing
        Else
' Reached by the Else branch and by the error jump. Column 0 defaults to 0 because it is hidden.
NimmVorgabewerte:
            intLeft = 0
            intTop = 0
            intWidth = 700
            intHeight = 500
            intSpalten(0) = 0
            intSpalten(1) = 50
            intSpalten(2) = 200
        End If

        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight
        ' The four array elements are passed as alpha, red, green and blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' False makes PopulateDataGrid add the grid to the form and wire its events.
        bolFormatGrid = False
        PopulateDataGrid()
        FormatDataGrid()
    End Sub

    Private Sub FrmPLZOrtWahl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Captures the widths as the user left them, so the next Load restores them.
        intSpalten(0) = DataGridPLZOrt.Columns(0).Width
        intSpalten(1) = DataGridPLZOrt.Columns(1).Width
        intSpalten(2) = DataGridPLZOrt.Columns(2).Width
        ' Im Gegensatz zum Save-Vorgang müssen die Koordinaten geholt werden
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "PLZOrtWahl", True)
        reg.SetValue("Top", Me.Top)
        reg.SetValue("Left", Me.Left)
        reg.SetValue("Width", Me.Width)
        reg.SetValue("Height", Me.Height)
        reg.SetValue("Spalte0w", intSpalten(0))
        reg.SetValue("Spalte1w", intSpalten(1))
        reg.SetValue("Spalte2w", intSpalten(2))
        reg.Close()
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        DataGridPLZOrt_DoubleClick(sender, e)
    End Sub

    Sub PopulateDataGrid()
        Dim sConnection As New SqlClient.SqlConnection()

        If Not bolFormatGrid Then
            Me.Controls.Add(DataGridPLZOrt)
            ' The grid is sized from the OK button's position. For example, a 700×500 form with OK
            ' at (12,10) and height 23 gives a grid of 652 wide by 500−20−92 = 388 high, placed at
            ' (12,40).
            DataGridPLZOrt.Width = Me.Width - 4 * Me.BtnOK.Location.X
            DataGridPLZOrt.Height = Me.Height - 2 * Me.BtnOK.Location.Y - 4 * Me.BtnOK.Height
            DataGridPLZOrt.Location = New Point(BtnOK.Location.X, BtnOK.Location.Y + 30)
            DataGridPLZOrt.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
            ModuleTools.DataGridFormatieren(DataGridPLZOrt)
            AddHandler DataGridPLZOrt.DoubleClick, AddressOf DataGridPLZOrt_DoubleClick
            AddHandler DataGridPLZOrt.CurrentCellChanged, AddressOf DataGridPLZOrt_CurrentCellChanged
            DataGridPLZOrt.Show()
        End If

        ' Formularfelder aufbauen --------------------------------
        sConnection.ConnectionString = myConnectionString
        sConnection.Open()

        Dim da As New SqlClient.SqlDataAdapter
        da = CreateSqlDataAdapter(sConnection)
        da.SelectCommand.CommandText = strSQL

        ' je nach PLZ-Suche oder Ortsnamen-Suche
        If strOrt.Length > 0 Then
            da.SelectCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt
        Else
            da.SelectCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ
        End If

        da.SelectCommand.ExecuteReader()
        da.SelectCommand.Connection.Close()

        ' create, fill data table with SQL SELECT results ----------
        Dim dt As New DataTable

        dt.Locale = System.Globalization.CultureInfo.InvariantCulture

        ' Fill opens the connection closed above and closes it again. It returns the number of
        ' rows added.
        Dim rows As Integer = da.Fill(dt)
        ' Bound once filled: Mono's grid makes no columns for a table that gets them after binding.
        DataGridPLZOrt.DataSource = dt
        ' The status text is worded by count: 0 gives "Keine Einträge gefunden", 1 gives "1
        ' Eintrag gefunden", 3 gives "3 Einträge gefunden".
        If rows = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        Else
            If rows > 1 Then
                ToolStripStatusLabel2.Text = rows & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = rows & " Eintrag gefunden"
            End If
        End If

        ' release connection after all data retrieved
        sConnection.Close()
        FormatDataGrid()
    End Sub

    ''' <summary>
    ''' Builds an adapter whose commands all share the given connection. PopulateDataGrid keeps only
    ''' the select command and replaces its text with strSQL.
    ''' </summary>
    Shared Function CreateSqlDataAdapter( _
        ByVal connection As SqlClient.SqlConnection) _
        As SqlClient.SqlDataAdapter

        ' create and initialize the DataAdapter
        Dim da As New SqlClient.SqlDataAdapter
        ' AddWithKey makes Fill load primary-key information into the DataTable as well as the
        ' column layout.
        da.MissingSchemaAction = MissingSchemaAction.AddWithKey
        da.SelectCommand = New SqlClient.SqlCommand( _
            "SELECT Id, Ort FROM dPost", connection)
        da.InsertCommand = New SqlClient.SqlCommand( _
            "INSERT INTO dPost (Id, Ort) VALUES (@Id, @Ort)", connection)
        da.UpdateCommand = New SqlClient.SqlCommand( _
            "UPDATE dPost SET TextKonservenID = @ID, Ort = @Ort " & _
            "WHERE ID = @oldID", connection)
        da.DeleteCommand = New SqlClient.SqlCommand( _
            "DELETE FROM dPost WHERE ID = @Id", connection)

        ' Add insert parameters.
        da.InsertCommand.Parameters.Add("@ID", SqlDbType.Int, 4, "ID")
        da.InsertCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort")

        ' Add update parameters.
        da.UpdateCommand.Parameters.Add("@ID", SqlDbType.Int, 4, "ID")
        da.UpdateCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort")
        Dim param As SqlClient.SqlParameter
        param = da.UpdateCommand.Parameters.Add( _
            "@oldID", SqlDbType.Int, 4, "ID")

        ' The Original row version makes @oldID match the ID as it was loaded, even if the ID was
        ' edited afterward.
        param.SourceVersion = DataRowVersion.Original

        ' Add delete parameters.
        param = da.DeleteCommand.Parameters.Add( _
            "@ID", SqlDbType.Int, 4, "ID")
        param.SourceVersion = DataRowVersion.Original

        Return da

    End Function

    ''' <summary>
    ''' Also called by BtnOK_Click. The row count comes from the grid's binding manager.
    ''' DialogResult None keeps the dialog open after the warning.
    ''' </summary>
    Private Sub DataGridPLZOrt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim liRow As Integer
        Dim maxrows As Integer

        Cursor.Current = Cursors.AppStarting
        maxrows = Me.DataGridPLZOrt.BindingContext.Item(Me.DataGridPLZOrt.DataSource, _
                   Me.DataGridPLZOrt.DataMember).Count
        liRow = DataGridPLZOrt.CurrentCellAddress.Y
        ' With no current cell but at least one row, the first row is chosen and shown as
        ' selected. The current cell goes to column 1 because column 0 is hidden.
        If liRow < 0 And maxrows > 0 Then
            liRow = 0
            DataGridPLZOrt.CurrentCell = DataGridPLZOrt.Rows(0).Cells(1)
            DataGridPLZOrt.Rows(0).Selected = True
        End If

        If liRow >= 0 And liRow < maxrows Then
            ' Column 1 holds the PLZ and column 2 holds the Ort. Column 0 is the hidden ID.
            strPLZ = DataGridPLZOrt.Item(1, liRow).Value
            strOrt = DataGridPLZOrt.Item(2, liRow).Value
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.None
            MsgBox("Bitte zuerst eine Ortschaft wählen!", _
                   MsgBoxStyle.Exclamation, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Keeps strPLZ and strOrt in step with the highlighted row as the user moves through the grid.
    ''' </summary>
    Private Sub DataGridPLZOrt_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim liRow As Integer
        Dim maxrows As Integer

        maxrows = Me.DataGridPLZOrt.BindingContext.Item(Me.DataGridPLZOrt.DataSource, _
                   Me.DataGridPLZOrt.DataMember).Count
        liRow = DataGridPLZOrt.CurrentCellAddress.Y
        ' Skips the empty grid and the no-current-cell state, where the row index is −1.
        If liRow >= 0 And liRow < maxrows And maxrows > 0 Then
            ' ---------Icon-Anpassung------------------------
            Cursor.Current = Cursors.AppStarting
            ' ------------------------------------------------
            strPLZ = DataGridPLZOrt.Item(1, liRow).Value
            strOrt = DataGridPLZOrt.Item(2, liRow).Value

            ' ---------Icon-Anpassung------------------------
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until the grid has columns. Once they exist, at least three are required.
    ''' </summary>
    Sub FormatDataGrid()
        Dim dg As DataGridView
        dg = DataGridPLZOrt
        If dg.ColumnCount > 0 Then
            dg.Columns(0).HeaderText = "ID"
            ' The stored width can be 0, and DataGridView rejects widths below MinimumWidth.
            ' Math.Max raises it to that minimum.
            dg.Columns(0).Width = Math.Max(intSpalten(0), dg.Columns(0).MinimumWidth)
            dg.Columns(0).Visible = False
            dg.Columns(1).HeaderText = "PLZ"
            dg.Columns(1).Width = intSpalten(1)
            dg.Columns(2).HeaderText = "Ort"
            dg.Columns(2).Width = intSpalten(2)
        End If
        dg = Nothing
    End Sub

    ''' <summary>
    ''' Repeats the grid geometry from PopulateDataGrid and splits the status strip 1/6, 4/6 and
    ''' 1/6. At a width of 700 this gives 117−5 = 112, 467−20 = 447 and 112.
    ''' </summary>
    Private Sub FrmTextKonsWahl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        DataGridPLZOrt.Width = Me.Width - 4 * Me.BtnOK.Location.X
        DataGridPLZOrt.Height = Me.Height - 2 * Me.BtnOK.Location.Y - 4 * Me.BtnOK.Height
        DataGridPLZOrt.Location = New Point(BtnOK.Location.X, BtnOK.Location.Y + 30)
        ToolStripStatusLabel1.Width = CInt(Math.Round(Me.Width / 6) - 5)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 20)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 6) - 5)
    End Sub

End Class
