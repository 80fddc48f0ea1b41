' Shows the banks of the current firm (gFirma) in a grid and keeps the window geometry and grid
' column widths in the registry between sessions. On load the form reads its saved settings and
' falls back to built-in defaults when they are absent or cannot be read. It then calls
' PopulateDataGridBanken, which builds its query with SqlStringBanken, fills a DataTable and
' applies headers and widths through FormatDataGridBanken. The shared array intSpalten carries
' column widths between the registry, the grid and the closing handler. Closing first runs
' FunkStop, which can cancel the close while an edit is pending, and only then writes the settings
' back.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Partial Public Class FrmBanken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings are looked up under gSoftware first and then under gSoftwareVV, using the matching
    ''' registry path. When neither holds a Left value, or any read raises an error, the defaults
    ''' apply: an 850 by 600 window at 0,0 with column widths 0, 60, 60, 200, 90, 90, 90.
    ''' </summary>
    Private Sub FrmBanken_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lngLeft As Integer
        Dim lngTop As Integer
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        'Rechte des current Users abfragen
        On Error GoTo keineRechte
        If Not FuncRegistry("CurrentUser", "Banken", "Left", gSoftware) Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "Banken", "Left", strSoftware) Then

            ' GetValue returns an Object that is converted implicitly to Integer, so a value
            ' missing from an existing key becomes 0.
            With Registry.CurrentUser.OpenSubKey(strPfadReg & "Banken", True)
                lngLeft = .GetValue("Left")
                lngTop = .GetValue("Top")
                lngWidth = .GetValue("Width")
                lngHeight = .GetValue("Height")
                intSpalten(0) = .GetValue("Spalte0w")
                intSpalten(1) = .GetValue("Spalte1w")
                intSpalten(2) = .GetValue("Spalte2w")
                intSpalten(3) = .GetValue("Spalte3w")
                intSpalten(4) = .GetValue("Spalte4w")
                intSpalten(5) = .GetValue("Spalte5w")
                intSpalten(6) = .GetValue("Spalte6w")
                .Close()
            End With
        Else
' Control reaches this label either through the Else branch or from the On Error handler when
' reading the registry fails.
keineRechte:
            lngLeft = 0
            lngTop = 0
            lngWidth = 850
            lngHeight = 600
            intSpalten(0) = 0
            intSpalten(1) = 60
            intSpalten(2) = 60
            intSpalten(3) = 200
            intSpalten(4) = 90
            intSpalten(5) = 90
            intSpalten(6) = 90
        End If

        ' Turns off the error handler so that later failures in the load are raised normally.
        On Error GoTo 0
        Left = lngLeft
        Top = lngTop
        Width = lngWidth
        Height = lngHeight

        Me.WindowState = FormWindowState.Normal
        ' Each status label gets a third of the form width minus 10. For a width of 850 that is
        ' 283.33 - 10, stored as 273.
        ToolStripStatusLabel1.Width = (Me.Width / 3) - 10
        ToolStripStatusLabel2.Width = (Me.Width / 3) - 10
        ToolStripStatusLabel3.Width = (Me.Width / 3) - 10
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        ' myArrColorBackColor is read in FromArgb order: alpha, red, green, blue.
        For i = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next

        bolChange = False
        ' Setting this False makes PopulateDataGridBanken run its one-time grid layout and event
        ' wiring.
        bolFormatDataGridBanken = False
        PopulateDataGridBanken()

        strMode = ""
        strTabWoher = "Seite2"
        Seite1Sperren()
        TxtSucheBankenNr.Focus()
        bolChange = True
    End Sub

    Private Sub FrmBanken_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If FunkStop() Then
            e.Cancel = True
            Exit Sub
        End If

        ' The widths are taken from the grid as the user left them, including hidden column 0, so
        ' the next load restores them.
        intSpalten(0) = DataGridBanken.Columns(0).Width
        intSpalten(1) = DataGridBanken.Columns(1).Width
        intSpalten(2) = DataGridBanken.Columns(2).Width
        intSpalten(3) = DataGridBanken.Columns(3).Width
        intSpalten(4) = DataGridBanken.Columns(4).Width
        intSpalten(5) = DataGridBanken.Columns(5).Width
        intSpalten(6) = DataGridBanken.Columns(6).Width

        With Registry.CurrentUser.OpenSubKey(gPfadReg & "Banken", True)
            .SetValue("Top", Top)
            .SetValue("Left", Left)
            .SetValue("Width", Width)
            .SetValue("Height", Height)
            .SetValue("Spalte0w", intSpalten(0))
            .SetValue("Spalte1w", intSpalten(1))
            .SetValue("Spalte2w", intSpalten(2))
            .SetValue("Spalte3w", intSpalten(3))
            .SetValue("Spalte4w", intSpalten(4))
            .SetValue("Spalte5w", intSpalten(5))
            .SetValue("Spalte6w", intSpalten(6))
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Reloads the grid from the current search text. If LblBankCode holds a code, it also records
    ''' in intZeilenNr the zero-based position of that code in the result order.
    ''' </summary>
    Private Sub PopulateDataGridBanken()

        Dim intRecordsAffected As Integer
        Dim bolChangeSave As Boolean
        Dim cn As SqlClient.SqlConnection

        Cursor.Current = Cursors.AppStarting

        'Grid-Format bestimmen
        If Not bolFormatDataGridBanken Then
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridBanken)
            With DataGridBanken
                ' The grid is inset by the label's offset on both sides. With a label at X=12 on
                ' an 800-wide tab, the grid is 776 wide.
                .Width = TabPage1.Width - (LblBankenNr.Location.X * 2)
                .Height = TabPage1.Height - (LblBankenNr.Location.Y * 2) - 30
                .Location = New Point(LblBankenNr.Location.X, LblBankenNr.Location.Y + 30)
            End With
            DataGridFormatieren(DataGridBanken)
            AddHandler DataGridBanken.DoubleClick, New System.EventHandler(AddressOf DataGridBanken_DoubleClick)
            AddHandler DataGridBanken.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf DataGridBanken_MouseDown)
            AddHandler DataGridBanken.CurrentCellChanged, New System.EventHandler(AddressOf DataGridBanken_CurrentCellChanged)
            AddHandler DataGridBanken.ColumnWidthChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf DataGridBanken_ColumnWidthChanged)
            AddHandler DataGridBanken.Scroll, New System.Windows.Forms.ScrollEventHandler(AddressOf DataGridBanken_Scroll)
            DataGridBanken.Show()
            intSortExpression = 0
            strSortDirection = "ASC"
            bolFormatDataGridBanken = True
        End If

        TxtSucheBankenNr.Text = FncText(TxtSucheBankenNr.Text)
        cn = New SqlClient.SqlConnection With {.ConnectionString = myConnectionString}
        cn.Open()
        SqlString = SqlStringBanken()

        ' Walks the rows of the same query and stops when column 1 (BankCode) matches. For codes
        ' 5, 7, 9 and a label of 9, intZeilenNr ends at 2. With no match it ends at the row count.
        If LblBankCode.Text.Trim.Length > 0 Then
            Dim cmd As New SqlClient.SqlCommand
            Try
                cmd.Connection = cn
                cmd.CommandText = SqlString
                Dim drBank As SqlClient.SqlDataReader = cmd.ExecuteReader()
                intZeilenNr = 0
                Do While drBank.Read()
                    If drBank.GetInt32(1) = CInt(LblBankCode.Text.Trim) Then Exit Do
                    intZeilenNr += 1
                Loop
                drBank.Close()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
        End If

        ' The adapter's fixed SELECT is replaced by the built query. Fill opens and closes the
        ' connection itself when it is closed.
        Dim da As New SqlClient.SqlDataAdapter
        da = CreateSqlDataAdapter(cn)
        da.SelectCommand.CommandText = SqlString
        da.SelectCommand.ExecuteReader()
        da.SelectCommand.Connection.Close()

        'Fill a data table.
        Dim dt As New DataTable With {.Locale = Globalization.CultureInfo.InvariantCulture}
        ' Fill returns the number of rows added. The Finally block binds the table even after an
        ' SQL error, and then the grid shows an empty table.
        Try
            intRecordsAffected = da.Fill(dt)
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            cn.Close()
            DataGridBanken.DataSource = dt
            ' FormatDataGridBanken already restores bolChange. Saving it here as well keeps the
            ' caller's value whatever the formatting does.
            bolChangeSave = bolChange
            FormatDataGridBanken()
            bolChange = bolChangeSave
        End Try

        ' 0 rows gives "Keine Einträge gefunden", 1 gives "1 Eintrag gefunden", 3 gives "3
        ' Einträge gefunden".
        If intRecordsAffected = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf intRecordsAffected > 1 Then
            ToolStripStatusLabel2.Text = intRecordsAffected & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = intRecordsAffected & " Eintrag gefunden"
        End If

    End Sub

    ''' <summary>
    ''' While a row is selected, reads the hidden column 0 (BankId) of the current row and loads
    ''' that bank through DatenLesen. The bound check against the binding count skips the position
    ''' past the last row.
    ''' </summary>
    Private Sub DataGridBanken_Scroll(sender As Object, e As EventArgs)

        If DataGridBanken.SelectedRows.Count > 0 Then
            Dim lngRecords As Integer = (DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember)).Count
            Dim lngZeile As Integer = DataGridBanken.CurrentCellAddress.Y
            If lngZeile >= 0 And lngZeile < lngRecords Then
                Dim strText As String = DataGridBanken(0, lngZeile).Value
                DatenLesen(FncInteger(strText))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds the SELECT on dBank for the firm and stores it in the shared SqlString as well.
    ''' Numeric search text matches BankCode exactly; any other text matches Bank as a substring.
    ''' </summary>
    Private Function SqlStringBanken() As String

        SqlStringBanken = Nothing

        'SQL-Befehl für SELECT 
        SqlString = "SELECT BankId, BankCode, BankNummer, Bank, ESR, Konto, BankFlag FROM dBank"

        SqlString &= " where FirmaId = " & gFirma

        If TxtSucheBankenNr.Text.Trim.Length > 0 Then
            If IsNumeric(TxtSucheBankenNr.Text) Then
                SqlString &= " AND BankCode = " & FncInteger(TxtSucheBankenNr.Text)
            Else
                ' Doubling quotes keeps the literal intact. O'Neil becomes '%O''Neil%'.
                SqlString &= " AND Bank Like '%" & TxtSucheBankenNr.Text.Replace("'", "''") & "%'"
            End If
        End If

        ' Cases 1 to 6 follow the grid's column order. 0 and any other value order by BankCode.
        Select Case intSortExpression
            Case 1
                SqlString &= " ORDER BY BankCode " & strSortDirection
            Case 2
                SqlString &= " ORDER BY BankNummer " & strSortDirection
            Case 3
                SqlString &= " ORDER BY Bank " & strSortDirection
            Case 4
                SqlString &= " ORDER BY ESR " & strSortDirection
            Case 5
                SqlString &= " ORDER BY Konto " & strSortDirection
            Case 6
                SqlString &= " ORDER BY BankFlag " & strSortDirection
            Case Else
                SqlString &= " ORDER BY BankCode " & strSortDirection
        End Select
        SqlStringBanken = SqlString

    End Function

    ''' <summary>
    ''' Returns an adapter on mBank whose insert, update and delete parameters map to the BankID and
    ''' BankCode source columns. AddWithKey makes Fill carry primary key information into the
    ''' DataTable.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlClient.SqlConnection) As SqlClient.SqlDataAdapter

        'Create the SELECT command.
        Dim da As New SqlClient.SqlDataAdapter With {
            .MissingSchemaAction = MissingSchemaAction.AddWithKey,
            .SelectCommand = New SqlClient.SqlCommand("SELECT BankID, BankCode FROM mBank", connection),
            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO mBank (BankID, BankCode) VALUES (@BankID, @BankCode)", connection),
            .UpdateCommand = New SqlClient.SqlCommand("UPDATE mBank SET BankID = @BankID, BankCode = @BankCode WHERE BankID = @oldBankID", connection),
            .DeleteCommand = New SqlClient.SqlCommand("DELETE FROM mBank WHERE BankID = @BankID", connection)
        }

        'Create the INSERT command.
        da.InsertCommand.Parameters.Add("@BankID", SqlDbType.Int, 4, "BankID")
        da.InsertCommand.Parameters.Add("@BankCode", SqlDbType.Int, 4, "BankCode")

        'Create the UPDATE command.
        da.UpdateCommand.Parameters.Add("@BankID", SqlDbType.Int, 4, "BankID")
        da.UpdateCommand.Parameters.Add("@BankCode", SqlDbType.Int, 4, "BankCode")
        ' Using the Original row version lets the update find the row by its old BankID even when
        ' BankID itself was changed.
        da.UpdateCommand.Parameters.Add("@oldBankID", SqlDbType.Int, 4, "BankID").SourceVersion = DataRowVersion.Original

        'Create the DELETE command.
        da.DeleteCommand.Parameters.Add("@BankID", SqlDbType.Int, 4, "BankID").SourceVersion = DataRowVersion.Original

        Return da
    End Function

    ''' <summary>
    ''' Hides column 0 (BankId), sets German headers and the widths from intSpalten, and turns off
    ''' header click sorting. The ColumnCount guard skips a table left without columns by a failed
    ''' fill. Otherwise indexes 0 to 6 rely on the seven columns of the SELECT.
    ''' </summary>
    Private Sub FormatDataGridBanken()

        Dim bolChangeSave As Boolean
        Dim i As Short

        bolChangeSave = bolChange
        bolChange = False
        With DataGridBanken

            If DataGridBanken.ColumnCount > 0 Then
                .Columns(0).Visible = False
                .Columns(1).HeaderText = "Bank-Nr."
                .Columns(1).Width = intSpalten(1)
                .Columns(2).HeaderText = "Fibu-Konto"
                .Columns(2).Width = intSpalten(2)
                .Columns(3).HeaderText = "Bankbezeichnung"
                .Columns(3).Width = intSpalten(3)
                .Columns(4).HeaderText = "ESR"
                .Columns(4).Width = intSpalten(4)
                .Columns(5).HeaderText = "Konto"
                .Columns(5).Width = intSpalten(5)
                .Columns(6).HeaderText = "Standard"
                .Columns(6).Width = intSpalten(6)
                For i = 0 To 6
                    .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End If

        End With
        bolChange = bolChangeSave

    End Sub

    ''' <summary>
    ''' Returns True when the user picks Cancel or saving fails. The prompt appears only while BtnNeu1 reads
    ''' "Speichern".
    ''' </summary>
    Private Function FunkStop() As Boolean

        FunkStop = False

        ' The "Speichern" caption marks an edit in progress. In any other state the function
        ' returns False and the form closes without a prompt.
        If BtnNeu1.Text = "Speichern" Then
            Select Case MsgBox("Änderungen der Bank speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                Case MsgBoxResult.Yes
                    ' After a failed save, the user is taken to TabPage2 so the entry stays
                    ' visible for correction.
                    If Not DatenSpeichern() Then
                        FunkStop = True
                        TabControl1.SelectedTab = TabPage2
                    Else
                        strMode = ""
                        Seite1Sperren()
                    End If
                Case MsgBoxResult.No
                    ' No drops the pending changes: page 1 is locked again and the mode cleared,
                    ' the same state a successful save leaves behind.
                    Seite1Sperren()
                    strMode = ""
                Case MsgBoxResult.Cancel
                    FunkStop = True
                    TabControl1.SelectedTab = TabPage2
            End Select
        End If

    End Function

End Class
