' Shows a selection dialog over the mFunktionen rows for one window (strFenster), optionally
' narrowed to names starting with the filter text, and hands the chosen Bezeichnung and Text back
' in public fields with DialogResult OK. Load restores the position, size and two column widths
' from the registry or falls back to defaults, then builds the code-created grid once and fills
' it; Closing writes those values back. A mouse press on a column header arms intCol so that the
' following width change is remembered. Delete removes the current entry, refills the grid and
' reselects the entry that sorted just before it. Callers set strFenster before showing the form,
' because every query filters on it.
Option Explicit On

Imports System.Globalization

Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class FrmAdressenWahlSQLSuchen

    ''' <summary>
    ''' Slot 0 is not used; slots 1 and 2 hold the widths of the Bezeichnung and Text columns. They
    ''' are shared by Load, Closing, FormatSQLSuchenGrid and the width-change handler.
    ''' </summary>
    Private ReadOnly intSpalten(2) As Integer
    ''' <summary>
    ''' Becomes True once the grid has been added to the form and its handlers attached, so later
    ''' refills do not add the control or the handlers a second time.
    ''' </summary>
    Private bolFormatSQLSuchen As Boolean
    Private SqlString As String
    Public strSQLSuchen As String
    Public strSQLText As String
    ''' <summary>
    ''' Filters both the list query and the delete, so it must be set before the form loads.
    ''' </summary>
    Public strFenster As String
    Private ReadOnly strSuche As String, intFunktionenId As Integer
    Private ReadOnly strMode As String
    Private bolChange As Boolean
    ''' <summary>
    ''' Column index captured when a header is pressed. Zero means nothing is pending; that works
    ''' because column 0 is the hidden id column and is never resized by the user.
    ''' </summary>
    Private intCol As Integer = 0
    ''' <summary>
    ''' Created in code rather than in the designer; it only joins the form on the first
    ''' PopulateSQLSuchenGrid call.
    ''' </summary>
    Private ReadOnly DataGridSQLSuchen As New DataGridView

    Private Sub FrmAdressenWahlSQLSuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim strSoftware, strPfadReg As String

        strSoftware = gSoftware
        strPfadReg = gPfadReg

        ' Any failure while reading the registry jumps to LabError inside the Else branch, so
        ' partly read values are replaced by the defaults.
        On Error GoTo LabError

        ' If no stored Left value is found for the SIEMI2023 entry, the alternate software name
        ' and registry path are tried instead.
        If Not FuncRegistry("CurrentUser", "ExtrasAdressenExportFunktionen", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "ExtrasAdressenExportFunktionen", "Left", strSoftware) Then

            Dim stakey As RegistryKey
            stakey = Registry.CurrentUser.OpenSubKey(strPfadReg & "ExtrasAdressenExportFunktionen", True)

            On Error GoTo LabError
            intLeft = stakey.GetValue("Left")
            intTop = stakey.GetValue("Top")
            intWidth = stakey.GetValue("Width")
            intHeight = stakey.GetValue("Height")
            intSpalten(1) = stakey.GetValue("Spalte1w")
            intSpalten(2) = stakey.GetValue("Spalte2w")
            stakey.Close()
            stakey = Nothing

        Else

' Reached both through the Else branch and through an error. Default: 700x500 at the top-left
' corner, with column widths of 100 and 400.
LabError:

            intLeft = 0
            intTop = 0
            intWidth = 700
            intHeight = 500
            intSpalten(1) = 100
            intSpalten(2) = 400

        End If

        Left = intLeft
        Top = intTop
        Width = intWidth
        Height = intHeight

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        ' Each label gets a third of the form width minus 10. For example, width 700 gives
        ' Math.Round(233.33) - 10 = 223.
        ToolStripStatusLabel1.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel3.Width = Math.Round(Me.Width / 3) - 10

        'Hintergrundfarben:

        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' The fill creates the grid columns before the formatting applies the stored widths. A
        ' successful fill already formats the grid, and this second call is harmless because
        ' formatting only acts when columns exist.
        bolChange = False
        bolFormatSQLSuchen = False
        PopulateSQLSuchenGrid()
        FormatSQLSuchenGrid()
        bolChange = True

    End Sub

    Private Sub FrmAdressenWahlSQLSuchen_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Widths are read only when the grid has its three columns, which exist only after a successful fill.
        ' Values are always written under gPfadReg, even when loading fell back to gPfadRegVV.
        If DataGridSQLSuchen.ColumnCount > 2 Then
            intSpalten(1) = DataGridSQLSuchen.Columns(1).Width
            intSpalten(2) = DataGridSQLSuchen.Columns(2).Width
        End If

        'Die neuen Werte in die Registry schreiben:

        Dim MyKey As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdressenExportFunktionen", True)
        MyKey.SetValue("Top", Me.Top)
        MyKey.SetValue("Left", Me.Left)
        MyKey.SetValue("Width", Me.Width)
        MyKey.SetValue("Height", Me.Height)
        MyKey.SetValue("Spalte1w", intSpalten(1))
        MyKey.SetValue("Spalte2w", intSpalten(2))
        MyKey.Close()

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        DataGridSQLSuchen_DoubleClick(sender, e)

    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click

        DialogResult = DialogResult.Abort 'Neu 28.1.2009

    End Sub

    ''' <summary>
    ''' The first call places the grid relative to LblCode and wires its events; every call rebuilds
    ''' the query from the current filter and rebinds a fresh table.
    ''' </summary>
    Public Sub PopulateSQLSuchenGrid()

        Dim mySQLSuchenConnection As New SqlConnection 'Neu 27.2.2008
        Dim mySQLSuchenDataAdapter As SqlDataAdapter
        Dim i As Integer

        bolChange = False

        If bolFormatSQLSuchen = False Then

            Me.Controls.Add(DataGridSQLSuchen)
            ' Uses the same geometry formula as the Resize handler, so the grid looks the same
            ' before and after resizing.
            DataGridSQLSuchen.Width = Me.Width - 3 * LblCode.Location.X
            DataGridSQLSuchen.Height = Me.Height - StatusStrip1.Height - 3 * LblCode.Location.Y - 3 * LblCode.Height
            DataGridSQLSuchen.Location = New Point(LblCode.Location.X, LblCode.Location.Y + 30)
            DataGridSQLSuchen.Anchor = AnchorStyles.Top
            DataGridSQLSuchen.Anchor = AnchorStyles.Left
            DataGridSQLSuchen.RowHeadersWidth = 20

            DataGridFormatieren(DataGridSQLSuchen)

            AddHandler DataGridSQLSuchen.DoubleClick, AddressOf DataGridSQLSuchen_DoubleClick

            AddHandler DataGridSQLSuchen.ColumnWidthChanged, AddressOf DataGridSQLSuchen_ColumnWidthChanged
            AddHandler DataGridSQLSuchen.MouseDown, AddressOf DataGridSQLSuchen_MouseDown

            DataGridSQLSuchen.Show()
            bolFormatSQLSuchen = True
        End If

        Try 'Neu 28.1.2009

            With mySQLSuchenConnection

                .ConnectionString = myConnectionString
                .Open()

            End With 'Neu 28.1.2009

            ' With filter "Ab", the text becomes "... WHERE Bezeichnung like @Bezeichnung AND
            ' Fenster = @Fenster ORDER By Bezeichnung". With an empty filter the like clause is
            ' dropped and every entry of the window is listed.
            SqlString = "SELECT FunktionenId, Bezeichnung, Text FROM mFunktionen WHERE"

            If TxtBezeichnung.Text.Trim.Length > 0 Then SqlString = SqlString & " Bezeichnung like @Bezeichnung AND"

            SqlString = SqlString & " Fenster = @Fenster "

            SqlString = SqlString & " ORDER By Bezeichnung"

            mySQLSuchenDataAdapter = New SqlDataAdapter
            ' The adapter's default select is replaced below; the only settings it keeps are its
            ' connection and AddWithKey.
            mySQLSuchenDataAdapter = CreateSqlDataAdapter(mySQLSuchenConnection)

            With mySQLSuchenDataAdapter

                .SelectCommand.CommandText = SqlString

                ' The trimmed text plus "%" gives a prefix match; a size of 51 leaves room for 50
                ' characters and the wildcard.
                If TxtBezeichnung.Text.Trim.Length > 0 Then .SelectCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 51, "Bezeichnung").Value = TxtBezeichnung.Text.Trim & "%"

                .SelectCommand.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Fenster").Value = strFenster

                .SelectCommand.ExecuteReader()
                .SelectCommand.Connection.Close()

            End With

            Dim mySQLSuchenDataTable As New DataTable
            mySQLSuchenDataTable.Locale = CultureInfo.InvariantCulture
            ' Columns are generated from the table in select order, so index 0 is FunktionenId, 1
            ' is Bezeichnung and 2 is Text. Every other method relies on these indices.
            DataGridSQLSuchen.DataSource = mySQLSuchenDataTable
            ' Fill returns the number of rows added, which drives the status text: 0 gives "Keine
            ' Einträge gefunden", 1 gives "1 Eintrag gefunden" and 3 gives "3 Einträge gefunden".
            i = mySQLSuchenDataAdapter.Fill(mySQLSuchenDataTable)

            'Anzahl Einträge als Text ausgeben:

            If i = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
            ElseIf i > 1 Then
                ToolStripStatusLabel2.Text = i & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = i & " Eintrag gefunden"
            End If

            mySQLSuchenConnection.Close()
            FormatSQLSuchenGrid()

        Catch ex As SqlException   'Neu 14.2.2008

            ' Only SqlException is handled here; any other exception leaves this method.
            MsgBox("Fehler beim Einlesen der Einträge!", vbCritical, gSoftwareText)
            mySQLSuchenConnection.Close() 'Neu 28.1.2009

        End Try 'Neu 14.2.2008

        bolChange = True

    End Sub

    ''' <summary>
    ''' A width is only stored after a header press has set intCol, so widths set in code by
    ''' FormatSQLSuchenGrid do not overwrite the saved values. Resetting intCol means each press
    ''' records one change.
    ''' </summary>
    Private Sub DataGridSQLSuchen_ColumnWidthChanged(sender As Object, e As EventArgs)

        If intCol > 0 Then
            intSpalten(intCol) = Me.DataGridSQLSuchen.Columns(intCol).Width 'Spaltenbreite speichern
            intCol = 0
        End If

    End Sub

    ''' <summary>
    ''' A press on a column header arms intCol with that column's index; a press anywhere else
    ''' disarms it.
    ''' </summary>
    Private Sub DataGridSQLSuchen_MouseDown(sender As Object, e As MouseEventArgs)

        Dim myMouseDownHitTestInfo As DataGridView.HitTestInfo
        myMouseDownHitTestInfo = Me.DataGridSQLSuchen.HitTest(e.X, e.Y)

        If myMouseDownHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then
            intCol = myMouseDownHitTestInfo.ColumnIndex 'Start des Spaltenverschiebens
            Exit Sub
        End If

        intCol = 0 'Ende des Spaltenverschiebens

    End Sub

    ''' <summary>
    ''' Builds an adapter whose select, insert, update and delete commands all use the passed
    ''' connection. Update and delete take FunktionenId from the original row version. In this form
    ''' only the select is used, and its text is replaced by the caller.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

        Dim adapter As SqlDataAdapter

        'Initialize the SqlDataAdapter and add commands for selecting, inserting, updating, and deleting data:
        adapter = New SqlDataAdapter
        ' AddWithKey makes Fill also load the primary key information into the table.
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        adapter.SelectCommand = New SqlCommand("SELECT FunktionenId, Bezeichnung FROM mFunktionen", connection)
        adapter.InsertCommand = New SqlCommand("INSERT INTO mFunktionen (FunktionenId, Bezeichnung) VALUES " & "(@FunktionenId, @Bezeichnung)", connection)
        adapter.UpdateCommand = New SqlCommand("UPDATE mFunktionen SET FunktionenId = @FunktionenId, " & "Bezeichnung = @Bezeichnung " & "WHERE FunktionenId = @FunktionenId", connection)
        adapter.DeleteCommand = New SqlCommand("DELETE FROM mFunktionen WHERE FunktionenId = @FunktionenId", connection)

        'Create the parameters for the SqlDataAdapter.UpdateCommand property:
        With adapter

            .InsertCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId")
            .InsertCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung")
            .UpdateCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId")
            .UpdateCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung")
            .UpdateCommand.Parameters.Add("@oldFunktionenId", SqlDbType.Int, 4, "FunktionenId").SourceVersion = DataRowVersion.Original
            .DeleteCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId").SourceVersion = DataRowVersion.Original

        End With

        Return adapter

    End Function

    ''' <summary>
    ''' Hides the id column, applies the stored widths, and titles the text column with the form's
    ''' caption. It does nothing before the first successful fill, and once any columns exist it
    ''' expects all three.
    ''' </summary>
    Public Sub FormatSQLSuchenGrid()

        Dim dgs As DataGridView
        dgs = DataGridSQLSuchen

        If DataGridSQLSuchen.ColumnCount > 0 Then
            'Suchspalte formatieren
            dgs.Columns(0).HeaderText = "FunktionenId"
            dgs.Columns(0).Width = dgs.Columns(0).MinimumWidth
            dgs.Columns(0).Visible = False
            dgs.Columns(1).HeaderText = "Bezeichnung"
            dgs.Columns(1).Width = intSpalten(1)
            dgs.Columns(2).HeaderText = Me.Text
            dgs.Columns(2).Width = intSpalten(2)
        End If

        dgs = Nothing

    End Sub

    ''' <summary>
    ''' Returns the current row's values when a row is current and in range. Otherwise it returns
    ''' row 0 when rows exist. With no rows, the form stays open with DialogResult None. Example: 5
    ''' rows and no current cell gives CadY -1, so row 0 is returned.
    ''' </summary>
    Private Sub DataGridSQLSuchen_DoubleClick(sender As Object, e As EventArgs)

        'Eintrag wählen
        Cursor.Current = Cursors.AppStarting
        Dim i, CadY As Integer

        ' The binding-context count equals the number of bound rows, which is used to bounds-check
        ' the current row index.
        i = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count
        CadY = DataGridSQLSuchen.CurrentCellAddress.Y

        If CadY >= 0 And CadY < i Then
            strSQLSuchen = DataGridSQLSuchen(1, CadY).Value
            strSQLText = DataGridSQLSuchen(2, CadY).Value
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Exit Sub

        ElseIf i > 0 Then

            strSQLSuchen = DataGridSQLSuchen(1, 0).Value
            strSQLText = DataGridSQLSuchen(2, 0).Value
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub

        Else

            Me.DialogResult = Windows.Forms.DialogResult.None
            MsgBox("Bitte zuerst einen Eintrag wählen!", CType(vbOKOnly + vbExclamation + vbApplicationModal, MsgBoxStyle), gSoftwareText)
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Clearing the filter and refilling lists every entry of the current window.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click

        TxtBezeichnung.Text = ""
        PopulateSQLSuchenGrid()

    End Sub

    ''' <summary>
    ''' Makes sure a row is current, falling back to the first one. After confirmation it deletes
    ''' the entry by name, window and company, refills the grid and reselects the neighbouring
    ''' entry.
    ''' </summary>
    Private Sub BtnDelete3_Click(sender As Object, e As EventArgs) Handles BtnDel3.Click

        Dim strBezeichnung, strSQL, strCode As String
        Dim blnIsValue As Boolean
        Dim i, CadY As Integer

        i = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count
        CadY = DataGridSQLSuchen.CurrentCellAddress.Y

        If Not (CadY >= 0 And CadY < i) Then

            If i > 0 Then 'Immer auf den ersten Eintrag positionieren:

                DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(0).Cells(1)  'Nicht Cells(0)! Die Spalte FunktionenId ist ausgeblendet
                DataGridSQLSuchen.Rows(0).Selected = True
                CadY = DataGridSQLSuchen.CurrentCellAddress.Y

            Else

                MsgBox("Bitte zuerst einen Eintrag wählen!", CType(vbOKOnly + vbExclamation + vbApplicationModal, MsgBoxStyle), gSoftwareText)
                Exit Sub

            End If

        End If

        If CadY >= 0 And CadY < i Then

            strBezeichnung = DataGridSQLSuchen(1, CadY).Value
            strCode = ""

            If IsNothing(strBezeichnung) Then
                MsgBox("Bitte zuerst einen Eintrag wählen!", CType(vbOKOnly + vbExclamation + vbApplicationModal, MsgBoxStyle), gSoftwareText)
                Exit Sub
            End If

            If MsgBox("Wollen Sie den Eintrag '" & strBezeichnung & "' wirklich löschen?", CType(vbYesNo + vbApplicationModal, MsgBoxStyle), gSoftwareText) = MsgBoxResult.Yes Then

                Cursor.Current = Cursors.AppStarting

                Dim myConnection As New SqlConnection
                Dim myAdapter As New SqlDataAdapter
                Dim mySelectCommand As New SqlCommand
                Dim myDeleteCommand As New SqlCommand

                myConnection.ConnectionString = myConnectionString

                myConnection.Open()

                ' Looks up the nearest name sorting before the one being deleted (descending
                ' order, first non-null), so that row can be reselected after the refill. Deleting
                ' B from A, B, C gives "A"; deleting the first entry finds nothing and leaves
                ' strCode empty.
                strSQL = "SELECT Bezeichnung FROM mFunktionen "
                strSQL &= " WHERE Bezeichnung < @Bezeichnung1 "
                strSQL &= " AND Fenster = @Fenster1 " 'Neu 12.02
                strSQL &= " ORDER BY Bezeichnung Desc"

                Try 'Neu 11.3.2008

                    mySelectCommand.Connection = myConnection
                    mySelectCommand.CommandText = strSQL
                    mySelectCommand.Parameters.Add("@Bezeichnung1", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBezeichnung
                    mySelectCommand.Parameters.Add("@Fenster1", SqlDbType.VarChar, 50, "Fenster").Value = strFenster 'Neu 12.02

                    Dim myReader As SqlDataReader = mySelectCommand.ExecuteReader()

                    blnIsValue = False

                    Do While Not blnIsValue And myReader.Read

                        If Not myReader.IsDBNull(0) Then

                            blnIsValue = True
                            strCode = myReader.GetString(0)
                            Exit Do

                        End If 'Ende ... IsDBull

                    Loop 'Ende While

                    myReader.Close()

                Catch ExcSqlDelete As SqlException 'Neu 11.3.2008

                    'Wenn vorher gelöscht wurde, ist es schlecht für die Markierung!
                    strCode = ""

                End Try 'Neu 11.3.2008

                strSQL = "DELETE FROM mFunktionen Where Bezeichnung = @Bezeichnung "
                strSQL &= " AND Fenster = @Fenster " 'Neu 12.02
                ' The delete is additionally limited to the current company gFirma, while the list
                ' query is not, so same-named rows of other companies stay in the list.
                strSQL &= " AND FirmaId = @FirmaId "

                Try 'Neu 11.3.2008
                    myDeleteCommand.Connection = myConnection
                    myDeleteCommand.CommandText = strSQL
                    myDeleteCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myDeleteCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBezeichnung
                    myDeleteCommand.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Fenster").Value = strFenster 'Neu 12.02
                    myDeleteCommand.ExecuteNonQuery()
                Catch ExcSqlDelete As SqlException 'Neu 11.3.2008

                    MsgBox(ExcSqlDelete.Message, CType(vbOKOnly + vbCritical + vbApplicationModal, MsgBoxStyle), gSoftwareText)

                End Try 'Neu 11.3.2008

                ' Reselection must follow the refill, because the fill binds a new table and
                ' resets the current cell.
                PopulateSQLSuchenGrid()

                If strCode.Trim.Length > 0 Then
                    ZeileMarkierenFunktion(strCode)
                End If

                ' The refill opens its own connection, so this one can be closed afterwards.
                myConnection.Close()

            End If

        Else

            MsgBox("Bitte zuerst einen Eintrag wählen!", CType(vbOKOnly + vbExclamation + vbApplicationModal, MsgBoxStyle), gSoftwareText)
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Searches column 1 for an exact match and makes that row current, using cell 1 because column
    ''' 0 is hidden. If there is no match and more than one row, the first row is selected.
    ''' </summary>
    Private Sub ZeileMarkierenFunktion(strCode As String)

        'Die vorher markierte Zeile nach dem Löschen wieder markieren:

        Dim intZeilen As Integer
        Dim intPositionMitte As Integer
        Dim bolGefunden As Boolean

        If strCode.Length > 0 Then

            bolGefunden = False
            intZeilen = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count

            For intPositionMitte = 0 To intZeilen - 1

                If strCode = DataGridSQLSuchen(1, intPositionMitte).Value Then

                    DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(intPositionMitte).Cells.Item(1)
                    DataGridSQLSuchen.Rows(intPositionMitte).Selected = True
                    bolGefunden = True
                    Exit For

                End If

            Next

            '14.3.2017:

            If Not bolGefunden And intZeilen > 1 Then

                DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(0).Cells.Item(1)
                DataGridSQLSuchen.Rows(0).Selected = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Example: with width 700 and LblCode at X 12, the grid becomes 700 - 36 = 664 wide.
    ''' </summary>
    Private Sub FrmAdressenWahlSQLSuchen_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        DataGridSQLSuchen.Width = Me.Width - 3 * LblCode.Location.X
        DataGridSQLSuchen.Height = Me.Height - StatusStrip1.Height - 3 * LblCode.Location.Y - 3 * LblCode.Height
        DataGridSQLSuchen.Location = New Point(LblCode.Location.X, LblCode.Location.Y + 30)

    End Sub

    ''' <summary>
    ''' Every change to the filter text queries the database again.
    ''' </summary>
    Private Sub TxtBezeichnung_TextChanged(sender As Object, e As EventArgs) Handles TxtBezeichnung.ValueChanged

        PopulateSQLSuchenGrid()

    End Sub

End Class
