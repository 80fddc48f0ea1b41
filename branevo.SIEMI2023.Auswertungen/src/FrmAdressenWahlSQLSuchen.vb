' A dialog that lists the saved entries in the mFunktionen table for one window name, lets the
' user filter them by a name prefix, delete one, and pick one whose Bezeichnung and Text are
' handed back through public fields. Load restores the window position, size and two column widths
' from the current user's registry, with fixed defaults as a fallback; Closing writes the same
' values back. The grid is built in code, and it is added to the form and wired to its handlers
' only on the first fill. strFenster has to be set before the form loads, because the first fill
' in Load already filters on it.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Public Class FrmAdressenWahlSQLSuchen
    ''' <summary>
    ''' Column widths indexed directly by grid column number, so only elements 1 and 2 are loaded,
    ''' saved and applied.
    ''' </summary>
    Private ReadOnly intSpalten(2) As Integer
    ''' <summary>
    ''' Set after the first fill has added the grid to the form and attached its handlers, so later
    ''' fills neither add it nor attach the handlers a second time.
    ''' </summary>
    Private bolFormatSQLSuchen As Boolean
    Private SqlString As String
    ''' <summary>
    ''' After DialogResult OK, holds the Bezeichnung of the chosen row; strSQLText holds its Text.
    ''' </summary>
    Public strSQLSuchen As String
    Public strSQLText As String
    Public strFenster As String
    Private ReadOnly strSuche As String
    Private ReadOnly intFunktionenId As Integer
    Private ReadOnly strMode As String
    Private bolChange As Boolean
    ''' <summary>
    ''' Index of the column whose header was last pressed, with 0 meaning none, so that only user
    ''' drags on a header are recorded as widths.
    ''' </summary>
    Private intCol As Integer = 0
    Private ReadOnly DataGridSQLSuchen As New DataGridView

    Private Sub FrmAdressenWahlSQLSuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        ' Any error while reading the registry, such as a missing value or one that cannot be
        ' converted, jumps to the defaults at L0.
        On Error GoTo L0
        ' When the check for this software's settings fails, the gSoftwareVV and gPfadRegVV pair
        ' is used for the read instead.
        If Not FuncRegistry("CurrentUser", "ExtrasAdressenExportFunktionen", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "ExtrasAdressenExportFunktionen", "Left", strSoftware) Then
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "ExtrasAdressenExportFunktionen", True)
            On Error GoTo L0
            intLeft = CInt(regKey.GetValue("Left"))
            intTop = CInt(regKey.GetValue("Top"))
            intWidth = CInt(regKey.GetValue("Width"))
            intHeight = CInt(regKey.GetValue("Height"))
            intSpalten(1) = CInt(regKey.GetValue("Spalte1w"))
            intSpalten(2) = CInt(regKey.GetValue("Spalte2w"))
            regKey.Close()
            regKey = Nothing
            ' Skips the defaults once every saved value has been read.
            GoTo L1
        End If
' Reached when no saved settings are found or through the error handler: the window sits at the
' origin at 700 by 500, with columns of 100 and 400.
L0:
        intLeft = 0
        intTop = 0
        intWidth = 700
        intHeight = 500
        intSpalten(1) = 100
        intSpalten(2) = 400
L1:
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        ' Each status label gets a third of the form width less 10; for example, a width of 700
        ' gives Round(233.33) − 10 = 223.
        ToolStripStatusLabel1.Width = CInt(Math.Round(Me.Width / 3) - 10)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 3) - 10)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 3) - 10)
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        bolChange = False
        bolFormatSQLSuchen = False
        PopulateSQLSuchenGrid()
        FormatSQLSuchenGrid()
        bolChange = True
    End Sub

    Private Sub FrmAdressenWahlSQLSuchen_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Widths are taken from the grid only when it has all three columns, that is after a
        ' successful fill; otherwise the loaded or tracked widths are saved.
        If DataGridSQLSuchen.ColumnCount > 2 Then
            intSpalten(1) = DataGridSQLSuchen.Columns(1).Width
            intSpalten(2) = DataGridSQLSuchen.Columns(2).Width
        End If

        ' Writes always go under gPfadReg, whichever path Load read from.
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdressenExportFunktionen", True)
        rk.SetValue("Top", Me.Top)
        rk.SetValue("Left", Me.Left)
        rk.SetValue("Width", Me.Width)
        rk.SetValue("Height", Me.Height)
        rk.SetValue("Spalte1w", intSpalten(1))
        rk.SetValue("Spalte2w", intSpalten(2))
        rk.Close()

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Shares the double-click selection logic, including its fallback to the first row.
        DataGridSQLSuchen_DoubleClick(sender, e)
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        ' Abort, rather than OK, tells the caller that nothing was chosen.
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Queries the entries for strFenster, filtered by a name prefix when one is typed, binds them
    ''' to the grid, reports the count in the status bar and reapplies the column format.
    ''' </summary>
    Public Sub PopulateSQLSuchenGrid()
        Dim cn As New SqlConnection
        Dim da As SqlDataAdapter
        Dim i As Integer
        Dim dt As DataTable

        bolChange = False
        If bolFormatSQLSuchen = False Then

            Me.Controls.Add(DataGridSQLSuchen)

            ' Sized relative to LblCode in the same way as in Resize; with LblCode at (12, 12) and
            ' height 20, a 700 by 500 form and a 22-pixel status strip give a width of 664 and a
            ' height of 500 − 22 − 36 − 60 = 382.
            DataGridSQLSuchen.Width = Me.Width - 3 * LblCode.Location.X
            DataGridSQLSuchen.Height = Me.Height - StatusStrip1.Height - 3 * LblCode.Location.Y - 3 * LblCode.Height
            DataGridSQLSuchen.Location = New Drawing.Point(LblCode.Location.X, LblCode.Location.Y + 30)
            DataGridSQLSuchen.Anchor = AnchorStyles.Top
            DataGridSQLSuchen.Anchor = AnchorStyles.Left

            DataGridSQLSuchen.RowHeadersWidth = 20

            DataGridFormatieren(DataGridSQLSuchen)

            AddHandler DataGridSQLSuchen.DoubleClick, AddressOf Me.DataGridSQLSuchen_DoubleClick
            AddHandler DataGridSQLSuchen.ColumnWidthChanged, AddressOf Me.DataGridSQLSuchen_ColumnWidthChanged
            AddHandler DataGridSQLSuchen.MouseDown, AddressOf Me.DataGridSQLSuchen_MouseDown

            DataGridSQLSuchen.Show()

            bolFormatSQLSuchen = True
        End If

        Try
            cn.ConnectionString = myConnectionString
            cn.Open()

            ' The name clause is added only for non-empty filter text, and FrmAusFakUe is mapped
            ' to the fixed window name FrmFakturenFakturieren; for example, filter "Ab" with
            ' another window gives "… WHERE Bezeichnung like @Bezeichnung AND Fenster = @Fenster
            ' ORDER By Bezeichnung".
            SqlString = "SELECT FunktionenId, Bezeichnung, Text FROM mFunktionen WHERE"
            If TxtBezeichnung.Text.Trim.Length > 0 Then
                SqlString += " Bezeichnung like @Bezeichnung AND "
            End If
            If strFenster = "FrmAusFakUe" Then
                SqlString += " Fenster = 'FrmFakturenFakturieren' "
            Else
                SqlString += " Fenster = @Fenster "
            End If
            SqlString += " ORDER By Bezeichnung"

            da = New SqlDataAdapter
            ' Only the select text of the returned adapter is replaced; the adapter still carries
            ' its key-loading schema setting.
            da = CreateSqlDataAdapter(cn)
            da.SelectCommand.CommandText = SqlString

            ' Added even when the SQL has no name clause; the trailing "%" makes LIKE match names
            ' that start with the trimmed text, so "Ab" becomes "Ab%".
            da.SelectCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = TxtBezeichnung.Text.Trim + "%"
            If strFenster <> "FrmAusFakUe" Then
                da.SelectCommand.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Fenster").Value = strFenster
            End If

            da.SelectCommand.ExecuteReader()
            ' Fill below opens the now closed connection itself and closes it again afterwards.
            da.SelectCommand.Connection.Close()

            dt = New DataTable
            dt.Locale = System.Globalization.CultureInfo.InvariantCulture

            ' Bound after the fill, so the grid takes the table's columns even when no row came back.
            i = da.Fill(dt)
            DataGridSQLSuchen.DataSource = dt

            ' Chooses the wording by count: 0 gives "Keine Einträge gefunden", 1 the singular
            ' form, and 5 "5 Einträge gefunden".
            If i = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
            ElseIf i > 1 Then
                ToolStripStatusLabel2.Text = CStr(i) + " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = CStr(i) + " Eintrag gefunden"
            End If
            cn.Close()
            ' Rebinding regenerates the grid columns, so headers, widths and the hidden id column
            ' must be applied again.
            FormatSQLSuchenGrid()

        Catch exp As System.Data.SqlClient.SqlException
            ' Eine Fehlermeldung wird erzeugt, sobald eine Ausnahme aufgetreten ist
            MsgBox("Fehler beim Einlesen der Einträge!", MsgBoxStyle.Critical, "SIEMI")
            ' On a database error the grid keeps the data it was bound to before.
            cn.Close()
        End Try
        bolChange = True

    End Sub

    ''' <summary>
    ''' Stores a new width only for the column whose header the user pressed, then clears intCol so
    ''' that width changes made in code are not recorded.
    ''' </summary>
    Private Sub DataGridSQLSuchen_ColumnWidthChanged(sender As Object, e As EventArgs)
        If intCol > 0 Then
            intSpalten(intCol) = DataGridSQLSuchen.Columns(intCol).Width
            intCol = 0
        End If
    End Sub

    ''' <summary>
    ''' Remembers which column header a drag starts on; any press outside a header resets intCol to
    ''' 0.
    ''' </summary>
    Private Sub DataGridSQLSuchen_MouseDown(sender As Object, e As MouseEventArgs)
        Dim hti As DataGridView.HitTestInfo = DataGridSQLSuchen.HitTest(e.X, e.Y)
        If (hti.Type = DataGridViewHitTestType.ColumnHeader) Then
            intCol = hti.ColumnIndex
        Else
            intCol = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds an adapter on the given connection; AddWithKey makes Fill load the primary key
    ''' information along with the columns.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter
        Dim da As New SqlDataAdapter()
        da.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Weisen Sie die Befehle von SqlDataAdapter so zu, dass die Datenbank
        ' bearbeitet werden kann
        da.SelectCommand = New SqlCommand("SELECT FunktionenId, Bezeichnung FROM mFunktionen", connection)
        da.InsertCommand = New SqlCommand("INSERT INTO mFunktionen (FunktionenId, Bezeichnung) VALUES (@FunktionenId, @Bezeichnung)", connection)
        da.UpdateCommand = New SqlCommand("UPDATE mFunktionen SET FunktionenId = @FunktionenId, Bezeichnung = @Bezeichnung WHERE FunktionenId = @FunktionenId", connection)
        da.DeleteCommand = New SqlCommand("DELETE FROM mFunktionen WHERE FunktionenId = @FunktionenId", connection)

        ' Parameter erstellen
        da.InsertCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId")
        da.InsertCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung")

        da.UpdateCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId")
        da.UpdateCommand.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung")
        da.UpdateCommand.Parameters.Add("@oldFunktionenId", SqlDbType.Int, 4, "FunktionenId").SourceVersion = DataRowVersion.Original

        da.DeleteCommand.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId").SourceVersion = DataRowVersion.Original

        Return da
    End Function

    ''' <summary>
    ''' Assumes three columns whenever any exist, as the SELECT in PopulateSQLSuchenGrid returns;
    ''' column 2 takes the form caption as its header.
    ''' </summary>
    Public Sub FormatSQLSuchenGrid()
        With DataGridSQLSuchen
            If DataGridSQLSuchen.ColumnCount > 0 Then
                .Columns(0).HeaderText = "FunktionenId"
                .Columns(0).Width = .Columns(0).MinimumWidth
                .Columns(0).Visible = False
                .Columns(1).HeaderText = "Bezeichnung"
                .Columns(1).Width = intSpalten(1)
                .Columns(2).HeaderText = Me.Text
                .Columns(2).Width = intSpalten(2)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the current row if it is valid, otherwise the first row; with no rows, DialogResult
    ''' None keeps the dialog open and a hint is shown.
    ''' </summary>
    Private Sub DataGridSQLSuchen_DoubleClick(sender As Object, e As EventArgs)
        Dim iCount As Integer
        Dim CRow As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        ' Number of rows in the bound list; CurrentCellAddress.Y is −1 when there is no current
        ' cell, which fails the range check below.
        iCount = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count
        CRow = DataGridSQLSuchen.CurrentCellAddress.Y

        If CRow >= 0 And CRow < iCount Then
            strSQLSuchen = CStr(DataGridSQLSuchen(1, CRow).Value)
            strSQLText = CStr(DataGridSQLSuchen(2, CRow).Value)
            Me.DialogResult = DialogResult.OK
        Else
            If iCount > 0 Then
                strSQLSuchen = CStr(DataGridSQLSuchen(1, 0).Value)
                strSQLText = CStr(DataGridSQLSuchen(2, 0).Value)
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.None
                MsgBox("Bitte zuerst einen Eintrag wählen!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SIEMI")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the prefix filter and reloads every entry for the window.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click
        TxtBezeichnung.Text = ""
        PopulateSQLSuchenGrid()
    End Sub

    ''' <summary>
    ''' Resolves the row, asks for confirmation, looks up the nearest preceding name, deletes the
    ''' entry for this window and firm, reloads, and then reselects that neighbour.
    ''' </summary>
    Private Sub BtnDelete3_Click(sender As Object, e As EventArgs) Handles BtnDel3.Click
        Dim strFkBez As String
        Dim rec As String
        Dim rec1 As String
        Dim SQLcmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim bolGefunden As Boolean
        Dim iCount As Integer
        Dim cn As SqlConnection

        Dim CRow As Integer

        iCount = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count
        CRow = DataGridSQLSuchen.CurrentCellAddress.Y

        ' Without a valid current row, the first row is made current so that the user confirms a
        ' visible entry.
        If Not (CRow >= 0 And CRow < iCount) Then
            If iCount > 0 Then
                DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(0).Cells(1)
                DataGridSQLSuchen.Rows(0).Selected = True
                CRow = DataGridSQLSuchen.CurrentCellAddress.Y
            Else
                MsgBox("Bitte zuerst einen Eintrag wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                Exit Sub
            End If
        End If

        If CRow >= 0 And CRow < iCount Then
            strFkBez = CStr(DataGridSQLSuchen(1, CRow).Value)
            rec = ""

            If IsNothing(strFkBez) Then
                MsgBox("Bitte zuerst einen Eintrag wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                Exit Sub
            End If
            Dim vbMsgBoxResult As MsgBoxResult = MsgBox("Wollen Sie den Eintrag '" & strFkBez & "' wirklich löschen?", MsgBoxStyle.YesNo, "SIEMI")
            If vbMsgBoxResult = vbYes Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                cn = New SqlConnection
                Dim da As New SqlDataAdapter
                SQLcmd = New SqlCommand
                Dim SQLcmd1 As New SqlCommand

                cn.ConnectionString = myConnectionString
                cn.Open()

                'Abrufen der Bezeichnung des darüberliegenden Eintrags
                rec1 = "SELECT Bezeichnung FROM mFunktionen "
                rec1 += " WHERE Bezeichnung < @Bezeichnung "
                rec1 += " AND Fenster = @Fenster "
                rec1 += " ORDER BY Bezeichnung Desc"

                Try
                    SQLcmd.Connection = cn
                    SQLcmd.CommandText = rec1
                    SQLcmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = strFkBez
                    SQLcmd.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Fenster").Value = strFenster

                    ' Rows come in descending order, so the first non-null one is the nearest
                    ' smaller name; deleting "Beta" from "Alpha", "Beta", "Gamma" yields "Alpha".
                    dtr = SQLcmd.ExecuteReader
                    bolGefunden = False
                    While Not bolGefunden And dtr.Read
                        If Not dtr.IsDBNull(0) Then
                            bolGefunden = True
                            rec = dtr.GetString(0)
                            Exit While
                        End If
                    End While
                    dtr.Close()

                Catch exp As SqlException
                    ' A failed lookup leaves rec empty, so no row is reselected after the reload.
                    rec = ""
                End Try

                ' Deletion matches name, window and gFirma, with FrmAusFakUe mapped the same way
                ' as in the grid query.
                rec1 = "DELETE FROM mFunktionen Where Bezeichnung = @Bezeichnung2 "
                rec1 += " AND Fenster = @Fenster2 "
                rec1 += " AND FirmaId = @FirmaId2 "

                Try
                    SQLcmd1.Connection = cn
                    SQLcmd1.CommandText = rec1
                    SQLcmd1.Parameters.Add("@Bezeichnung2", SqlDbType.VarChar, 100, "Bezeichnung").Value = strFkBez
                    SQLcmd1.Parameters.Add("@Fenster2", SqlDbType.VarChar, 50, "Fenster").Value = If(strFenster = "FrmAusFakUe", "FrmFakturenFakturieren", strFenster)
                    SQLcmd1.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    SQLcmd1.ExecuteNonQuery()

                Catch exp As SqlException
                    ' Eine Fehlermeldung wird erzeugt, sobald eine Ausnahme aufgetreten ist.
                    MsgBox(exp.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                End Try

                PopulateSQLSuchenGrid()

                ' When the first entry was deleted there is no preceding name, and the selection
                ' stays as the reload left it.
                If rec.Trim.Length > 0 Then
                    ZeileMarkierenFunktion(rec)
                End If
                cn.Close()
            End If
        Else
            MsgBox("Bitte zuerst einen Eintrag wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Searches column 1 row by row for an exact match and makes the first hit current and
    ''' selected; with no match, the first row is chosen only when there are at least two rows.
    ''' </summary>
    Private Sub ZeileMarkierenFunktion(strCode As String)
        Dim i As Integer
        Dim iCount As Integer
        Dim bolFunktionAdded As Boolean

        If strCode.Length > 0 Then
            bolFunktionAdded = False
            iCount = DataGridSQLSuchen.BindingContext(DataGridSQLSuchen.DataSource, DataGridSQLSuchen.DataMember).Count
            For i = 0 To iCount - 1
                If strCode = DataGridSQLSuchen(1, i).Value Then
                    DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(i).Cells(1)
                    DataGridSQLSuchen.Rows(i).Selected = True
                    bolFunktionAdded = True
                    Exit For
                End If
            Next
            If bolFunktionAdded = False Then
                If iCount > 1 Then
                    DataGridSQLSuchen.CurrentCell = DataGridSQLSuchen.Rows(0).Cells(1)
                    DataGridSQLSuchen.Rows(0).Selected = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same size formula as the first fill, so the grid follows the form.
    ''' </summary>
    Private Sub FrmAdressenWahlSQLSuchen_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        DataGridSQLSuchen.Width = Me.Width - 3 * LblCode.Location.X
        DataGridSQLSuchen.Height = Me.Height - StatusStrip1.Height - 3 * LblCode.Location.Y - 3 * LblCode.Height
        DataGridSQLSuchen.Location = New Drawing.Point(LblCode.Location.X, LblCode.Location.Y + 30)
    End Sub

    ''' <summary>
    ''' Each change of the filter value reruns the database query and rebinds the grid.
    ''' </summary>
    Private Sub TxtBezeichnung_TextChanged(sender As Object, e As EventArgs) Handles TxtBezeichnung.ValueChanged
        PopulateSQLSuchenGrid()
    End Sub
End Class
