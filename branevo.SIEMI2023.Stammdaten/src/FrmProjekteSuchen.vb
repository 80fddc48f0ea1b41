' Lets the user search projects of the current company and pick one, returning its code through
' the public strProjekteCode field and a DialogResult of OK. On load, the window geometry, four
' column widths and the sort column and direction are read from a per-user registry key, with
' hard-coded defaults as a fallback. PopulateDataGrid then creates the grid once and reloads it
' whenever the search text changes or the list is reset. Each reload takes its query text from
' SqlStringDataGrid and adds a company filter and an optional LIKE filter, then calls
' FormatDataGrid to apply captions, widths and the remembered sort. The width and sort state lives
' in intSpalten, intSortExpression and strSortDirection. These fields are refreshed from the grid
' before each reload and written back to the registry when the form closes.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common

''' <summary>
''' Formular um Projekt zu suchen
''' </summary>
Public Class FrmProjekteSuchen
    ''' <summary>
    ''' Widths of grid columns 0 to 3, taken from the registry or defaults on load, re-read from the
    ''' grid before reloads and saved on closing.
    ''' </summary>
    Private intSpalten(4) As Integer

    Private SqlConnection As New SqlConnection
    ''' <summary>
    ''' Index of the grid column to sort by; FormatDataGrid turns a negative value into 0 before
    ''' using it as a column index.
    ''' </summary>
    Private intSortExpression As Short
    ''' <summary>
    ''' FormatDataGrid treats only "1" as ascending; any other text, such as "2" or "DESC", gives a
    ''' descending sort indicator.
    ''' </summary>
    Private strSortDirection As String
    ''' <summary>
    ''' Query text written by SqlStringDataGrid, to which PopulateDataGrid appends the company and
    ''' search filters.
    ''' </summary>
    Private SqlString As String
    Private intRapportId As Integer
    Private intCol As Integer
    Private bolChange As Boolean = False
    Private intLastField As Integer = 0
    ''' <summary>
    ''' When set to "keine", the next AfterSelectChange leaves strProjekteCode untouched; that
    ''' handler resets it to "" each time, so it suppresses only one change.
    ''' </summary>
    Private strAktion As String = ""
    ''' <summary>
    ''' True if DataGridProjekte is formatted, otherwise false
    ''' </summary>
    Public bolFormatDataGrid As Boolean = False
    ''' <summary>
    ''' The selected project code
    ''' </summary>
    Public strProjekteCode As String = ""
    ''' <summary>
    ''' Created in code rather than by the designer; PopulateDataGrid adds it to the form's controls
    ''' only on its first call.
    ''' </summary>
    Private DataGridProjekte As New Infragistics.Win.UltraWinGrid.UltraGrid
    ''' <summary>
    ''' Set width, height and position of form
    ''' Resize DataGridProjekte and Populate it with datas
    ''' </summary>
    Private Sub FrmProjekteSuchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LngLeft, LngTop, LngWidth, LngHeight, LngState As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim regKey As RegistryKey
        'Fenster Position und Grösse aus Registry lesen
        'Am Anfang, ob gerade das SIEMI2023 oder SIEMI2023VerteilteVersion ausgefuhrt wird
        'ob CurrentUser\Software\SIEMI2023\ProjekteSuchen oder \SIEMI2023VerteilteVersion\ProjekteSuchen 
        'im Registry existiert
        On Error GoTo NoReg
        ' If FuncRegistry reports no WindowState entry for gSoftware, the gSoftwareVV name and
        ' registry path are used instead.
        If Not FuncRegistry("CurrentUser", "ProjekteSuchen", "WindowState", gSoftware) Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' The key is read only when FuncRegistry confirms it for the chosen variant; otherwise the
        ' defaults under NoReg apply.
        If FuncRegistry("CurrentUser", "ProjekteSuchen", "WindowState", strSoftware) Then
            regKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "ProjekteSuchen", True)
            'Stellt Variable mit den Registry values vor
            LngLeft = regKey.GetValue("Left")
            LngTop = regKey.GetValue("Top")
            LngWidth = regKey.GetValue("Width")
            LngHeight = regKey.GetValue("Height")
            LngState = regKey.GetValue("WindowState")


            'Breite der Spalten
            intSpalten(0) = CType(regKey.GetValue("Spalte0w"), Integer)
            intSpalten(1) = CType(regKey.GetValue("Spalte1w"), Integer)
            intSpalten(2) = CType(regKey.GetValue("Spalte2w"), Integer)
            intSpalten(3) = CType(regKey.GetValue("Spalte3w"), Integer)
            ' Unlike the widths, the sort values have explicit fallbacks of 0 and "2" when the
            ' names are missing.
            intSortExpression = CType(regKey.GetValue("SortExpression", 0), Short)
            strSortDirection = CType(regKey.GetValue("SortDirection", "2"), String)
            regKey.Close()
            regKey = Nothing
        Else
' Reached both through the Else branch and by an On Error jump from a failed registry read. The
' defaults are 800 by 600 pixels at the screen origin, normal state, widths of 100, 200, 100 and
' 200, and sort column 0 descending.
NoReg:
            LngLeft = 0
            LngTop = 0
            LngWidth = 800
            LngHeight = 600
            LngState = 2
            intSpalten(0) = 100
            intSpalten(1) = 200
            intSpalten(2) = 100
            intSpalten(3) = 200
            intSortExpression = 0
            strSortDirection = CType(SortIndicator.Descending, String)
        End If
        'Fenstergrösse setzen
        Me.Left = LngLeft
        Me.Top = LngTop
        Me.Width = LngWidth
        Me.Height = LngHeight
        ' A stored state of 0 means maximized, matching what FormClosing writes; any other value
        ' shows the form normally, at the stored position.
        If LngState = 0 Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If

        ' Color.FromArgb takes alpha, red, green and blue in that order, so the global array must
        ' hold them that way.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Me.Text = gProjektBezeichnungEZ & " suchen"


        'Das Steuerelement wird nur einmal erstellt, dann wieder zurueckgelesen
        bolFormatDataGrid = False
        'DataGridProjekte Populate 
        PopulateDataGrid()
    End Sub
    ''' <summary>
    ''' Store size and position of form in Registry under CurrentUser
    ''' </summary>
    Private Sub FrmProjekteSuchen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' True while reading the grid state succeeds; the Catch sets it to False so that only
        ' window geometry is saved and the previous widths and sort stay in the registry.
        Dim bolErr As Boolean = True
        Dim regKey As RegistryKey
        Try
            'Eventuelle Spaltenbreitenänderung auslesen
            For I As Integer = 0 To 3
                intSpalten(I) = DataGridProjekte.DisplayLayout.Bands(0).Columns(I).Width
            Next
            'Sortierangabe auslesen
            If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
                Dim sorts As SortedColumnsCollection = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
                If sorts.Count > 0 Then
                    ' Only the first sorted column is kept, so a multi-column sort is saved as its
                    ' primary column alone.
                    intSortExpression = sorts(0).Index
                    If DataGridProjekte.DisplayLayout.Bands(0).Columns(CType(intSortExpression, Integer)).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            Else
                ' A grid without sorting is saved as column 0, direction "2".
                intSortExpression = 0
                strSortDirection = "2"
            End If
        Catch ex As Exception
            bolErr = False
        End Try
        'Fenster Position und Grösse in Registry schreiben
        regKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "ProjekteSuchen", True)
        ' When maximized, only the state is written, so the last normal position and size stay
        ' stored; Load applies them before maximizing.
        If WindowState = FormWindowState.Maximized Then
            regKey.SetValue("WindowState", 0)
        Else
            regKey.SetValue("WindowState", 2)
            regKey.SetValue("Top", Me.Top)
            regKey.SetValue("Left", Me.Left)
            regKey.SetValue("Width", Me.Width)
            regKey.SetValue("Height", Me.Height)
        End If
        If bolErr Then
            'Spaltenbreite in Registry schreiben
            regKey.SetValue("Spalte0w", intSpalten(0))
            regKey.SetValue("Spalte1w", intSpalten(1))
            regKey.SetValue("Spalte2w", intSpalten(2))
            regKey.SetValue("Spalte3w", intSpalten(3))
            'Sortiergrösse in Registry schreiben
            regKey.SetValue("SortExpression", intSortExpression)
            regKey.SetValue("SortDirection", strSortDirection)
        End If
        regKey.Close()
        regKey = Nothing
    End Sub
    ''' <summary>
    ''' Close form, Save last size and position
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Abort lets the caller tell a dismissal from a pick, which BtnWahl_Click signals with OK.
        DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub
    ''' <summary>
    ''' Populate and format DataGridProjekte
    ''' </summary>
    Sub PopulateDataGrid()
        ' This local variable hides the form field of the same name for the whole method.
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim Count As Integer
        Dim DtSet As DataTable

        'Das Steuerelement wird nur einmal erstellt, dann wieder zurueckgelesen
        If Not bolFormatDataGrid Then
            Me.Select()
            Me.Controls.Add(DataGridProjekte)
            'Grösse 
            DataGridProjekte.Width = Me.Width - 4
            DataGridProjekte.Height = Me.Height - 4

            'Position
            DataGridProjekte.Location = New Point(txtProjekteCode.Location.X, txtProjekteCode.Location.Y + 30)
            'Steuerelemente formatieren
            '==========================
            UltraGridFormatieren(DataGridProjekte, 0)
            ' Handlers are attached only once, behind the bolFormatDataGrid guard; attaching them
            ' on every reload would make each event fire once per attachment.
            AddHandler DataGridProjekte.DoubleClick, AddressOf DataGridProjekte_DoubleClick
            AddHandler DataGridProjekte.AfterSelectChange, AddressOf DataGridProjekte_AfterSelectChange
            AddHandler DataGridProjekte.AfterSortChange, AddressOf DataGridProjekte_AfterSortChange
            DataGridProjekte.Show()
            ' Column 0 is the hidden ProjekteId, so a stored sort of 0 becomes a sort on column 1,
            ' the code; "DESC" is not "1", so FormatDataGrid shows it as descending.
            If intSortExpression = 0 Then
                intSortExpression = 1
                strSortDirection = "DESC"
            End If
            bolFormatDataGrid = True
        Else
            'Eventuelle Spaltenbreitenänderung auslesen
            For I As Integer = 0 To 3
                intSpalten(I) = DataGridProjekte.DisplayLayout.Bands(0).Columns(I).Width
            Next
            'Sortierangabe auslesen
            If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
                Dim sorts As SortedColumnsCollection = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
                If sorts.Count > 0 Then
                    intSortExpression = sorts(0).Index
                    If DataGridProjekte.DisplayLayout.Bands(0).Columns(CType(intSortExpression, Integer)).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            Else
                ' Here column 0 is kept as it is, so FormatDataGrid puts a descending indicator on
                ' the hidden ID column.
                intSortExpression = 0
                strSortDirection = "2"
            End If
        End If

        'DataGridProjekte Datasource angeben
        SqlString = SqlStringDataGrid() & " AND mProjekte.FirmaId = @FirmaId"

        ' The text filter applies only when the box is not blank after trimming; it matches the
        ' project code, the number or the address search key.
        If txtProjekteCode.Text.Trim.Length > 0 Then
            SqlString &= " AND (mProjekte.ProjekteCode like @Suche or "
            SqlString &= " mProjekte.ProjekteNummer like @Suche or "
            SqlString &= " mAdressen.Suchschluessel like @Suche)"
        End If

        SqlConnection = New SqlConnection
        SqlCommand = New SqlCommand
        SqlConnection.ConnectionString = myConnectionString
        Try
            SqlConnection.Open()
            Dim SqlDataAdapter As New SqlDataAdapter

            ' Only the select command of the adapter from CreateSqlDataAdapter is used; its text
            ' is replaced by the query built above.
            SqlDataAdapter = CreateSqlDataAdapter(SqlConnection)
            SqlDataAdapter.SelectCommand.CommandText = SqlString
            ' The trimmed text is wrapped in wildcards, so "12" becomes "%12%" and matches both
            ' "A-1234" and "120"; the parameter is added even when the query does not use it.
            SqlDataAdapter.SelectCommand.Parameters.AddWithValue("@Suche", "%" & txtProjekteCode.Text.Trim & "%")
            SqlDataAdapter.SelectCommand.Parameters.AddWithValue("@FirmaId", gFirma)
            SqlDataAdapter.SelectCommand.ExecuteReader()
            SqlDataAdapter.SelectCommand.Connection.Close()


            DtSet = New DataTable
            ' Invariant culture keeps the table's sorting and comparisons independent of the
            ' user's regional settings.
            DtSet.Locale = System.Globalization.CultureInfo.InvariantCulture

            ' The empty table is bound first, and Fill then adds rows to that same bound table.
            DataGridProjekte.DataSource = DtSet

            ' Fill opens the connection itself if it is closed, closes it again afterwards, and
            ' returns the number of rows added.
            Count = SqlDataAdapter.Fill(DtSet)
            ' The status text follows the count: 0 gives "Keine Einträge gefunden", 1 gives "1
            ' Eintrag gefunden", and 5 gives "5 Einträge gefunden".
            If Count = 0 Then
                StatusBarPanel2.Text = "Keine Einträge gefunden"
            ElseIf Count > 1 Then
                StatusBarPanel2.Text = CStr(Count) & " Einträge gefunden"
            Else
                StatusBarPanel2.Text = CStr(Count) & " Eintrag gefunden"
            End If
            SqlConnection.Close()
            'Spaltenbreite und Header festlegen
            FormatDataGrid()
        Catch Ex As Exception
            MsgBox("Fehler beim Öffnen der Suche " & Ex.Message, MsgBoxStyle.Critical, "SIEMI")
            SqlConnection.Close()
        End Try
        'keine Rueckgabewert aus DataGrid
        DialogResult = Windows.Forms.DialogResult.None
    End Sub
    ''' <summary>
    ''' SqlString zum Datagridfüllen
    ''' </summary>
    Private Function SqlStringDataGrid() As String
        Dim MitarbeiterId As Integer

        'Mitarbeiterid suchen
        MitarbeiterId = MitarbeiterIdLesen(gKurzz)

        '1 = Administrator
        '2 = Abschnittsleiter
        '3 = Abschnittsoberingenieur
        '4 = Unterabschnittsleiter
        '5 = Bauleiter
        '6 = Servicebauleiter
        '7 = Bauleitung Planung
        '8 = Trassenbauleiter
        '9 = Anlagentechnik / Schalttechnik
        '10 = Mitarbeiter

        'Zugriff
        If gStatus < 6 Then 'Administrator, Abschnittsleiter, Unterabschnittsleiter
            SqlString = "SELECT mProjekte.ProjekteID, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mAdressen.Suchschluessel " & _
                        " FROM mProjekte INNER JOIN " & _
                        "mAdressen ON mProjekte.AdressenId = mAdressen.AdressenId " & _
                        " Where mProjekte.Gesperrt = '0' "

        Else
            ' Other roles see only unlocked projects that either have no row in
            ' mProjekteMitarbeiter or have a row for their own MitarbeiterId; projects assigned
            ' only to other staff drop out.
            SqlString = "Select mProjekte.ProjekteID, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mAdressen.Suchschluessel " & _
                        " FROM mProjekte INNER JOIN " & _
                        "mAdressen ON mProjekte.AdressenId = mAdressen.AdressenId " & _
                        " left outer join mProjekteMitarbeiter On mProjekte.ProjekteId = mProjekteMitarbeiter.ProjekteID " & _
                        " where " & _
                        " mProjekte.Gesperrt = '0' and " & _
                        "(mProjekteMitarbeiter.MitarbeiterId Is null Or mProjekteMitarbeiter.MitarbeiterId = " & MitarbeiterId & ") "

        End If

        ' The text is also left in the SqlString field, which PopulateDataGrid then extends.
        Return SqlString
    End Function
    ''' <summary>
    ''' Format DataGrid
    ''' </summary>
    Private Sub FormatDataGrid()
        ' Column indexes follow the SELECT order: 0 ProjekteID, 1 ProjekteCode, 2 ProjekteNummer,
        ' 3 Suchschluessel.
        With DataGridProjekte

            .DisplayLayout.Bands(0).Columns(0).Header.Caption = "ProjekteId"
            .DisplayLayout.Bands(0).Columns(0).Hidden = True

            .DisplayLayout.Bands(0).Columns(1).Header.Caption = gProjektBezeichnungEZ
            .DisplayLayout.Bands(0).Columns(1).Style = ColumnStyle.EditButton
            .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Center
            .DisplayLayout.Bands(0).Columns(1).Style = ColumnStyle.DropDown
            ' Column 0 is hidden, so its stored width is saved but never applied here.
            .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)

            .DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEW & "-Nr."
            .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Center
            .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Center
            .DisplayLayout.Bands(0).Columns(2).Style = ColumnStyle.DropDown
            .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)

            .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Suchschlüssel"
            .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Center
            .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Center
            .DisplayLayout.Bands(0).Columns(3).Style = ColumnStyle.DropDown
            .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)

            .Refresh()

            'Sortiergrösse umsetzen
            'Negative Sortiergrösse umsetzen
            If intSortExpression < 0 Then
                intSortExpression = 0
            End If

            If strSortDirection = "1" Then
                DataGridProjekte.DisplayLayout.Bands(0).Columns(CType(intSortExpression, Integer)).SortIndicator = SortIndicator.Ascending
            Else
                DataGridProjekte.DisplayLayout.Bands(0).Columns(CType(intSortExpression, Integer)).SortIndicator = SortIndicator.Descending
            End If
        End With
    End Sub
    ''' <summary>
    ''' Create the SqlDataAdapter for mProjekte
    ''' </summary>
    ''' <param name="connection">Connection for the commands</param>
    Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter
        ' AddWithKey makes Fill also load primary key information into the table.
        Dim sqlDataAdapter As New SqlDataAdapter

        sqlDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        'Create Adapter SelectCommand
        sqlDataAdapter.SelectCommand = New SqlCommand("SELECT ProjekteID, ProjekteCode FROM mProjekte", connection)
        'Create Adapter InsertCommand
        sqlDataAdapter.InsertCommand = New SqlCommand("INSERT INTO mProjekte (ProjekteID, ProjekteCode) VALUES (@ProjekteID, @ProjekteCode)", connection)
        'Create Adapter UpdateCommand
        sqlDataAdapter.UpdateCommand = New SqlCommand("UPDATE mProjekte SET ProjekteID = @ProjekteID, ProjekteCode = @ProjekteCode WHERE ProjekteID = @oldProjekteID", connection)
        'Create Adapter DeleteCommand
        sqlDataAdapter.DeleteCommand = New SqlCommand("DELETE FROM mProjekte WHERE ProjekteID = @ProjekteID", connection)

        'Add parameters to CommandInsert.
        sqlDataAdapter.InsertCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
        sqlDataAdapter.InsertCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")

        'Add parameters to CommandUpdate and specifiy SourceColumnsy
        sqlDataAdapter.UpdateCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
        sqlDataAdapter.UpdateCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")

        'Add the original ProjekteID parameter to CommandUpdate.
        Dim myParameterSelectProjektekunden As SqlParameter = sqlDataAdapter.UpdateCommand.Parameters.Add("@oldProjekteID", SqlDbType.Int, 4, "ProjekteID")
        myParameterSelectProjektekunden.SourceVersion = DataRowVersion.Original

        'Add parameters to CommandDelete.
        Dim myParameterDeleteAusrueste As SqlParameter = sqlDataAdapter.DeleteCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
        ' The original row version is used because a deleted row has no current values.
        myParameterDeleteAusrueste.SourceVersion = DataRowVersion.Original

        Return sqlDataAdapter
    End Function
    ''' <summary>
    ''' Pressing DoubleClick, pressing Button "Wählen" or Keys.Enter 
    ''' </summary>
    Private Sub DataGridProjekte_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Double-click behaves exactly like the Wählen button, including the message when no row
        ' applies.
        BtnWahl_Click(sender, e)
    End Sub
    Private Sub DataGridProjekte_AfterSelectChange(ByVal sender As Object, ByVal e As System.EventArgs)
        'Recordswert zurückgeben
        intLastField = -1
        If strAktion <> "keine" Then
            Dim intActiveRow As Integer = 0
            Dim intCount As Integer = 0
            'Aktuelles Record suchen
            intCount = DataGridProjekte.BindingContext(DataGridProjekte.DataSource, DataGridProjekte.DataMember).Count
            If DataGridProjekte.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridProjekte.ActiveRow) Then
                    ' intActiveRow stays 0 when no row is selected, so the first row's code is
                    ' taken whenever the list is not empty.
                    intActiveRow = DataGridProjekte.ActiveRow.Index
                End If
            End If
            'Recordswert zurückgeben
            If intActiveRow >= 0 And intActiveRow < intCount Then
                ' Cells(1) is the ProjekteCode column; its Object value is converted to String.
                strProjekteCode = DataGridProjekte.DisplayLayout.Rows(intActiveRow).Cells(1).Value
            Else
                strProjekteCode = ""
            End If
        End If
        strAktion = ""

    End Sub

    ''' <summary>
    ''' Keeps the sort fields current, so the next reload or closing reapplies or saves the user's
    ''' last sort.
    ''' </summary>
    Private Sub DataGridProjekte_AfterSortChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim sorts As SortedColumnsCollection = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
            If sorts.Count > 0 Then
                intSortExpression = sorts(0).Index
                If DataGridProjekte.DisplayLayout.Bands(0).Columns(CType(intSortExpression, Integer)).SortIndicator = SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Return the selected entry
    ''' </summary>
    Private Sub BtnWahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWahl.Click
        Dim intActiveRow As Integer = 0
        Dim intCount As Integer = 0
        'Recordswert zurückgeben
        'Aktuellen Record suchen
        intCount = DataGridProjekte.BindingContext(DataGridProjekte.DataSource, DataGridProjekte.DataMember).Count
        ' As in AfterSelectChange, no selection falls back to row 0; only an empty list (intCount
        ' 0) reaches the message box.
        If DataGridProjekte.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridProjekte.ActiveRow) Then
                intActiveRow = DataGridProjekte.ActiveRow.Index
            End If
        End If
        'Recordswert zurückgeben
        If intActiveRow >= 0 And intActiveRow < intCount Then
            strProjekteCode = DataGridProjekte.DisplayLayout.Rows(intActiveRow).Cells(1).Value
            ' Setting DialogResult to OK closes the modal form and returns the result to the
            ' caller of ShowDialog.
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox("Bitte zuerst einen Eintrag wählen!", MsgBoxStyle.Information, "SIEMI")
            ' None keeps the form open, so the user can choose a row and try again.
            DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub
    ''' <summary>
    ''' Resize DataGridProjekte
    ''' </summary>
    Private Sub FrmRapporteSuchen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Steuerelement anpassen

        '1.  Position
        '2.  Grösse

        If bolFormatDataGrid Then
            DataGridProjekte.Width = Me.Width - 4
            DataGridProjekte.Height = Me.Height - 4
            DataGridProjekte.Location = New Point(txtProjekteCode.Location.X, txtProjekteCode.Location.Y + 30)
        End If
    End Sub
    ''' <summary>
    ''' Text changes
    ''' </summary>
    Private Sub TxtProjekteCode_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjekteCode.ValueChanged
        ' Every change of the value runs a new database query with the current text.
        PopulateDataGrid()
    End Sub
    ''' <summary>
    ''' Delete text
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAlle.Click
        ' If the box held text, clearing it raises ValueChanged, which already reloads; the
        ' explicit call also covers a box that was already empty.
        txtProjekteCode.Text = ""
        PopulateDataGrid()
    End Sub
    ''' <summary>
    ''' Press F1 in current masck
    ''' </summary>
    Private Sub FrmProjekteSuchen_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim strStichwort As String
        'Im aktuellen Maske Taste F1 gedrueckt
        strStichwort = Me.Name & ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strStichwort)
    End Sub
End Class
