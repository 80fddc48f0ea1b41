Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

''' <summary>
''' Dialog for choosing which projects are invoiced and then writing the invoices. The mProjekte
''' columns FakJa (invoice this project) and FakRe (project whose address receives a collective
''' invoice) hold the selection. Grid clicks and the buttons change them in the database, and the
''' grid is always reloaded from there, so the database, not the grid, is the state BtnOK_Click
''' finally checks. Invoices are built by FncFakturaErstellen either once for all checked projects
''' or once per project. Window and grid settings are restored from, and saved to, the current
''' user's registry.
''' </summary>
Public Class FrmFakturenFakturierenProjekte
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Comma-separated id lists for projects, employees, services and reports. IdListe turns them
    ''' into SQL IN lists, and the queries of the form filter by them. strProjekteId also bounds
    ''' which projects have their FakJa and FakRe flags reset or cleared.
    ''' </summary>
    Public strProjekteId As String
    Public strMitarbeiterId As String
    Public strLeistungenId As String
    Public strRapporteId As String
    ''' <summary>
    ''' Invoice number to try next. FncFakturaErstellen uses it while it is still free. In
    ''' single-invoice mode it is raised by one after each successful invoice, e.g. 500 becomes 502
    ''' after two invoices.
    ''' </summary>
    Public intFakNr As Integer
    ''' <summary>
    ''' Reporting period. Both bounds limit the open-amount sums in OffeneLeistungenLesen and are
    ''' written as DatumVon and DatumBis of each invoice. dtBisDatum is also the date given to
    ''' generated flat-expense, discount and cash-discount entries, and it picks their tax rate.
    ''' </summary>
    Public dtVonDatum As Date
    Public dtBisDatum As Date
    ''' <summary>
    ''' Invoice date used by FncFakturaErstellen for every database except the one compared against
    ''' ModuleVariablen.myDB, which uses the latest report date instead.
    ''' </summary>
    Public dtFakDatum As Date
    ''' <summary>
    ''' Optional year filter for the open-amount queries, also stored as Jahr on generated report
    ''' entries.
    ''' </summary>
    Public strJahr As String
    ''' <summary>
    ''' Written to the Kommentar column of every invoice row created by this form.
    ''' </summary>
    Public strKommentar As String
    ''' <summary>
    ''' Gate for the cell-click and column-width handlers. FormatDataGridProjekte clears it while it
    ''' changes the layout, so its own width changes are not recorded and clicks during reformatting
    ''' are ignored.
    ''' </summary>
    Public bolChange As Boolean
    ''' <summary>
    ''' Widths of grid columns 0 to 4. They are loaded from the registry, applied by
    ''' FormatDataGridProjekte, and captured again on column changes and on closing.
    ''' </summary>
    Private ReadOnly intSpalten(4) As Integer
    Private ReadOnly intAnzahl As Integer
    Private ReadOnly bolLoad As Boolean = True
    Private bolEinzeln As Boolean         'Zuweisung, ob zu einzelnen oder zentral fakturieren
    ''' <summary>
    ''' Index of the sorted column and its direction ("1" ascending, "2" descending). Both are
    ''' persisted in the registry, and the index is kept within 0 to 13 on the first load.
    ''' </summary>
    Private intSortExpression As Integer
    Private strSortDirection As String
    ''' <summary>
    ''' False until the first PopulateDataGridProjekte has set up the grid and reset the project
    ''' flags; later calls only reload the data.
    ''' </summary>
    Private bolFormatDataGridProjekte As Boolean = False
    ''' <summary>
    ''' Grid created in code rather than placed on the form. It is added to Panel1 on first
    ''' population, so its columns exist only after PopulateDataGridProjekte has run.
    ''' </summary>
    Private ReadOnly DataGridProjekte As New UltraGrid

#Region " Load, Close "

    ''' <summary>
    ''' Restores window and column layout, sets captions from the configured project wording, then
    ''' populates and formats the grid. The order matters: intSpalten and the sort fields must be
    ''' filled before PopulateDataGridProjekte validates the sort and FormatDataGridProjekte applies
    ''' the widths.
    ''' </summary>
    Private Sub FrmFakturenFakturierenProjekte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSoftware As String
        Dim strPfadReg As String
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer

        strSoftware = ModuleVariablen.gSoftware
        strPfadReg = ModuleVariablen.gPfadReg

        ' Any error while reading the registry values jumps to the defaults block. A missing or
        ' non-numeric value therefore resets all settings together, not just the broken one.
        On Error GoTo LoadSettingsError
        ' The key is opened only when ModuleTools.FuncRegistry returns True for the Left value;
        ' otherwise control falls through to the defaults.
        If ModuleTools.FuncRegistry("CurrentUser", "FakturenProjekte", "Left", strSoftware) Then
            Dim regSettings As RegistryKey
            regSettings = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenProjekte", True)
            On Error GoTo LoadSettingsError
            intLeft = CType(regSettings.GetValue("Left"), Integer)
            intTop = CType(regSettings.GetValue("Top"), Integer)
            intWidth = CType(regSettings.GetValue("Width"), Integer)
            intHeight = CType(regSettings.GetValue("Height"), Integer)
            intSpalten(0) = CType(regSettings.GetValue("Spalte0w"), Integer)
            intSpalten(1) = CType(regSettings.GetValue("Spalte1w"), Integer)
            intSpalten(2) = CType(regSettings.GetValue("Spalte2w"), Integer)
            intSpalten(3) = CType(regSettings.GetValue("Spalte3w"), Integer)
            intSpalten(4) = CType(regSettings.GetValue("Spalte4w"), Integer)
            ' Unlike the size values, the sort settings carry their own fallbacks (column 0,
            ' direction "2") for names that were never written.
            intSortExpression = CType(regSettings.GetValue("SortExpression", 0), Integer)
            strSortDirection = CType(regSettings.GetValue("SortDirection", "2"), String)
            regSettings = Nothing
            ' Skips the defaults block so the values just read are kept.
            GoTo LoadSettingsEnd
        End If
' Defaults: a 900 by 600 window at the top-left corner, column widths 100/125/300/100/100, and
' sorting on column 1 descending.
LoadSettingsError:
        intLeft = 0
        intTop = 0
        intWidth = 900
        intHeight = 600
        intSpalten(0) = 100
        intSpalten(1) = 125
        intSpalten(2) = 300
        intSpalten(3) = 100
        intSpalten(4) = 100
        intSortExpression = 1
        strSortDirection = "2"
LoadSettingsEnd:
        Me.Left() = intLeft
        Me.Top() = intTop
        Me.Width() = intWidth
        Me.Height() = intHeight
        ' Window state is forced to Normal after the bounds are applied, so the stored size is
        ' what the user sees.
        Me.WindowState = FormWindowState.Normal

        ' Background colour comes from a four-element array in ModuleVariablen, passed in the
        ' alpha, red, green, blue order that FromArgb expects.
        Me.BackColor = System.Drawing.Color.FromArgb(ModuleVariablen.myArrColorBackColor(0), ModuleVariablen.myArrColorBackColor(1), ModuleVariablen.myArrColorBackColor(2), ModuleVariablen.myArrColorBackColor(3))
        ' Captions are built from gProjektBezeichnungMZ and gProjektBezeichnungEZ; the ampersand
        ' marks the access-key letter of each button.
        BtnAlle.Text = "&Alle " & ModuleVariablen.gProjektBezeichnungMZ & " wählen"
        BtnKeine.Text = "&1. " & ModuleVariablen.gProjektBezeichnungEZ & " wählen"
        CbAlleZuEinerFaktura.Text = "alle " & ModuleVariablen.gProjektBezeichnungMZ & " zu einer Faktura zusammenfassen"
        Text = "Fakturieren-Auswahl " & ModuleVariablen.gProjektBezeichnungMZ

        ' Forces the first-time branch in PopulateDataGridProjekte, which resets the project flags
        ' and balances before loading.
        bolFormatDataGridProjekte = False
        PopulateDataGridProjekte()
        ' bolChange is set before formatting. FormatDataGridProjekte saves and restores it, so
        ' after loading, clicks and width changes are handled.
        bolChange = True
        FormatDataGridProjekte()
    End Sub

    ''' <summary>
    ''' Persists the current layout. Column widths are read from the grid rather than from
    ''' intSpalten so they reflect the final state, and the sort column and direction are taken from
    ''' the first sorted column.
    ''' </summary>
    Private Sub FrmFakturenFakturierenProjekte_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim i As Integer
        For i = 0 To 4
            intSpalten(i) = DataGridProjekte.DisplayLayout.Bands(0).Columns(i).Width
        Next
        ' Without a sorted column, the direction is saved as ascending while the previously loaded
        ' column index is kept unchanged.
        If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim scSorted As SortedColumnsCollection
            scSorted = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
            With scSorted
                If .Count > 0 Then
                    ' Item(0) is the primary sort column. Its Index is the column position that
                    ' FormatDataGridProjekte uses again on the next load.
                    intSortExpression = .Item(0).Index
                    If DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            End With
        Else
            strSortDirection = "1"
        End If

        Dim strPfadReg As String
        strPfadReg = ModuleVariablen.gPfadReg
        Dim regSettings As RegistryKey
        ' The key is opened for writing with OpenSubKey, which does not create it; the values are
        ' then written under the same names the Load handler reads.
        regSettings = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenProjekte", True)
        regSettings.SetValue("Top", Me.Top())
        regSettings.SetValue("Left", Me.Left())
        regSettings.SetValue("Width", Me.Width())
        regSettings.SetValue("Height", Me.Height())
        regSettings.SetValue("Spalte0w", intSpalten(0))
        regSettings.SetValue("Spalte1w", intSpalten(1))
        regSettings.SetValue("Spalte2w", intSpalten(2))
        regSettings.SetValue("Spalte3w", intSpalten(3))
        regSettings.SetValue("Spalte4w", intSpalten(4))
        regSettings.SetValue("SortExpression", intSortExpression)
        regSettings.SetValue("SortDirection", strSortDirection)

    End Sub

#End Region 'Load, Close

#Region " Projektdaten lesen "

    ''' <summary>
    ''' Loads into the grid the projects that own any of the selected reports. On the first call it
    ''' also sets up the grid, marks every listed project for invoicing, clears the address flag and
    ''' balance, recalculates each project's open amount and makes the alphabetically first project
    ''' the invoice address. Later calls only re-read the data.
    ''' </summary>
    Private Sub PopulateDataGridProjekte()
        Dim command As New SqlClient.SqlCommand
        Dim connection As New SqlClient.SqlConnection
        Dim table As New DataTable

        Dim strSql As String
        Dim rowsAffected As Integer
        Dim strProjektCode As String
        Dim strProjektCodeAuswahl As String

        If Not bolFormatDataGridProjekte Then
            'Beim ersten Mal das Grid formatieren...
            Panel1.Select()
            ' The grid is sized 4 pixels smaller than Panel1 and placed at (2,2), leaving a
            ' 2-pixel margin; the Resize handler keeps the same geometry.
            Panel1.Controls.Add(DataGridProjekte)
            DataGridProjekte.Width = Panel1.Width - 4
            DataGridProjekte.Height = Panel1.Height - 4
            DataGridProjekte.Location = New System.Drawing.Point(2, 2)

            ' Shared grid styling from ModuleTools is applied first, then overridden so the
            ' checkbox cells can be changed by clicking.
            ModuleTools.UltraGridFormatieren(DataGridProjekte, False)

            With DataGridProjekte
                .DisplayLayout.Override.CellClickAction = CellClickAction.Default
                .DisplayLayout.Override.AllowUpdate = DefaultableBoolean.True
            End With
            ' Handlers are attached only in this first-time block; attaching them on every reload
            ' would run each click and width change several times.
            AddHandler DataGridProjekte.ClickCell, New ClickCellEventHandler(AddressOf DataGridProjekte_CellClick)

            ' Width capture is hooked to AfterColPosChanged. The handler only copies the five
            ' widths into intSpalten while bolChange is True.
            AddHandler DataGridProjekte.AfterColPosChanged, New AfterColPosChangedEventHandler(AddressOf DataGridProjekte_AfterSizeColumnsChange)

            DataGridProjekte.Show()

            ' Clamps the sort settings read from the registry: a column outside 0 to 13 becomes 0,
            ' and any direction other than "1" or "2" becomes "2".
            If intSortExpression < 0 Or intSortExpression > 13 Then
                intSortExpression = 0
            End If
            If strSortDirection = "1" Or strSortDirection = "2" Then
            Else
                strSortDirection = "2"
            End If

            'SQLString zusammenstellen
            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()

            ' Resets every listed project: all are marked for invoicing, none is the invoice
            ' address, and the balance is zeroed before being recalculated below.
            strSql = "Update mProjekte set mProjekte.FakJa = 1, mProjekte.FakRe = 0, mProjekte.FakSaldo = 0  "
            strSql = strSql & " where mProjekte.ProjekteId in (" & IdListe(strProjekteId) & ")"
            Try
                Dim command4 As New SqlClient.SqlCommand With {
                    .CommandText = strSql,
                    .Connection = connection,
                    .CommandType = CommandType.Text      'Typ zuweisen
                }
                'SQLString ausführen
                command4.ExecuteNonQuery()
                command4.Dispose()

            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Updaten der Fakturaangaben: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                ' Returns before bolFormatDataGridProjekte becomes True, so the next call runs
                ' this first-time block again.
                Exit Sub    'Prozedur verlassen
            End Try
            'Offene Leistungen pro Projekt nachführen und erstes Projekt merken
            strProjektCodeAuswahl = ""
            ' Same projects as the display query, but also filtered by the employee and service
            ' lists. ORDER BY ProjekteCode makes the first row read carry the alphabetically
            ' smallest code.
            strSql = "SELECT distinct  mProjekte.FakJa, mProjekte.FakRe, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.FakSaldo  " &
                     " FROM mProjekte  INNER JOIN mRapporte ON mRapporte.ProjekteId = mProjekte.ProjekteId"
            strSql = strSql & " Where mRapporte.RapporteId in (" & IdListe(strRapporteId) & ")"
            strSql = strSql & " AND mRapporte.ProjekteId in (" & IdListe(strProjekteId) & ")"
            strSql = strSql & " AND mRapporte.MitarbeiterId in (" & IdListe(strMitarbeiterId) & ")"
            strSql = strSql & " AND mRapporte.LeistungenId in (" & IdListe(strLeistungenId) & ")"
            strSql = strSql & " ORDER BY mProjekte.ProjekteCode"

            Try
                Dim command4 As New SqlClient.SqlCommand
                command4.Connection = connection
                command4.CommandText = strSql
                command4.CommandType = CommandType.Text

                'SQLString ausführen
                Dim dataReader5 As SqlClient.SqlDataReader = command4.ExecuteReader()

                'Daten lesen
                Do While dataReader5.Read
                    'Treffer
                    If Not dataReader5.IsDBNull(2) Then
                        ' Each project's FakSaldo is recomputed through UpdateOffeneLeistungen,
                        ' which opens its own connection while this reader stays open on the
                        ' current one.
                        strProjektCode = dataReader5(2).ToString
                        UpdateOffeneLeistungen(strProjektCode)
                        ' Only the first non-null code is remembered; it becomes the preselected
                        ' invoice address below.
                        If strProjektCodeAuswahl Is "" Then
                            strProjektCodeAuswahl = strProjektCode
                        End If
                    End If
                Loop
                dataReader5.Close()     'DataReader schliessen
                command4.Dispose()

            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Updaten der Fakturaangaben: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub    'Prozedur verlassen
            End Try

            connection.Close()

            ' UpdateCheckbox with FakRe clears the flag on all listed projects before setting it
            ' on this one, so only this project carries the address flag afterwards.
            UpdateCheckbox(strProjektCodeAuswahl, "FakRe", True)
            bolFormatDataGridProjekte = True

        End If

        'SQLString zusammenstellen
        connection.ConnectionString = ModuleVariablen.myConnectionString
        connection.Open()

        ' The column order must stay as it is. Index 0 FakJa and index 1 FakRe are shown as
        ' checkboxes, index 2 ProjekteCode identifies the row for clicks and invoicing, and index
        ' 4 FakSaldo is the balance. FormatDataGridProjekte, the click handler and BtnOK_Click all
        ' address the columns by these positions.
        strSql = "SELECT distinct  mProjekte.FakJa, mProjekte.FakRe, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.FakSaldo  " &
                 " FROM mProjekte  INNER JOIN mRapporte ON mRapporte.ProjekteId = mProjekte.ProjekteId"
        strSql = strSql & " Where mRapporte.RapporteId in (" & IdListe(strRapporteId) & ")"
        strSql = strSql & " AND mRapporte.ProjekteId in (" & IdListe(strProjekteId) & ")"
        strSql = strSql & " ORDER BY mProjekte.ProjekteCode"
        'dataadapter definieren
        Dim dataAdapter As New SqlClient.SqlDataAdapter
        ' The adapter comes with a generic select over mProjekte; only its CommandText is replaced
        ' here before filling.
        dataAdapter = CreateSqlDataAdapter(connection)

        'Sql für DataAdapter definieren und ausführen
        dataAdapter.SelectCommand.CommandText = strSql
        dataAdapter.SelectCommand.ExecuteReader()
        dataAdapter.SelectCommand.Connection.Close()

        'DataTable für die Abfüllung erzeugen
        table = New DataTable
        ' Invariant culture keeps the table's comparisons and formatting independent of the user's
        ' regional settings.
        table.Locale = Globalization.CultureInfo.InvariantCulture
        ' Binding replaces the previous table, which is why every caller runs
        ' FormatDataGridProjekte after a reload.
        DataGridProjekte.DataSource = table         'DataTable dem Datagrid zuweisen

        ' Fill opens the connection itself when it is closed and closes it again afterwards. With
        ' AddWithKey from CreateSqlDataAdapter, it also copies key information into the table.
        rowsAffected = dataAdapter.Fill(table)   ' table mit den Daten füllen
        command.Dispose()
        connection.Close()
        bolChange = True
        ' Status text: 0 rows gives the "none found" message, 1 row the singular wording, and
        ' anything larger the count with plural wording.
        If rowsAffected = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf rowsAffected > 1 Then
            ToolStripStatusLabel2.Text = rowsAffected & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = rowsAffected & " Eintrag gefunden"
        End If

    End Sub

    'Generierung des Dataadapters
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlClient.SqlConnection) As SqlClient.SqlDataAdapter

        ' Builds an adapter on the given connection with select, insert, update and delete
        ' commands for mProjekte ids and codes. Update and delete match rows by the original
        ' ProjekteID (SourceVersion Original), so a changed id still finds its old row. AddWithKey
        ' makes Fill add primary-key information to the filled table.
        CreateSqlDataAdapter = New SqlClient.SqlDataAdapter

        With CreateSqlDataAdapter
            .MissingSchemaAction = MissingSchemaAction.AddWithKey
            .SelectCommand = New SqlClient.SqlCommand("SELECT ProjekteID, ProjekteCode FROM mProjekte", connection)
            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO mProjekte (ProjekteID, ProjekteCode) VALUES (@ProjekteID, @ProjekteCode)", connection)
            .UpdateCommand = New SqlClient.SqlCommand("UPDATE mProjekte SET ProjekteID = @ProjekteID, ProjekteCode = @ProjekteCode WHERE ProjekteID = @oldProjekteID", connection)
            .DeleteCommand = New SqlClient.SqlCommand("DELETE FROM mProjekte WHERE ProjekteID = @ProjekteID", connection)

            .InsertCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
            .InsertCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")

            .UpdateCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
            .UpdateCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")
            .UpdateCommand.Parameters.Add("@oldProjekteID", SqlDbType.Int, 4, "ProjekteID").SourceVersion = DataRowVersion.Original

            .DeleteCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID").SourceVersion = DataRowVersion.Original
        End With
    End Function

#End Region 'Projektdaten lesen

#Region " Button "

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Validates the selection stored in the database and writes the invoices. With the collective
    ''' checkbox set, exactly one address project must be flagged and itself be checked, and one
    ''' invoice covers all checked projects. Otherwise each checked row gets its own invoice with
    ''' consecutive numbers. DialogResult None keeps the dialog open after a refused question or a
    ''' failed check.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim i As Integer
        Dim intProjektRechId As Integer
        Dim strProjekteRechnungsAdresse As String = ""
        Dim intProjektId As Integer
        Dim intRows As Integer
        Dim strFakProIds As String

        'Auswahl prüfen, ob irgendein Projekt zum Fakturieren markiert ist
        If PruefenCheckedProjekte() Then
            'Checkbox zu einer Faktura checked?
            If CbAlleZuEinerFaktura.Checked = True Then
                'Wert auf zu einer Faktura setzen
                bolEinzeln = False

                'Auswahl prüfen, ob genau eine Rechnungsadresse markiert ist
                If PruefenRechnungsAdresse(strProjekteId) Then

                    'Message Box
                    'Projekte mehrzahl fakturieren?
                    If MsgBox("Wollen Sie alle gewählten " & ModuleVariablen.gProjektBezeichnungMZ & " zu EINER Faktura fakturieren?", MsgBoxStyle.YesNo, "Sicherheitsabfrage") = MsgBoxResult.Yes Then

                        Cursor.Current = Cursors.AppStarting             'Cursor auf Sanduhr...

                        'Rechnungsprojekt finden
                        intProjektRechId = 0
                        ' The row count comes from the binding manager of the grid's data source,
                        ' that is, the number of rows in the bound table.
                        intRows = DataGridProjekte.BindingContext(DataGridProjekte.DataSource, DataGridProjekte.DataMember).Count
                        For i = 0 To intRows - 1
                            ' Cell 1 is FakRe and cell 0 is FakJa, following the column order of
                            ' the grid query. The address row must also be checked; otherwise the
                            ' dialog stays open with an error.
                            If DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(1).Value = True Then
                                If DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(0).Value = True Then
                                    strProjekteRechnungsAdresse = CStr(DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(2).Value)
                                Else
                                    MsgBox("Rechnungsadresse muss auch in Fakturaauswahl sein!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                                    Me.DialogResult = Windows.Forms.DialogResult.None
                                    Exit Sub
                                End If
                            End If
                        Next
                        ' The code taken from cell 2 is turned back into a project id; 0 is
                        ' handled as "no address row found".
                        intProjektRechId = ModuleTools.ProjekteIdLesen(strProjekteRechnungsAdresse, False)
                        If intProjektRechId = 0 Then
                            MsgBox("Bitte " & ModuleVariablen.gProjektBezeichnungEZ & " für Rechnungsadresse wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                            Exit Sub
                        End If
                        ' Collects the ids of all checked rows, e.g. ids 12 and 15 give "12,15,",
                        ' which is trimmed to "12,15" below.
                        strFakProIds = ""
                        For i = 0 To intRows - 1
                            If DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(0).Value = True Then
                                strProjekteRechnungsAdresse = CStr(DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(2).Value)
                                intProjektId = ModuleTools.ProjekteIdLesen(strProjekteRechnungsAdresse, False)
                                strFakProIds = strFakProIds & intProjektId & ","
                            End If
                        Next
                        'strFakProIds im SQL-format abfüllen
                        If strFakProIds.Trim.Length > 0 Then
                            strFakProIds = Strings.Left(strFakProIds, strFakProIds.Length - 1)
                            'Testen, ob alle notwendigen Bezeichnungen zur Rechnungserstellung schon abgefüllt sind
                            If strRapporteId.Trim.Length > 0 And intFakNr > 0 And intProjektRechId > 0 Then
                                'In der Funktion werden alle gewählten Leistungen zu allen gewählten Projekten als Faktura geschrieben.
                                If FncFakturaErstellen(strFakProIds, strMitarbeiterId, strLeistungenId, strRapporteId, intFakNr, intProjektRechId) Then 'Rechnung schreiben
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                    Close()
                                Else
                                    'Fehler ist aufgetreten, wurde schon abgefangen.
                                    Me.DialogResult = Windows.Forms.DialogResult.None
                                End If
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.None
                        End If
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.None
                    End If 'Sicherheitsabfrage
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else
                'Wert auf Einzelfakturieren
                bolEinzeln = True
                'Message Box
                'Projekte mehrzahl fakturieren?
                If MsgBox("Wollen Sie alle gewählten " & ModuleVariablen.gProjektBezeichnungMZ & " einzeln fakturieren?", MsgBoxStyle.YesNo, "Sicherheitsabfrage") = MsgBoxResult.Yes Then
                    Cursor.Current = Cursors.AppStarting             'Cursor auf Sanduhr...
                    Dim intAnzahlreihen As Integer = DataGridProjekte.Rows.Count()
                    strFakProIds = ""
                    'Fallunterscheidung für die verschiedenen Mandanten
                    If ModuleVariablen.myDB = "SIEMI_DorvoVio_AG" Then
                        Dim arrLeistungen() As String
                        Dim intProjekte As Integer

                        For i = 0 To intAnzahlreihen - 1 Step 1
                            If DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(0).Value = True Then
                                strProjekteRechnungsAdresse = CStr(DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(2).Value)
                                intProjektRechId = ModuleTools.ProjekteIdLesen(strProjekteRechnungsAdresse, False)
                                If intProjektRechId = 0 Then
                                    MsgBox("Bitte " & ModuleVariablen.gProjektBezeichnungEZ & " für Rechnungsadresse wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                                    Exit Sub
                                Else
                                    ' Each project is invoiced under its own id, so the invoiced
                                    ' project and the address project are the same here.
                                    strFakProIds = CStr(intProjektRechId)
                                    ' LesenLeistungenProProjekt returns "" when none of the
                                    ' reports belong to the project. Split then yields one empty
                                    ' element, which the length check below skips.
                                    arrLeistungen = Split(LesenLeistungenProProjekt(strRapporteId, strFakProIds), ",")
                                    If arrLeistungen.Length > 0 Then
                                        For intProjekte = 0 To arrLeistungen.Length - 1
                                            'Testen, ob alle notwendigen Bezeichnungen zur Rechnungserstellung schon abgefüllt sind
                                            If strFakProIds.Trim.Length > 0 And arrLeistungen(intProjekte).Trim.Length > 0 And intFakNr > 0 And intProjektRechId > 0 Then
                                                'Pro Leistung wird eine eigene Faktura geschrieben.
                                                If FncFakturaErstellen(strFakProIds, strMitarbeiterId, strLeistungenId, arrLeistungen(intProjekte), intFakNr, intProjektRechId) Then 'Rechnung schreiben
                                                    ' The number advances after each success, even if
                                                    ' FncFakturaErstellen had to choose a different free
                                                    ' number; e.g. two reports starting at 500 use 500
                                                    ' and 501.
                                                    intFakNr += 1
                                                Else
                                                    ' Any failure stops the loop. Invoices already
                                                    ' written remain, and DialogResult is not set to OK.
                                                    MsgBox("Fehler beim Fakturieren aufgetreten!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                                    Exit Sub
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    Else
                        For i = 0 To intAnzahlreihen - 1 Step 1
                            If DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(0).Value = True Then
                                strProjekteRechnungsAdresse = CStr(DataGridProjekte.DisplayLayout.Rows(i).Cells.Item(2).Value)
                                intProjektRechId = ModuleTools.ProjekteIdLesen(strProjekteRechnungsAdresse, False)
                                If intProjektRechId = 0 Then
                                    MsgBox("Bitte " & ModuleVariablen.gProjektBezeichnungEZ & " für Rechnungsadresse wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                                    Exit Sub
                                Else
                                    strFakProIds = CStr(intProjektRechId)
                                    'Testen, ob alle notwendigen Bezeichnungen zur Rechnungserstellung schon abgefüllt sind
                                    If strFakProIds.Trim.Length > 0 And strRapporteId.Trim.Length > 0 And intFakNr > 0 And intProjektRechId > 0 Then
                                        'Funktion, die die Faktura erstellt.
                                        If FncFakturaErstellen(strFakProIds, strMitarbeiterId, strLeistungenId, strRapporteId, intFakNr, intProjektRechId) Then 'Rechnung schreiben
                                            intFakNr += 1
                                        Else
                                            MsgBox("Fehler beim Fakturieren aufgetreten!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Reached only when no invoice failed. A DialogResult other than None closes a
                    ' form shown with ShowDialog.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If 'Sicherheitsabfrage
            End If
        Else
            ' PruefenCheckedProjekte found no listed project with FakJa = 1 in the database.
            MsgBox("Bitte zuerst " & ModuleVariablen.gProjektBezeichnungEZ & " zum Fakturieren wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
        Cursor.Current = Cursors.Default             'Cursor auf Normal...

    End Sub

    ''' <summary>
    ''' Marks all listed projects in the database, then reloads and reformats the grid so it shows
    ''' the new flags.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlle.Click
        Cursor.Current = Cursors.AppStarting             'Cursor auf Sanduhr...
        Waehlen("Alle")
        PopulateDataGridProjekte()
        FormatDataGridProjekte()
        Me.DialogResult = Windows.Forms.DialogResult.None
        Cursor.Current = Cursors.Default             'Cursor auf Normal...
    End Sub

    ''' <summary>
    ''' Waehlen with "erstes" leaves only the grid's first project checked and flags it as the
    ''' invoice address; the grid is then reloaded and reformatted.
    ''' </summary>
    Private Sub BtnKeine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKeine.Click
        Cursor.Current = Cursors.AppStarting             'Cursor auf Sanduhr...
        Waehlen("erstes")
        PopulateDataGridProjekte()
        FormatDataGridProjekte()
        Me.DialogResult = Windows.Forms.DialogResult.None
        Cursor.Current = Cursors.Default             'Cursor auf Normal...
    End Sub

    ''' <summary>
    ''' Sets the selection flags for all listed projects in one database call. "Alle" checks all
    ''' projects. "erstes" clears both flags everywhere and sets both on the project in the first
    ''' grid row, so it needs at least one row. Any other value unchecks all.
    ''' </summary>
    Private Sub Waehlen(ByVal strArt As String)
        Dim strSql As String
        Dim strProjektCode As String = ""

        If strArt = "Alle" Then
            strSql = "Update mProjekte set FakJa = 1 where ProjekteId in (" & IdListe(strProjekteId) & ") "
        ElseIf strArt = "erstes" Then
            strProjektCode = CStr(DataGridProjekte.DisplayLayout.Rows(0).Cells.Item("ProjekteCode").Value)
            strSql = "Update mProjekte set FakJa = 0, FakRe = 0 where ProjekteId in (" & IdListe(strProjekteId) & ") "
            ' The two updates run as one batch. The second matches by code through @ProjekteCode,
            ' which is added for every mode but only referenced here.
            strSql = strSql & "Update mProjekte set FakJa = 1, FakRe = 1 Where ProjekteCode = @ProjekteCode"
        Else
            strSql = "Update mProjekte set FakJa = 0 where ProjekteId in (" & IdListe(strProjekteId) & ") "
        End If

        Try
            Dim command4 As New SqlClient.SqlCommand
            Dim connection As New SqlClient.SqlConnection
            'Verbindungszeichenfolge festlegen

            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()

            command4.CommandText = strSql
            command4.Connection = connection
            command4.CommandType = CommandType.Text      'Typ zuweisen
            command4.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjektCode

            'SQLString ausführen
            command4.ExecuteNonQuery()
            command4.Dispose()
            connection.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Anpassen der Projektauswahl: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub    'Prozedur verlassen
        End Try
    End Sub

#End Region 'Button

#Region " DataGridProjekte "

    ''' <summary>
    ''' Applies captions, styles, widths and edit rights to the five columns, then restores the
    ''' stored sort. Only columns 0 and 1 are editable checkboxes; the others are disabled, so
    ''' clicks there change nothing. bolChange is switched off during the work and restored
    ''' afterwards, so width changes made here are not copied back into intSpalten by the column
    ''' handler.
    ''' </summary>
    Private Sub FormatDataGridProjekte()
        Dim bolxChange As Boolean
        bolxChange = bolChange
        bolChange = False

        With DataGridProjekte
            ' Column settings are applied only when the table has rows; the sort indicator below
            ' is set either way.
            If DataGridProjekte.Rows.Count > 0 Then
                'erste Spalte
                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "Fakturieren"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .DisplayLayout.Bands(0).Columns(0).Style = ColumnStyle.CheckBox
                .DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                .DisplayLayout.Bands(0).Columns(0).Hidden = False
                .DisplayLayout.Bands(0).Columns(0).CellActivation = Activation.AllowEdit

                '2.Spalte
                .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Verrechnungsadresse"
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .DisplayLayout.Bands(0).Columns(1).Style = ColumnStyle.CheckBox
                .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
                .DisplayLayout.Bands(0).Columns(1).CellActivation = Activation.AllowEdit

                'testen, ob Sammelfaktura oder nicht
                If CbAlleZuEinerFaktura.Checked = False Then
                    .DisplayLayout.Bands(0).Columns(1).Hidden = True
                End If

                '3.Spalte
                .DisplayLayout.Bands(0).Columns(2).Header.Caption = ModuleVariablen.gProjektBezeichnungEZ
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
                .DisplayLayout.Bands(0).Columns(2).CellActivation = Activation.Disabled

                '4.Spalte
                .DisplayLayout.Bands(0).Columns(3).Header.Caption = ModuleVariablen.gProjektBezeichnungEW & "-Nr."
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
                .DisplayLayout.Bands(0).Columns(3).CellActivation = Activation.Disabled

                '5.Spalte
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Saldo"
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                .DisplayLayout.Bands(0).Columns(4).Style = ColumnStyle.Double   'Spaltenstil als Zahl
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
                .DisplayLayout.Bands(0).Columns(4).CellActivation = Activation.Disabled
            End If
        End With
        ' A negative index falls back to column 1; the upper bound was already clamped to 13 on
        ' the first load.
        If intSortExpression < 0 Then intSortExpression = 1

        ' Setting SortIndicator sorts the band by that column. "1" means ascending, and every
        ' other value descending.
        If strSortDirection = "1" Then
            DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending
        Else
            DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Descending
        End If

        bolChange = bolxChange
    End Sub

    ''' <summary>
    ''' Counts the listed projects flagged as invoice address in the database and returns True only
    ''' when there is exactly one. Zero or several each show their own message and return False, as
    ''' does a database error.
    ''' </summary>
    Private Function PruefenRechnungsAdresse(ByVal strProIds As String) As Boolean
        Dim strSql As String
        Dim bolRows As Boolean = False
        Dim shtCount As Short = 0

        strSql = "Select ProjekteId from mProjekte where ProjekteId in (" & IdListe(strProIds) & ") and FakRe = 1"
        Try
            Dim command4 As New SqlClient.SqlCommand
            Dim connection As New SqlClient.SqlConnection
            'Verbindungszeichenfolge festlegen

            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()
            command4.CommandText = strSql
            command4.Connection = connection
            command4.CommandType = CommandType.Text
            'SQLString ausführen
            Dim dataReader As SqlClient.SqlDataReader = command4.ExecuteReader
            ' Rows are counted by reading them one by one, since the reader gives no row count up
            ' front.
            If dataReader.HasRows Then
                Do While dataReader.Read
                    shtCount = shtCount + 1
                Loop
            End If
            If shtCount = 1 Then
                bolRows = True
            ElseIf shtCount > 1 Then
                MsgBox("Für Sammelrechnungen darf nur eine Rechnungsadresse gewählt werden! Bitte korrigieren.", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Else
                MsgBox("Für Sammelrechnungen muss eine Rechnungsadresse gewählt werden! Bitte wählen.", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            End If
            command4.Dispose()
            connection.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Prüfen ob ein Projekt als Rechnungsadresse gewählt wurde: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

        Return bolRows

    End Function

    ''' <summary>
    ''' Returns True when at least one listed project has FakJa = 1 in the database. The grid is not
    ''' consulted, so the check sees exactly what the click and button handlers wrote.
    ''' </summary>
    Private Function PruefenCheckedProjekte() As Boolean
        Dim strSql As String
        Dim bolRows As Boolean = False

        strSql = "Select ProjekteId from mProjekte where ProjekteId in (" & IdListe(strProjekteId) & ") and FakJa = 1"
        Try
            Dim command4 As New SqlClient.SqlCommand
            Dim connection As New SqlClient.SqlConnection
            'Verbindungszeichenfolge festlegen

            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()
            command4.CommandText = strSql
            command4.Connection = connection
            command4.CommandType = CommandType.Text
            'SQLString ausführen
            If command4.ExecuteReader.HasRows Then
                bolRows = True
            End If
            command4.Dispose()
            connection.Close()
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Prüfen ob ein Projekt als Rechnungsadresse gewählt wurde: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

        Return bolRows

    End Function

    ''' <summary>
    ''' Toggles FakJa or FakRe for the clicked row in the database rather than in the grid, then
    ''' reloads, reformats and reselects the project. Clicks are ignored while bolChange is False
    ''' (during formatting) and on any other column.
    ''' </summary>
    Private Sub DataGridProjekte_CellClick(ByVal sender As System.Object, ByVal e As ClickCellEventArgs)
        Dim rowcount As Integer
        Dim rowindex As Integer
        Dim strProjekt As String
        Dim bolChecked As Boolean
        Dim strSpalte As String

        If bolChange Then
            rowcount = DataGridProjekte.BindingContext(DataGridProjekte.DataSource, DataGridProjekte.DataMember).Count
            rowindex = e.Cell.Row.Index

            'FakJa checked?
            strSpalte = e.Cell.Column.ToString()
            If (strSpalte = "FakRe" Or strSpalte = "FakJa") AndAlso (rowindex >= 0 And rowindex < rowcount) Then
                ' The value shown before the click is inverted, e.g. a checked cell (True) is
                ' written as 0.
                bolChecked = DataGridProjekte.DisplayLayout.Rows(rowindex).Cells(strSpalte).Value

                'umkehren
                bolChecked = Not bolChecked

                'aktuelles Projekt lesen
                strProjekt = CStr(DataGridProjekte.DisplayLayout.Rows(rowindex).Cells("ProjekteCode").Value)

                'Flag abfüllen
                UpdateCheckbox(strProjekt, strSpalte, bolChecked)

                'Neu lesen und Grid formatieren
                PopulateDataGridProjekte()
                FormatDataGridProjekte()

                'Markierung und Cellfocus wieder setzen
                ZeileMarkieren(strProjekt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one invoice for the given projects and reports and marks those reports as invoiced.
    ''' It picks a free number, then sums the unbilled reports by service code into category totals
    ''' and three tax buckets. It then adds generated flat-expense, discount and cash-discount
    ''' entries when none were entered, each computed on the running balance. Finally it inserts the
    ''' invoice and stamps the reports. It returns False on a fatal error, and also when a later
    ''' step failed after the invoice row already exists.
    ''' </summary>
    Private Function FncFakturaErstellen(ByVal strProjekteIdF As String, ByVal strMitarbeiterIdF As String, _
                                           ByVal strLeistungenIdF As String, ByVal strRapporteIdF As String, _
                                           ByVal intFakturenNrF As Integer, ByVal intProjektRechIdF As Integer) As Boolean
        ' Today's date as text. It is used as the UpdatedDate parameter and inside the report
        ' update statement, so its format follows the current culture.
        Dim strDatum As String = CStr(System.DateTime.Today)
        Dim bolok As Boolean = True        'Entscheid Rechnungsschreiben bei Fehler
        Dim strSql As String
        Dim reader As SqlClient.SqlDataReader
        Dim reader2 As SqlClient.SqlDataReader
        Dim commandSpez As SqlClient.SqlCommand
        Dim dtRapportDatum As Date
        Dim dtRechnungsDatum As Date
        Dim dtFakturenDatum As Date
        Dim intFaktNr As Integer
        Dim dblHonorar As Double        'Honorar 1*****-3*****
        Dim dblHonorar2 As Double       'Stundenangaben (Basis für die Spesenpauschale)
        Dim dblHonorar6 As Double       'Honorar 6*****
        Dim dblSpesen As Double         'Spesenpauschale 700000
        Dim dblSpesenS As Double        'Aufwendungen 4*****-5*****
        Dim dblZuschlag As Double
        Dim dblAbschlag As Double
        Dim dblRabatt1 As Double
        Dim dblSkonto As Double
        Dim dblAkonto As Double
        Dim dblLeistungenBetrag As Double
        Dim dblMWSTB1 As Double
        Dim dblMWSTB2 As Double
        Dim dblMWSTB3 As Double
        Dim dblSaldoItem2 As Double
        Dim dblSaldoItem3 As Double
        Dim dblSaldoItem4 As Double
        Dim dblSaldoItem5 As Double
        Dim dblRechnungstotal As Double
        Dim dblRechnungstotalFW As Double
        Dim dblSaldoItem5FW As Double
        Dim dblLeistungenBetragFW As Double
        Dim dblAnsatzBetrag As Double
        Dim dblAnzahl As Double
        Dim dblProAnzahl As Double
        Dim intRapportId As Integer     'Leistungs-ID
        Dim dblLeistungsFaktor As Double      'Ermässigung
        Dim dblAnsatz As Double               'MWST-Betrag
        Dim dblAnsatzSatz As Double
        Dim intMWSTID As Integer
        Dim dblMWSTSatz As Double
        Dim dtMWSTVonDat As Date
        Dim dtMWSTBisDat As Date
        Dim dblMWSTSatz2 As Double
        Dim dtMWSTVonDat2 As Date
        Dim dtMWSTBisDat2 As Date
        Dim strMWSTInkl As String
        Dim chrMWSTInkl As Char
        Dim intLeistungsCode As Integer
        Dim intLeistungenIdSave As Integer
        Dim intLMWSTId As Integer
        Dim dblAnsatzBetragA As Double
        Dim bolPausch As Boolean
        Dim dblRabatt As Double                'Rabatt in % für Abrechnung
        Dim intWaehrungId As Integer
        Dim bolAuslandProjekt As Boolean
        Dim intWaehrungIdProjekt As Integer
        'Doppelwährung
        Dim bolWaehrungSelbe As Boolean
        Dim dblWFaktor As Double  'Währungsfaktor für die Fremwährung
        Dim dblFakSumme As Double
        Dim dblFakSummeFW As Double
        'Variablen für die Spesenpauschale - Pauschale (700000)
        Dim dblFaktorSpesen As Double
        Dim dblAnsatzBetragSpesen As Double
        'Variablen Skonto
        Dim dblFaktS As Double
        Dim dblAnsatzBetragS As Double
        'Variablen Rabatt
        Dim dblFaktorR As Double
        Dim dblAnsatzBetragR As Double
        Dim intSpesenProjRapportId As Integer
        Dim dtVonFakturaDatum As Date
        Dim dtBisFakturaDatum As Date
        Dim dblMWSTInklExkl As Double
        Dim bolSaldoBerechnen As Boolean     'Spesenpauschale schon erfasst?
        Dim bolrabatt As Boolean
        Dim bolSkonto As Boolean

        bolSaldoBerechnen = False
        bolrabatt = False
        bolSkonto = False
        dblHonorar2 = 0
        dblMWSTB1 = 0               'Summe mit einem Mwst-Satz
        dblMWSTB2 = 0               'Summe mit einem 2. Mwst-Satz
        dblMWSTB3 = 0               'Summe mehrwertsteuerbefreit
        ' Compares the leading currency with the currency of the address project. When they
        ' differ, the conversion factor for the project currency is read; otherwise the factor is
        ' 1 and no foreign totals are stored.
        intWaehrungId = ModuleTools.WaehrungIdLesen(ModuleVariablen.gLeitWaehrung)

        intWaehrungIdProjekt = ModuleTools.ProjekteWaehrungIdLesen(ModuleTools.ProjekteCodeLesenVonId(intProjektRechIdF))
        'Auslandprojekt?
        bolAuslandProjekt = ModuleTools.ProjekteLesenAusland(intProjektRechIdF)
        If intWaehrungIdProjekt <> intWaehrungId Then
            bolWaehrungSelbe = False
            dblWFaktor = ModuleTools.WaehrungFaktorLesen(ModuleTools.WaehrungLesen(intWaehrungIdProjekt))
        Else
            bolWaehrungSelbe = True
            dblWFaktor = 1
        End If

        Dim connection As New SqlClient.SqlConnection
        Dim command As New SqlClient.SqlCommand
        connection.ConnectionString = ModuleVariablen.myConnectionString
        connection.Open()

        '1. Testen, ob die Rechnungsnummer noch frei ist.
        intFaktNr = 0
        ' ExecuteScalar returns Nothing when the number is unused, which compares as below 1, so
        ' the requested number is kept. An existing row returns the number itself, which is at
        ' least 1 whenever the requested number is positive.
        strSql = "Select FakturenNummer From mRechnung where FakturenNummer= " & intFakturenNrF
        Try
            command.Connection = connection
            command.CommandText = strSql
            command.CommandType = CommandType.Text
            'SQLString ausführen
            If command.ExecuteScalar < 1 Then
                intFaktNr = intFakturenNrF
            End If
            command.Dispose()
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Testen der gewählten Faktura-Nr.: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            bolok = False
        End Try

        ' If the number is taken or the check failed, the next number after the highest one is
        ' used, or 1 for an empty table; e.g. a maximum of 812 gives 813.
        If intFaktNr <= 0 Then

            '2. Höchste Rechnungsnummer abrufen
            strSql = "Select Max(FakturenNummer) From mRechnung"
            Try
                command.Connection = connection
                command.CommandText = strSql

                'SQLString ausführen
                reader = command.ExecuteReader()

                'Daten lesen
                Do While reader.Read
                    'Daten abfüllen
                    If reader.IsDBNull(0) Then
                        intFaktNr = 1
                    Else
                        intFaktNr = reader.GetInt32(0) + 1
                    End If
                Loop
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                Return False    'Funtkion verlassen
            End Try
            reader.Close()    'Datareader schliessen
            command.Dispose()
        End If

        'Rechnungsnummer nicht gefunden, deshalb Abbruch
        If intFaktNr <= 0 Then
            MsgBox("Die Faktura konnte nicht erstellt werden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
            Return False    'Funtkion verlassen
        End If

        '------------------------------------------------------------------------------------------
        '4.  Leistungen einlesen
        strSql = "SELECT mRapporte.RapporteId, mRapporte.AnsatzBetrag, mRapporte.LeistungenFaktor, mRapporte.Anzahl, " &
                "mProjekte.MWSTBerechnen, mProjekte.WaehrungId, dMWST.MWSTCode, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz,  " &
                 "dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.InklExkl, mLeistungen.LeistungenCode,  " &
                 "mRapporte.RapporteDatum, mLeistungen.FuerSpesenpauschale, mRapporte.ProAnzahl, mRapporte.Rabatt " &
                 " FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " &
                 "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " &
                 "INNER JOIN dMWST ON mLeistungen.MWSTId = dMWST.MWSTID"
        strSql = strSql & " Where mRapporte.RapporteId in (" & IdListe(strRapporteIdF) & ")"
        strSql = strSql & " AND mRapporte.ProjekteId in (" & IdListe(strProjekteIdF) & ")"
        strSql = strSql & " AND mRapporte.MitarbeiterId in (" & IdListe(strMitarbeiterIdF) & ")"
        strSql = strSql & " AND mRapporte.LeistungenId in (" & IdListe(strLeistungenIdF) & ")"
        strSql = strSql & " AND mRapporte.FakturenArt = '0'"              'nur unfakturierte sind interessant
        strSql = strSql & " ORDER BY mRapporte.RapporteDatum"

        Try
            command.Connection = connection
            command.CommandText = strSql
            'SQLString ausführen
            reader = command.ExecuteReader()

            'Daten lesen
            Do While reader.Read
                'Daten abfüllen
                If reader.IsDBNull(0) Then
                    intRapportId = 0
                Else
                    intRapportId = CInt(reader.GetValue(0))
                End If
                If reader.IsDBNull(1) Then
                    dblAnsatzBetrag = 0
                Else
                    dblAnsatzBetrag = reader.GetDouble(1)
                End If
                If reader.IsDBNull(2) Then
                    dblLeistungsFaktor = 0
                Else
                    dblLeistungsFaktor = reader.GetDouble(2)
                End If
                If reader.IsDBNull(3) Then
                    dblAnzahl = 0
                Else
                    dblAnzahl = reader.GetDouble(3)
                End If
                ' Column 6 is dMWST.MWSTCode. This code, held in intMWSTID, picks the tax bucket
                ' below.
                If reader.IsDBNull(6) Then
                    intMWSTID = 0
                Else
                    intMWSTID = reader.GetInt32(6)
                End If
                If reader.IsDBNull(7) Then
                    dblMWSTSatz = 0
                Else
                    dblMWSTSatz = reader.GetDouble(7)
                End If
                If reader.IsDBNull(8) Then
                    ' Missing dates become 1 January 1900, so a missing second-rate period matches
                    ' no real report date and the first rate applies unless the report date is
                    ' missing as well.
                    dtMWSTVonDat = CDate("01.01.1900")
                Else
                    dtMWSTVonDat = reader.GetDateTime(8)
                End If
                If reader.IsDBNull(9) Then
                    dtMWSTBisDat = CDate("01.01.1900")
                Else
                    dtMWSTBisDat = reader.GetDateTime(9)
                End If
                If reader.IsDBNull(10) Then
                    dblMWSTSatz2 = 0
                Else
                    dblMWSTSatz2 = reader.GetDouble(10)
                End If
                If reader.IsDBNull(11) Then
                    dtMWSTVonDat2 = CDate("01.01.1900")
                Else
                    dtMWSTVonDat2 = reader.GetDateTime(11)
                End If
                If reader.IsDBNull(12) Then
                    dtMWSTBisDat2 = CDate("01.01.1900")
                Else
                    dtMWSTBisDat2 = reader.GetDateTime(12)
                End If
                If reader.IsDBNull(13) Then
                    strMWSTInkl = ""
                Else
                    strMWSTInkl = reader.GetString(13)
                End If
                If reader.IsDBNull(14) Then
                    intLeistungsCode = 0
                Else
                    intLeistungsCode = reader.GetInt32(14)
                End If
                If reader.IsDBNull(15) Then
                    dtRapportDatum = CDate("01.01.1900")
                Else
                    dtRapportDatum = reader.GetDateTime(15)
                End If
                ' Overwritten for each row, so it ends as the date of the last and therefore
                ' latest report.
                dtRechnungsDatum = dtRapportDatum
                If reader.IsDBNull(16) Then
                    bolPausch = False
                Else
                    bolPausch = reader.GetBoolean(16)
                End If
                If reader.IsDBNull(17) Then
                    ' A missing multiplier counts as 1 and a missing discount as 0, so neither
                    ' changes the amount.
                    dblProAnzahl = 1
                Else
                    dblProAnzahl = reader.GetDouble(17)
                End If
                If reader.IsDBNull(18) Then
                    dblRabatt = 0
                Else
                    dblRabatt = reader.GetDouble(18)
                End If

                'richtigen ansatz bestimmen aufgrund datum
                If dtRapportDatum >= dtMWSTVonDat2 And dtRapportDatum <= dtMWSTBisDat2 Then
                    dblAnsatzSatz = dblMWSTSatz2
                Else
                    dblAnsatzSatz = dblMWSTSatz
                End If
                'Checken, ob für die Leistung ein Leistungscode hinterlegt ist.
                If intLeistungsCode = 0 Then
                    MsgBox("Kein Leistungscode für RapporteId " & intRapportId & " gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    Return False    'Funtkion verlassen
                End If
                Dim dblAnsatzBetragHon As Double

                If Not bolAuslandProjekt Then
                    ' Wenn strMWSTInkl "I" ist, dann ist der Betrag inkl. gerechnet.
                    ' Sonst ist der Betrag exkl. gerechnet.
                    'Als erstes exkl. Betrag herausrechnen.
                    If strMWSTInkl = "I" Then
                        ' Example: an inclusive entry of 107.7 at rate 7.7 gives net 100 and tax
                        ' 7.7; an exclusive entry of 100 stays 100 with the same tax.
                        dblAnsatzBetragHon = dblAnzahl / (1 + dblAnsatzSatz / 100)
                    Else
                        dblAnsatzBetragHon = dblAnzahl
                    End If
                    'MWST-Betrag
                    dblAnsatz = dblAnsatzBetragHon * dblAnsatzSatz / 100

                    'Summe je nach Mehrwertsteuer
                    If intMWSTID = 2 Or intMWSTID = 4 Then
                        Select Case intLeistungsCode
                            Case 100000 To 399999
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB1 = dblMWSTB1 + dblAnsatz
                            Case 400000 To 699999
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB1 = dblMWSTB1 + dblAnsatz
                            Case 700000 To 700099      'Spesenpauschale
                                dblMWSTB1 = dblMWSTB1 + dblAnsatz
                            Case 700100 To 700199      'Zuschlag
                                dblMWSTB1 = dblMWSTB1 + dblAnsatz
                            Case 700200 To 700299      'Abschlag
                                dblMWSTB1 = dblMWSTB1 + (-1 * dblAnsatz)
                            Case 700300 To 700399      'Rabatt
                                dblMWSTB1 = dblMWSTB1 + (-1 * dblAnsatz)
                            Case 700400 To 700499      'Skonto
                                dblMWSTB1 = dblMWSTB1 + (-1 * dblAnsatz)
                            Case 800000 To 899999  '8*****
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB1 = dblMWSTB1 + (-1 * dblAnsatz)
                        End Select
                    End If
                    If intMWSTID = 3 Or intMWSTID = 5 Then
                        Select Case intLeistungsCode
                            Case 100000 To 399999
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB2 = dblMWSTB2 + dblAnsatz
                            Case 400000 To 699999
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB2 = dblMWSTB2 + dblAnsatz
                            Case 700000 To 700099      'Spesenpauschale
                                dblMWSTB2 = dblMWSTB2 + dblAnsatz
                            Case 700100 To 700199      'Zuschlag
                                dblMWSTB2 = dblMWSTB2 + dblAnsatz
                            Case 700200 To 700299      'Abschlag
                                dblMWSTB2 = dblMWSTB2 + (-1 * dblAnsatz)
                            Case 700300 To 700399      'Rabatt
                                dblMWSTB2 = dblMWSTB2 + (-1 * dblAnsatz)
                            Case 700400 To 700499      'Skonto
                                dblMWSTB2 = dblMWSTB2 + (-1 * dblAnsatz)
                            Case 800000 To 899999  '8*****
                                dblAnsatz = dblAnsatz * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                dblMWSTB2 = dblMWSTB2 + (-1 * dblAnsatz)
                        End Select
                    End If
                    ' The exempt code adds the net amount itself, not a tax amount, to MWSTB3,
                    ' using the same multipliers as the taxed cases.
                    If intMWSTID = 8 Then                 'mehrwertsteuerbefreit
                        Select Case intLeistungsCode
                            Case 100000 To 399999
                                dblMWSTB3 = dblMWSTB3 + (dblAnsatzBetragHon * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100)
                            Case 400000 To 699999
                                dblMWSTB3 = dblMWSTB3 + (dblAnsatzBetragHon * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                            Case 700000 To 700099      'Spesenpauschale
                                dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragHon
                            Case 700100 To 700199      'Zuschlag
                                dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragHon
                            Case 700200 To 700299      'Abschlag
                                dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                            Case 700300 To 700399      'Rabatt
                                dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                            Case 700400 To 700499      'Skonto
                                dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                            Case 800000 To 899999  '8*****
                                dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        End Select
                    End If

                    'exkl MWST
                    If strMWSTInkl = "I" Then
                        ' Factor that turns a gross entry into its net value for the totals below,
                        ' e.g. 1/1.077 at rate 7.7.
                        dblMWSTInklExkl = 1 / (1 + dblAnsatzSatz / 100)
                    Else
                        dblMWSTInklExkl = 1
                    End If
                Else        'Auslandprojekt
                    ' Foreign projects take the entry as it stands and book it into MWSTB3, like
                    ' the exempt case.
                    dblAnsatzBetragHon = dblAnzahl
                    Select Case intLeistungsCode
                        Case 100000 To 399999
                            dblMWSTB3 = dblMWSTB3 + (dblAnsatzBetragHon * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100)
                        Case 400000 To 699999
                            dblMWSTB3 = dblMWSTB3 + (dblAnsatzBetragHon * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        Case 700000 To 700099      'Spesenpauschale
                            dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragHon
                        Case 700100 To 700199      'Zuschlag
                            dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragHon
                        Case 700200 To 700299      'Abschlag
                            dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                        Case 700300 To 700399      'Rabatt
                            dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                        Case 700400 To 700499      'Skonto
                            dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon)
                        Case 800000 To 899999  '8*****
                            dblMWSTB3 = dblMWSTB3 + (-1 * dblAnsatzBetragHon * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                    End Select
                    dblMWSTInklExkl = 1
                End If
                ' Net amount of the entry, the base for every category total below.
                dblAnsatzBetragA = dblAnzahl * dblMWSTInklExkl

                'Totale nach Leistungscode
                Select Case intLeistungsCode
                    Case 100000 To 399999
                        dblHonorar = dblHonorar + (dblAnsatzBetragA * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100)
                        'bei Arbeit Stunden
                        If bolPausch = False Then
                            dblHonorar2 = dblHonorar2 + (dblAnsatzBetragA * dblLeistungsFaktor * dblAnsatzBetrag * dblProAnzahl * (100 - dblRabatt) / 100)
                        End If
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz
                    Case 400000 To 599999  '4*****
                        dblSpesenS = dblSpesenS + (dblAnsatzBetragA * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz
                    Case 600000 To 699999  '6*****
                        dblHonorar6 = dblHonorar6 + (dblAnsatzBetragA * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        'bei Arbeit Stunden
                        If bolPausch = False Then
                            dblHonorar2 = dblHonorar2 + (dblAnsatzBetragA * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        End If
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz
                    Case 700000 To 700099
                        ' A flat expense already present among the reports prevents a second one
                        ' from being generated below; bolrabatt and bolSkonto do the same for
                        ' discount and cash discount.
                        bolSaldoBerechnen = True               'Spesenpauschale schon vorhanden
                        dblSpesen = dblSpesen + dblAnsatzBetragA
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz  'Summe Kosten für Projekt
                    Case 700100 To 700199      'Zuschlag
                        dblZuschlag = dblZuschlag + dblAnsatzBetragA
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz  'Summe Kosten für Projekt
                    Case 700200 To 700299      'Abschlag 
                        dblAbschlag = dblAbschlag + dblAnsatzBetragA
                        dblLeistungenBetrag = dblLeistungenBetrag + (-1 * dblAnsatz)  'Summe Kosten für Projekt
                    Case 700300 To 700399      'Rabatt 
                        bolrabatt = True  'Rabatt schon vorhanden
                        dblRabatt1 = dblRabatt1 + dblAnsatzBetragA
                        dblLeistungenBetrag = dblLeistungenBetrag + (-1 * dblAnsatz)  'Summe Kosten für Projekt
                    Case 700400 To 700499      'Skonto
                        bolSkonto = True     'Skonto schon vorhanden
                        dblSkonto = dblSkonto + dblAnsatzBetragA
                        dblLeistungenBetrag = dblLeistungenBetrag + (-1 * dblAnsatz)  'Summe Kosten für Projekt
                    Case 800000 To 899999
                        dblAkonto = dblAkonto + (dblAnsatzBetragA * dblLeistungsFaktor * dblProAnzahl * (100 - dblRabatt) / 100)
                        dblLeistungenBetrag = dblLeistungenBetrag + (-1 * dblAnsatz)  'Summe Kosten für Projekt
                End Select

            Loop
            reader.Close()    'Datareader schliessen
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Berechnen der Zwischentotale: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            connection.Close()
            Return False    'Funtkion verlassen
        End Try

        command.Dispose() 'Verarbeitung mit command abschliessen

        '------------------------------------------------------------------------------------------
        '4.1 Honorarsummen berechnen
        'Honorar + Aufwendungen + Honorar 6***** - Akonto
        dblSaldoItem2 = ModuleTools.FncConvertToDec05(dblHonorar) + ModuleTools.FncConvertToDec05(dblSpesenS) + ModuleTools.FncConvertToDec05(dblHonorar6) - ModuleTools.FncConvertToDec05(dblAkonto)

        '------------------------------------------------------------------------------------------
        '4.3 Spesenpauschale einfügen und speichern(700000)
        Dim bolFound As Boolean = False
        commandSpez = New SqlClient.SqlCommand
        ' Generated entries are dated at the end of the reporting period, and that date also picks
        ' their tax rate.
        dtRapportDatum = dtBisDatum

        ' A flat expense is generated only when none was entered and the fee base is non-zero.
        If Not bolSaldoBerechnen And Math.Abs(dblHonorar2) > 0 Then
            'Spezielle MWST-Berechnung lesen
            strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Faktor, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz, " & _
                     " dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.MWSTCode, dMWST.InklExkl, mLeistungen.LeistungenId, dMWST.MWSTId " & _
                     " FROM mLeistungen INNER JOIN dMWST ON dMWST.MWSTId = mLeistungen.MWSTId WHERE mLeistungen.LeistungenCode=700000"

            Try
                commandSpez.Connection = connection
                commandSpez.CommandText = strSql
                'SQLString ausführen
                reader2 = commandSpez.ExecuteReader()
                'Daten lesen
                Do While reader2.Read
                    'Daten abfüllen
                    bolFound = True
                    If reader2.IsDBNull(1) Then
                        dblFaktorSpesen = 0
                    Else
                        dblFaktorSpesen = reader2.GetDouble(1)
                    End If
                    If reader2.IsDBNull(2) Then
                        dblMWSTSatz = 0
                    Else
                        dblMWSTSatz = reader2.GetDouble(2)
                    End If
                    If reader2.IsDBNull(3) Then
                        dtMWSTVonDat = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat = reader2.GetDateTime(3)
                    End If
                    If reader2.IsDBNull(4) Then
                        dtMWSTBisDat = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat = reader2.GetDateTime(4)
                    End If
                    If reader2.IsDBNull(5) Then
                        dblMWSTSatz2 = 0
                    Else
                        dblMWSTSatz2 = reader2.GetDouble(5)
                    End If
                    If reader2.IsDBNull(6) Then
                        dtMWSTVonDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat2 = reader2.GetDateTime(6)
                    End If
                    If reader2.IsDBNull(7) Then
                        dtMWSTBisDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat2 = reader2.GetDateTime(7)
                    End If
                    If reader2.IsDBNull(8) Then
                        intMWSTID = 0
                    Else
                        intMWSTID = reader2.GetInt32(8)
                    End If
                    If reader2.IsDBNull(9) Then
                        chrMWSTInkl = Nothing
                    Else
                        chrMWSTInkl = CChar(reader2.GetString(9))
                    End If
                    If reader2.IsDBNull(10) Then
                        intLeistungenIdSave = 0
                    Else
                        intLeistungenIdSave = reader2.GetInt32(10)
                    End If
                    If reader2.IsDBNull(11) Then
                        intLMWSTId = 0
                    Else
                        intLMWSTId = reader2.GetInt32(11)
                    End If

                    'richtigen ansatz bestimmen aufgrund datum
                    If dtRapportDatum >= dtMWSTVonDat2 And dtRapportDatum <= dtMWSTBisDat2 Then
                        dblAnsatzSatz = dblMWSTSatz2
                    Else
                        dblAnsatzSatz = dblMWSTSatz
                    End If
                Loop

                'Berechnung
                'Honorarbetrag in Prozent * Summe 
                If bolFound And dblFaktorSpesen > 0 Then
                    ' Flat expense = base × factor / 100, rounded to 0.05 through ×20, Round, ÷20.
                    ' Example: 1234.5 at 3 gives 37.035; ×20 = 740.7, which rounds to 741; ÷20 =
                    ' 37.05. Math.Round rounds halves to even, so 12.375 becomes 247.5, then 248,
                    ' then 12.40.
                    dblAnsatzBetragSpesen = dblHonorar2 * dblFaktorSpesen / 100
                    dblAnzahl = Math.Round(dblAnsatzBetragSpesen * 20, 0) / 20
                    dblAnsatzBetragSpesen = dblAnzahl
                    If Not bolAuslandProjekt Then
                        ' With an inclusive tax code, the rounded amount is treated as gross and
                        ' reduced to net; otherwise it is net and the gross is derived. dblSpesen
                        ' always ends as the net value.
                        If chrMWSTInkl = "I" Then
                            dblSpesen = dblAnsatzBetragSpesen / (1 + dblAnsatzSatz / 100)
                            dblAnsatzBetragSpesen = dblSpesen
                        Else
                            dblSpesen = dblAnsatzBetragSpesen
                            dblAnsatzBetragSpesen = dblSpesen * (1 + dblAnsatzSatz / 100)
                        End If
                        ' Only the tax share goes into MWSTB1 or MWSTB2, while the exempt code
                        ' adds the gross amount to MWSTB3.
                        If intMWSTID = 2 Or intMWSTID = 4 Then
                            dblMWSTB1 = dblMWSTB1 + dblAnsatzSatz / 100 * dblSpesen
                        End If
                        If intMWSTID = 3 Or intMWSTID = 5 Then
                            dblMWSTB2 = dblMWSTB2 + dblAnsatzSatz / 100 * dblSpesen
                        End If
                        If intMWSTID = 8 Then    'mehrwertsteuerbefreit
                            dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragSpesen
                        End If
                        dblAnsatz = dblAnsatzSatz / 100 * dblSpesen
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz  'Summe Kosten für Projekt
                    Else
                        dblSpesen = dblAnsatzBetragSpesen
                        dblMWSTB3 = dblMWSTB3 + dblAnsatzBetragSpesen
                    End If
                    ' The generated entry is saved as a report with the rounded amount. Its id is
                    ' appended to strRapporteIdF, so the final report update marks it as invoiced
                    ' with this number; an id of 0 is not appended.
                    If Math.Abs(dblAnzahl) > 0 Then
                        'Nur ausfüllen, wenn Betrag grösser 0
                        intSpesenProjRapportId = SpezialleistungenSpeichern(dtRapportDatum, intProjektRechIdF, intLeistungenIdSave, dblFaktorSpesen, dblAnzahl, intLMWSTId)
                        If intSpesenProjRapportId > 0 Then strRapporteIdF = strRapporteIdF & "," & intSpesenProjRapportId
                    End If
                End If

                reader2.Close()    'Datareader schliessen
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Lesen der Spesenpauschale: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                bolok = False
            End Try
            commandSpez.Dispose() 'Verarbeitung mit command abschliessen
        End If

        '------------------------------------------------------------------------------------------
        'Saldoitem3 = saldoitem2 + Spesenpauschale + Zuschlag - Abschlag
        dblSaldoItem3 = dblSaldoItem2 + ModuleTools.FncConvertToDec05(dblSpesen) + ModuleTools.FncConvertToDec05(dblZuschlag) - ModuleTools.FncConvertToDec05(dblAbschlag)

        '------------------------------------------------------------------------------------------
        '4.4 Rabatt einfügen und speichern(700300)
        If Not bolrabatt And Math.Abs(dblSaldoItem3) > 0 Then
            bolFound = False

            'Spezielle MWST-Berechnung lesen
            strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Faktor, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz, " & _
                     " dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.MWSTCode, dMWST.InklExkl, mLeistungen.LeistungenId, dMWST.MWSTId " & _
                     " FROM mLeistungen INNER JOIN dMWST ON dMWST.MWSTId = mLeistungen.MWSTId WHERE mLeistungen.LeistungenCode=700300"
            Try
                commandSpez.Connection = connection
                commandSpez.CommandText = strSql
                'SQLString ausführen
                reader2 = commandSpez.ExecuteReader()
                'Daten lesen
                Do While reader2.Read
                    'Daten abfüllen
                    bolFound = True
                    If reader2.IsDBNull(1) Then
                        dblFaktorR = 0
                    Else
                        dblFaktorR = reader2.GetDouble(1)
                    End If
                    If reader2.IsDBNull(2) Then
                        dblMWSTSatz = 0
                    Else
                        dblMWSTSatz = reader2.GetDouble(2)
                    End If
                    If reader2.IsDBNull(3) Then
                        dtMWSTVonDat = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat = reader2.GetDateTime(3)
                    End If
                    If reader2.IsDBNull(4) Then
                        dtMWSTBisDat = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat = reader2.GetDateTime(4)
                    End If
                    If reader2.IsDBNull(5) Then
                        dblMWSTSatz2 = 0
                    Else
                        dblMWSTSatz2 = reader2.GetDouble(5)
                    End If
                    If reader2.IsDBNull(6) Then
                        dtMWSTVonDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat2 = reader2.GetDateTime(6)
                    End If
                    If reader2.IsDBNull(7) Then
                        dtMWSTBisDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat2 = reader2.GetDateTime(7)
                    End If
                    If reader2.IsDBNull(8) Then
                        intMWSTID = 0
                    Else
                        intMWSTID = reader2.GetInt32(8)
                    End If
                    If reader2.IsDBNull(9) Then
                        chrMWSTInkl = Nothing
                    Else
                        chrMWSTInkl = CChar(reader2.GetString(9))
                    End If
                    If reader2.IsDBNull(10) Then
                        intLeistungenIdSave = 0
                    Else
                        intLeistungenIdSave = reader2.GetInt32(10)
                    End If
                    If reader2.IsDBNull(11) Then
                        intLMWSTId = 0
                    Else
                        intLMWSTId = reader2.GetInt32(11)
                    End If

                    'richtigen ansatz bestimmen aufgrund datum
                    If dtRapportDatum >= dtMWSTVonDat2 And dtRapportDatum <= dtMWSTBisDat2 Then
                        dblAnsatzSatz = dblMWSTSatz2
                    Else
                        dblAnsatzSatz = dblMWSTSatz
                    End If
                Loop

                'Berechnung
                'Saldo in Prozent * Rabattsatz
                If bolFound And dblFaktorR > 0 Then
                    ' Example: a balance of 1077.05 at 2 gives 21.541; ×20 = 430.82, which rounds
                    ' to 431; ÷20 = 21.55.
                    dblAnsatzBetragR = dblSaldoItem3 * dblFaktorR / 100
                    dblAnzahl = Math.Round(dblAnsatzBetragR * 20, 0) / 20
                    dblAnsatzBetragR = dblAnzahl
                    If Not bolAuslandProjekt Then
                        If chrMWSTInkl = "I" Then
                            dblRabatt1 = dblAnsatzBetragR / (1 + dblAnsatzSatz / 100)
                            dblAnsatzBetragR = dblRabatt1
                        Else
                            dblRabatt1 = dblAnsatzBetragR
                            dblAnsatzBetragR = dblRabatt1 * (1 + dblAnsatzSatz / 100)
                        End If
                        If intMWSTID = 2 Or intMWSTID = 4 Then
                            ' The discount lowers the taxable amount, so its tax share is
                            ' subtracted from the bucket.
                            dblMWSTB1 = dblMWSTB1 + -1 * (dblAnsatzSatz / 100) * dblRabatt1
                        End If
                        If intMWSTID = 3 Or intMWSTID = 5 Then
                            dblMWSTB2 = dblMWSTB2 + -1 * (dblAnsatzSatz / 100) * dblRabatt1
                        End If
                        If intMWSTID = 8 Then    'mehrwertsteuerbefreit
                            dblMWSTB3 = dblMWSTB3 - dblAnsatzBetragR
                        End If
                        dblAnsatz = -1 * (dblAnsatzSatz / 100) * dblRabatt1
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz  'Summe Kosten für Projekt
                    Else
                        dblRabatt1 = dblAnsatzBetragR
                        dblMWSTB3 = dblMWSTB3 - dblAnsatzBetragR
                    End If
                    If Math.Abs(dblAnzahl) > 0 Then
                        'Nur ausfüllen, wenn Betrag grösser 0
                        intSpesenProjRapportId = SpezialleistungenSpeichern(dtRapportDatum, intProjektRechIdF, intLeistungenIdSave, dblFaktorR, dblAnzahl, intLMWSTId)
                        If intSpesenProjRapportId > 0 Then strRapporteIdF = strRapporteIdF & "," & intSpesenProjRapportId
                    End If
                End If

                reader2.Close()    'Datareader schliessen
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Lesen des Rabattes: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                bolok = False
            End Try
            commandSpez.Dispose() 'Verarbeitung mit command abschliessen
        End If

        '------------------------------------------------------------------------------------------
        'Saldoitem4 = saldoitem3 - Rabatt
        dblSaldoItem4 = dblSaldoItem3 - ModuleTools.FncConvertToDec05(dblRabatt1)

        '------------------------------------------------------------------------------------------
        '4.5 Skonto einfügen und speichern(700400)
        If Not bolSkonto And Math.Abs(dblSaldoItem4) > 0 Then
            bolFound = False        'Spezielle MWST-Berechnung lesen
            strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Faktor, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz, " & _
                     " dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.MWSTCode, dMWST.InklExkl, mLeistungen.LeistungenId, dMWST.MWSTId " & _
                     " FROM mLeistungen INNER JOIN dMWST ON dMWST.MWSTId = mLeistungen.MWSTId WHERE mLeistungen.LeistungenCode=700400"

            Try
                commandSpez.Connection = connection
                commandSpez.CommandText = strSql
                'SQLString ausführen
                reader2 = commandSpez.ExecuteReader()
                'Daten lesen
                Do While reader2.Read
                    'Daten abfüllen
                    bolFound = True
                    If reader2.IsDBNull(1) Then
                        dblFaktS = 0
                    Else
                        dblFaktS = reader2.GetDouble(1)
                    End If
                    If reader2.IsDBNull(2) Then
                        dblMWSTSatz = 0
                    Else
                        dblMWSTSatz = reader2.GetDouble(2)
                    End If
                    If reader2.IsDBNull(3) Then
                        dtMWSTVonDat = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat = reader2.GetDateTime(3)
                    End If
                    If reader2.IsDBNull(4) Then
                        dtMWSTBisDat = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat = reader2.GetDateTime(4)
                    End If
                    If reader2.IsDBNull(5) Then
                        dblMWSTSatz2 = 0
                    Else
                        dblMWSTSatz2 = reader2.GetDouble(5)
                    End If
                    If reader2.IsDBNull(6) Then
                        dtMWSTVonDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTVonDat2 = reader2.GetDateTime(6)
                    End If
                    If reader2.IsDBNull(7) Then
                        dtMWSTBisDat2 = CDate("01.01.1900")
                    Else
                        dtMWSTBisDat2 = reader2.GetDateTime(7)
                    End If
                    If reader2.IsDBNull(8) Then
                        intMWSTID = 0
                    Else
                        intMWSTID = reader2.GetInt32(8)
                    End If
                    If reader2.IsDBNull(9) Then
                        chrMWSTInkl = Nothing
                    Else
                        chrMWSTInkl = CChar(reader2.GetString(9))
                    End If
                    If reader2.IsDBNull(10) Then
                        intLeistungenIdSave = 0
                    Else
                        intLeistungenIdSave = reader2.GetInt32(10)
                    End If
                    If reader2.IsDBNull(11) Then
                        intLMWSTId = 0
                    Else
                        intLMWSTId = reader2.GetInt32(11)
                    End If

                    'richtigen ansatz bestimmen aufgrund datum
                    If dtRapportDatum >= dtMWSTVonDat2 And dtRapportDatum <= dtMWSTBisDat2 Then
                        dblAnsatzSatz = dblMWSTSatz2
                    Else
                        dblAnsatzSatz = dblMWSTSatz
                    End If
                Loop

                'Berechnung
                'Saldo in Prozent * Skontosatz
                If bolFound And dblFaktS > 0 Then
                    ' Example: 1055.50 at 2 gives 21.11; ×20 = 422.2, which rounds to 422; ÷20 =
                    ' 21.10.
                    dblAnsatzBetragS = dblSaldoItem4 * dblFaktS / 100
                    dblAnzahl = Math.Round(dblAnsatzBetragS * 20, 0) / 20
                    dblAnsatzBetragS = dblAnzahl
                    If Not bolAuslandProjekt Then
                        If chrMWSTInkl = "I" Then
                            dblSkonto = dblAnsatzBetragS / (1 + dblAnsatzSatz / 100)
                            dblAnsatzBetragS = dblSkonto
                        Else
                            dblSkonto = dblAnsatzBetragS
                            dblAnsatzBetragS = dblSkonto * (1 + dblAnsatzSatz / 100)
                        End If
                        If intMWSTID = 2 Or intMWSTID = 4 Then
                            dblMWSTB1 = dblMWSTB1 + -1 * (dblAnsatzSatz / 100) * dblSkonto
                        End If
                        If intMWSTID = 3 Or intMWSTID = 5 Then
                            dblMWSTB2 = dblMWSTB2 + -1 * (dblAnsatzSatz / 100) * dblSkonto
                        End If
                        If intMWSTID = 8 Then    'mehrwertsteuerbefreit
                            dblMWSTB3 = dblMWSTB3 - dblAnsatzBetragS
                        End If
                        dblAnsatz = -1 * (dblAnsatzSatz / 100) * dblSkonto
                        dblLeistungenBetrag = dblLeistungenBetrag + dblAnsatz  'Summe Kosten für Projekt
                    Else
                        dblSkonto = dblAnsatzBetragS
                        dblMWSTB3 = dblMWSTB3 - dblAnsatzBetragS
                    End If
                    If Math.Abs(dblAnzahl) > 0 Then
                        'Nur ausfüllen, wenn Betrag grösser 0
                        intSpesenProjRapportId = SpezialleistungenSpeichern(dtRapportDatum, intProjektRechIdF, intLeistungenIdSave, dblFaktS, dblAnzahl, intLMWSTId)
                        If intSpesenProjRapportId > 0 Then strRapporteIdF = strRapporteIdF & "," & intSpesenProjRapportId
                    End If
                End If

                reader2.Close()    'Datareader schliessen
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Lesen des Skontos: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                bolok = False
            End Try

            commandSpez.Dispose() 'Verarbeitung mit command abschliessen
        End If

        '------------------------------------------------------------------------------------------
        'Saldoitem5 = saldoitem4 - Skonto
        dblSaldoItem5 = dblSaldoItem4 - ModuleTools.FncConvertToDec05(dblSkonto)

        '------------------------------------------------------------------------------------------
        'Rechnungstotal = saldoitem5 + MWST-Beträge
        dblRechnungstotal = dblSaldoItem5 + ModuleTools.FncConvertToDec05(dblLeistungenBetrag)

        '------------------------------------------------------------------------------------------
        'Fremdwährung
        If Not bolWaehrungSelbe Then
            'In Fremdwährung umrechnen
            dblSaldoItem5FW = Math.Round(dblSaldoItem5 * dblWFaktor, 2)
            dblLeistungenBetragFW = Math.Round(dblLeistungenBetrag * dblWFaktor, 2)
            dblRechnungstotalFW = Math.Round(dblRechnungstotal * dblWFaktor, 2)
        Else        'Leitwährung
            dblRechnungstotalFW = 0
        End If
        dblFakSumme = dblRechnungstotal
        dblFakSummeFW = dblRechnungstotalFW

        '------------------------------------------------------------------------------------------
        '4.8 Rechnung schreiben
        dtVonFakturaDatum = dtVonDatum
        dtBisFakturaDatum = dtBisDatum

        'Je nach Mandant Datum des letzten Rapports oder gewähltes Fakturadatum
        If ModuleVariablen.myDB = "SIEMI_DorvoVio_AG" Then
            dtFakturenDatum = dtRechnungsDatum
        Else
            dtFakturenDatum = dtFakDatum
        End If

        ' Inserts the invoice header with type "1", the three tax buckets and the project
        ' currency. @ProjekteId is the address project, not the list of invoiced projects.
        strSql = "Insert Into mRechnung (FakturenNummer, FakturenDatum, FakturenBetrag, ProjekteId, " &
                 "MWSTB1, MWSTB2, MWSTB3, DatumVon, DatumBis, WaehrungId, FakturenBetragFW, FakturenArt, " &
                 "UpdatedBy, UpdatedDate, FakturenText, Kommentar)"
        strSql = strSql & " Values(@FakturenNummer, @FakturenDatum, @FakturenBetrag, @ProjekteId, " &
                                 "@MWSTB1, @MWSTB2, @MWSTB3, @DatumVon, " &
                                 "@DatumBis, @WaehrungId, @FakturenBetragFW, @FakturenArt, " &
                                 "@UpdatedBy, @UpdatedDate, @FakturenText, @Kommentar)"

        Try
            'Insert-String zuweisen und SQLString zusammenstellen
            command.Connection = connection
            command.CommandText = strSql
            command.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFaktNr
            command.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = dtFakturenDatum
            command.Parameters.Add("@FakturenBetrag", SqlDbType.Float, 8, "FakturenBetrag").Value = dblFakSumme
            command.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjektRechIdF
            command.Parameters.Add("@MWSTB1", SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTB1
            command.Parameters.Add("@MWSTB2", SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTB2
            command.Parameters.Add("@MWSTB3", SqlDbType.Float, 8, "MWSTB3").Value = dblMWSTB3
            command.Parameters.Add("@MWSTB4", SqlDbType.Float, 8, "MWSTB4").Value = 0
            command.Parameters.Add("@DatumVon", SqlDbType.VarChar, 0, "DatumVon").Value = ModuleTools.DatumInTTMMJJ(dtVonFakturaDatum)
            command.Parameters.Add("@DatumBis", SqlDbType.VarChar, 0, "DatumBis").Value = ModuleTools.DatumInTTMMJJ(dtBisFakturaDatum)
            command.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungIdProjekt
            command.Parameters.Add("@FakturenBetragFW", SqlDbType.Float, 8, "FakturenBetragFW").Value = dblFakSummeFW
            command.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = "1"
            command.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = ModuleVariablen.gUserId
            command.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
            command.Parameters.Add("@FakturenText", SqlDbType.VarChar, 50, "FakturenText").Value = "Total Faktura"
            command.Parameters.Add("@Kommentar", SqlDbType.VarChar, 50, "Kommentar").Value = strKommentar

            'SQLString ausführen
            command.ExecuteNonQuery()
            command.Dispose()
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Schreiben der Rechnung: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Return False    'Funtkion verlassen
        End Try

        '-----------------------------------------------------------
        '9. Fakturadatum und Faktura-Nr. in mRapporte speichern und fakturiert-Flag setzen
        strSql = "Update mRapporte Set "
        strSql = strSql & " FakturenNummer = " & intFaktNr & ","
        strSql = strSql & " FakturenDatum = '" & dtFakturenDatum & "',"
        strSql = strSql & " FakturenArt= '1',"
        strSql = strSql & " WaehrungId = " & intWaehrungIdProjekt & ","
        strSql = strSql & " WaehrungFaktor = " & dblWFaktor & ","
        strSql = strSql & " SternFak = '0',"
        strSql = strSql & " Completed = '1',"
        strSql = strSql & " UpdatedBy = " & ModuleVariablen.gUserId & ","
        strSql = strSql & " UpdatedDate = '" & strDatum & "'"

        strSql = strSql & " Where RapporteId in (" & IdListe(strRapporteIdF) & ")"
        strSql = strSql & " AND ProjekteId in (" & IdListe(strProjekteIdF) & ")"
        strSql = strSql & " AND mRapporte.FakturenArt = '0'"        'nur unfakturierte sind interessant

        Try
            'Update-String zuweisen  SQLString zusammenstellen
            command.Connection = connection
            command.CommandText = strSql
            command.ExecuteNonQuery()
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Markieren der Leistungen als fakturiert: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            bolok = False
        End Try

        '-----------------------------------------------------------
        'MWSt-Id bestimmen und an die Rapporte der Faktura schreiben
        Dim intCtr As Integer     'Ein Zeiger der Liste der Rapporte
        Dim intArrCounter As Integer      ' Ein Zeiger in der Liste der Arrays
        Dim intArrMitarbeiter() As Integer		' Rapporte-Ids
        Dim intArrMWSTId() As Integer		' MWSTId

        'Listen zur Aufnahme der Resultate einstellen
        intArrCounter = 0
        ' The arrays start with one zeroed slot and grow by one after each row, so they always
        ' hold one spare slot at the end. For example, 3 reports give UBound 3, and the loop below
        ' handles indices 0 to 2.
        ReDim Preserve intArrMitarbeiter(intArrCounter)
        ReDim Preserve intArrMWSTId(intArrCounter)
        intArrMitarbeiter(0) = 0        'Initialisieren
        intArrMWSTId(0) = 0        'Initialisieren

        'Rapporte der Faktura lesen
        strSql = "Select mRapporte.RapporteId, dMWST.MWSTId"
        strSql = strSql & " From mRapporte Inner Join mLeistungen On mLeistungen.LeistungenId = mRapporte.LeistungenId"
        strSql = strSql & " Inner Join dMWST On mLeistungen.MWSTId = dMWST.MWSTId"
        ' Reads back every report carrying the new number, including generated entries, to copy
        ' the service's tax id onto each report.
        strSql = strSql & " where FakturenNummer = " & intFaktNr

        Try
            command.Connection = connection
            command.CommandText = strSql

            'SQLString ausführen
            reader = command.ExecuteReader()

            'Listen zur Aufnahme der Resultate einstellen
            ReDim Preserve intArrMitarbeiter(0)
            ReDim Preserve intArrMWSTId(0)

            'Daten lesen
            Do While reader.Read
                'Daten abfüllen
                If Not reader.IsDBNull(0) Then
                    intArrMitarbeiter(intArrCounter) = CInt(reader.GetValue(0))
                End If
                If Not reader.IsDBNull(1) Then
                    intArrMWSTId(intArrCounter) = CInt(reader.GetValue(1))
                Else
                    ' A report whose service has no tax id gets 1.
                    intArrMWSTId(intArrCounter) = 1
                End If
                'Arraygrösse für die Variablen um 1 erhöhen
                intArrCounter = intArrCounter + 1
                ReDim Preserve intArrMitarbeiter(intArrCounter)
                ReDim Preserve intArrMWSTId(intArrCounter)
            Loop
            reader.Close()    'Datareader schliessen
        Catch ex As SqlClient.SqlException
            bolok = False
        End Try
        command.Dispose() 'Verarbeitung mit command abschliessen

        '-----------------------------------------------------------
        'Felder belegen
        For intCtr = 0 To UBound(intArrMitarbeiter) - 1
            intRapportId = intArrMitarbeiter(intCtr)
            intMWSTID = intArrMWSTId(intCtr)

            'Update-String zuweisen  SQLString zusammenstellen
            strSql = "Update mRapporte Set "
            strSql = strSql & " MWSTId = " & intMWSTID
            strSql = strSql & " Where RapporteId = " & intRapportId

            Try
                command.Connection = connection
                command.CommandText = strSql
                command.ExecuteNonQuery()

            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Schreiben der MWST: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                bolok = False
            End Try
            command.Dispose()
        Next intCtr

        command.Dispose()
        connection.Close()

        ' True only if no step after the number check failed; the fatal errors earlier returned
        ' False directly.
        Return bolok
    End Function

    ''' <summary>
    ''' Inserts one generated report line for the address project (flat expense, discount or cash
    ''' discount), dated dtRapDat and booked under the current user's employee record in the leading
    ''' currency. Returns its RapporteId, or 0 when saving or reading it back failed. The row is
    ''' created unbilled (FakturenArt "0") so the later report update in FncFakturaErstellen picks
    ''' it up.
    ''' </summary>
    Private Function SpezialleistungenSpeichern(ByVal dtRapDat As Date, ByVal intProjekteId As Integer, ByVal intLeistungenId As Integer, ByVal dblFaktor As Double, ByVal dblAnzahl As Double, ByVal intMWSTId As Integer) As Integer
        Dim strSql As String
        Dim strDatum As String
        Dim intMitarbeiterId As Integer
        Dim intWaehrungId As Integer
        Dim dataReader As SqlClient.SqlDataReader
        Dim intRapId As Integer = 0        'gespeicherte RapporteId

        ' The timestamp is taken once and used for both the insert and the lookup, so the lookup's
        ' UpdatedDate condition matches the value just written.
        strDatum = System.DateTime.Now
        intMitarbeiterId = ModuleTools.MitarbeiterIdLesen(ModuleVariablen.gKurzz)
        intWaehrungId = ModuleTools.WaehrungIdLesen(ModuleVariablen.gLeitWaehrung)

        Dim connectionRap As New SqlClient.SqlConnection
        Dim commandRap As New SqlClient.SqlCommand
        'Verbindungszeichenfolge festlegen
        connectionRap.ConnectionString = ModuleVariablen.myConnectionString
        connectionRap.Open()

        strSql = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId," & _
                                        "LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr," & _
                                        "Anzahl,WaehrungId,Kommentar,MWSTId,FixSpesen," & _
                                        "FakturenArt,SternFak,SessionId,Completed," & _
                                        "UpdatedBy,UpdatedDate)"
        strSql = strSql & " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId," & _
                                   "@LeistungenId,@LeistungenFlag,@LeistungenFaktor,@Jahr," & _
                                   "@Anzahl,@WaehrungId,@Kommentar,@MWSTId,@FixSpesen," & _
                                   "@FakturenArt,@SternFak,@SessionId,@Completed," & _
                                   "@UpdatedBy,@UpdatedDate) "
        Try
            commandRap.Connection = connectionRap
            commandRap.CommandText = strSql
            commandRap.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = "1"
            commandRap.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            commandRap.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtRapDat
            commandRap.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            commandRap.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
            commandRap.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
            commandRap.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblFaktor
            commandRap.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = strJahr
            commandRap.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dblAnzahl
            commandRap.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
            commandRap.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = ""
            commandRap.Parameters.Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = intMWSTId
            commandRap.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
            commandRap.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = "0"
            commandRap.Parameters.Add("@SternFak", SqlDbType.VarChar, 1, "SternFak").Value = "1"
            commandRap.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
            commandRap.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1
            commandRap.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = ModuleVariablen.gUserId
            commandRap.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum

            'SQLString ausführen
            commandRap.ExecuteNonQuery()
            commandRap.Dispose() 'Verarbeitung abschliessen

            ' RapporteId im zuletzt gespeicherten Eintrag zurückgeben 
            strSql = "Select Top 1 RapporteId from mRapporte Where"
            strSql = strSql & " RapporteNummer = '1'"
            strSql = strSql & " AND MitarbeiterId = @MitarbeiterId2 "
            strSql = strSql & " AND LeistungenId = @LeistungenId2 "
            strSql = strSql & " AND ProjekteId = @ProjekteId2 "
            strSql = strSql & " AND RapporteDatum =  @RapporteDatum2 "
            strSql = strSql & " AND UpdatedDate = @UpdatedDate2 "
            strSql = strSql & " Order by RapporteId Desc"

            commandRap.Connection = connectionRap
            commandRap.CommandText = strSql
            ' The parameter names carry a 2 suffix because the insert's parameters are still in
            ' the same command's collection.
            commandRap.Parameters.Add("@MitarbeiterId2", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            commandRap.Parameters.Add("@LeistungenId2", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
            commandRap.Parameters.Add("@ProjekteId2", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            commandRap.Parameters.Add("@RapporteDatum2", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtRapDat
            commandRap.Parameters.Add("@UpdatedDate2", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
            Try
                dataReader = commandRap.ExecuteReader()
                'Daten lesen
                Do While dataReader.Read
                    'Daten abfüllen
                    If dataReader.IsDBNull(0) Then
                        intRapId = 0
                    Else
                        intRapId = CInt(dataReader.GetValue(0))
                    End If
                Loop
                dataReader.Close()    'Datareader schliessen
                commandRap.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Lesen der RapporteId: " & ex.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
            End Try
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Speichern der neuen Leistung: " & ex.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
        End Try

        'Verbindung schliessen
        connectionRap.Close()

        Return intRapId
    End Function

    'Fenstergrösse anpassen
    Private Sub FrmFakturenFakturierenProjekte_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the grid at Panel1's size minus a 2-pixel border and splits the status bar in the
        ' ratio 1:4:1; e.g. a width of 900 gives 145, 580 and 145.
        DataGridProjekte.Width = Panel1.Width - 4
        DataGridProjekte.Height = Panel1.Height - 4
        DataGridProjekte.Location = New System.Drawing.Point(2, 2)

        ToolStripStatusLabel1.Width = CInt(Math.Round(Me.Width / 6) - 5)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 20)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 6) - 5)

    End Sub

    ''' <summary>
    ''' Stores a project's open amount from OffeneLeistungenLesen in mProjekte.FakSaldo, the value
    ''' shown in the grid's balance column.
    ''' </summary>
    Private Sub UpdateOffeneLeistungen(ByVal strProjektCode As String)
        Dim strSql As String
        Dim dblSaldo As Double
        Dim intProjekteId As Integer

        ' A code that is not found yields id 0, for which OffeneLeistungenLesen returns 0 and the
        ' update matches no row.
        intProjekteId = ModuleTools.ProjekteIdLesen(strProjektCode, False)
        dblSaldo = OffeneLeistungenLesen(intProjekteId)

        strSql = "Update mProjekte set FakSaldo = @FakSaldo "
        strSql = strSql & " Where ProjekteId = @ProjekteId "

        Try
            Dim command4 As New SqlClient.SqlCommand
            Dim connection As New SqlClient.SqlConnection
            'Verbindungszeichenfolge festlegen

            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()

            command4.CommandText = strSql
            command4.Connection = connection
            command4.CommandType = CommandType.Text      'Typ zuweisen

            command4.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            command4.Parameters.Add("@FakSaldo", SqlDbType.Float, 8, "FakSaldo").Value = dblSaldo


            'SQLString ausführen
            command4.ExecuteNonQuery()
            command4.Dispose()
            connection.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Anpassen der offenen Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub    'Prozedur verlassen
        End Try
    End Sub

    ''' <summary>
    ''' Sums one project's unbilled reports in the reporting period by service-code range, using
    ''' correlated subqueries. The reports are limited to the selected employees and services, and
    ''' optionally to strJahr. Returns fees plus 6xxxxx amounts, expenses, surcharges and flat
    ''' expenses, minus deductions, plus the already negated advances. Returns 0 for an id of 0 or
    ''' less, or when no report matches.
    ''' </summary>
    Public Function OffeneLeistungenLesen(ByVal intProjekteId As Integer) As Double
        Dim dblHonorarBauL As Double = 0
        Dim dblHonorar2 As Double = 0
        Dim dblAbschlag As Double = 0
        Dim dblSpesen As Double = 0
        Dim dblSpesenPausch As Double = 0
        Dim dblZuschlag As Double = 0
        Dim dblAkonto As Double = 0
        Dim strSql As String
        Dim strSql2 As String
        Dim strStr As String

        ' Conditions shared by every subquery, where B is the summed report and A the outer report
        ' of the same project.
        strStr = " and B.FakturenArt='0' and " & " B.RapporteDatum >= '" & dtVonDatum & "'"
        strStr = strStr & " and B.RapporteDatum <= '" & dtBisDatum & "'"

        'Jahr angegeben?
        If strJahr.Trim IsNot "" Then
            strStr = strStr & " and B.Jahr=@Jahr "
        End If

        If intProjekteId > 0 Then
            'So viel mehr als 0
            Dim connection4 As New SqlClient.SqlConnection
            Dim command4 As New SqlClient.SqlCommand

            strSql2 = " where (B.projekteId = A.ProjekteId) "
            strSql2 = strSql2 & strStr
            strSql2 = strSql2 & " and B.MitarbeiterId in (" & IdListe(strMitarbeiterId) & ") "
            strSql2 = strSql2 & " and B.LeistungenId in (" & IdListe(strLeistungenId) & ") "

            'SQLString zusammenstellen, um alle Werte zu lesen
            strSql = "Select  A.ProjekteId As ProjekteId,"
            strSql = strSql & " D.ProjekteCode As ProjekteCode,"
            strSql = strSql & "D.ProjekteNummer As ProjekteNummer,"

            ' Each subquery is correlated to A.ProjekteId, and the GROUP BY turns the outer rows
            ' into one row per project, so each sum is read once.
            strSql = strSql & "(select sum(anzahl) "
            strSql = strSql & "from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and ((C.LeistungenCode >= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))) as Stunden, "

            strSql = strSql & "D.LimiteStd As LimiteStd,"

            ' Fees price quantity × AnsatzBetrag × factor × multiplier × (100 − discount) / 100
            ' over codes 100000 to 399999 and 900000 to 999999; the other ranges omit
            ' AnsatzBetrag.
            strSql = strSql & "(select sum(B.anzahl*B.AnsatzBetrag*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100) "
            strSql = strSql & "from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and ( (C.LeistungenCode >= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))) as Honorar, "

            strSql = strSql & "(select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)"
            strSql = strSql & "from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  "
            strSql = strSql & strSql2
            strSql = strSql & " and ((C.LeistungenCode >= 600000 and C.LeistungenCode < 700000) )) as Honorar2, "    '6*****


            strSql = strSql & "(select sum(B.anzahl)"
            strSql = strSql & "from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500)) as Abschlag, "    'Abschlag/Rabatt/Skonto 

            strSql = strSql & "(select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)  "
            strSql = strSql & " from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999)) as Spesen, "    'Arbeit 4***** entspricht den Aufwendungen

            strSql = strSql & "(select sum(B.anzahl)  "
            strSql = strSql & " from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700099)) as Spesenpausch, "    'entspricht den Pauschalen

            strSql = strSql & "(select sum(B.anzahl)  "
            strSql = strSql & " from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and (C.LeistungenCode >= 700100 and C.LeistungenCode < 700200)) as Zuschlag, "

            'Akonto-Werte abfüllen
            strSql = strSql & "(select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)*(-1) "
            strSql = strSql & " from  mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId "
            strSql = strSql & strSql2
            strSql = strSql & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <= 899999)) as Akonto, "    '8*****
            strSql = strSql & "D.Limite  As Limite, '' as RapDatum, '' as FakDatum "
            strSql = strSql & " From mRapporte  A Inner Join mProjekte D "
            strSql = strSql & "On A.projekteId = D.ProjekteId "

            strSql = strSql & "Where A.ProjekteId = " & intProjekteId & " "
            strSql = strSql & " and A.MitarbeiterId in (" & IdListe(strMitarbeiterId) & ") "
            strSql = strSql & " and A.LeistungenId in (" & IdListe(strLeistungenId) & ") "
            strSql = strSql & " and A.FakturenArt='0' and " & " A.RapporteDatum >= '" & dtVonDatum & "'"
            strSql = strSql & " and A.RapporteDatum <= '" & dtBisDatum & "' "

            'Jahr angegeben?
            If strJahr.Trim IsNot "" Then
                strSql = strSql & " and A.Jahr=@JahrA"
            End If

            strSql = strSql & " group by  a.ProjekteId, "
            strSql = strSql & "D.ProjekteCode,"
            strSql = strSql & "D.ProjekteNummer, "
            strSql = strSql & "D.LimiteStd, "
            strSql = strSql & "D.Limite"

            'Verbindungszeichenfolge festlegen
            connection4.ConnectionString = ModuleVariablen.myConnectionString
            connection4.Open()
            Try
                command4.Connection = connection4
                command4.CommandText = strSql
                ' Both year parameters are always added; parameters the SQL text does not
                ' reference are ignored by SQL Server.
                command4.Parameters.AddWithValue("@Jahr", strJahr)
                command4.Parameters.AddWithValue("@JahrA", strJahr.Trim)

                'SQLString ausführen
                Dim dataReader4 As SqlClient.SqlDataReader = command4.ExecuteReader()

                'Daten lesen
                Do While dataReader4.Read
                    'Daten abfüllen
                    If dataReader4.IsDBNull(3) Then
                    Else
                        dataReader4.GetDouble(3)
                    End If
                    ' Reader columns: 0 id, 1 code, 2 number, 3 hours, 4 hour limit, 5 fees, 6 the
                    ' 6xxxxx amount, 7 deductions, 8 expenses, 9 flat expenses, 10 surcharges, 11
                    ' advances. NULL sums leave the totals at 0.
                    If dataReader4.IsDBNull(5) Then
                    Else
                        dblHonorarBauL = dataReader4.GetDouble(5) 'Honorar Bauherrenleistung
                    End If
                    If dataReader4.IsDBNull(6) Then
                    Else
                        dblHonorar2 = dataReader4.GetDouble(6) 'Honorar Leasingleistung
                    End If
                    If dataReader4.IsDBNull(7) Then
                    Else
                        dblAbschlag = dataReader4.GetDouble(7)  'Arbeit 7*****
                    End If
                    If dataReader4.IsDBNull(8) Then
                    Else
                        dblSpesen = dataReader4.GetDouble(8)    'Arbeit 4*****
                    End If
                    If dataReader4.IsDBNull(9) Then
                    Else
                        dblSpesenPausch = dataReader4.GetDouble(9)
                    End If
                    If dataReader4.IsDBNull(10) Then
                    Else
                        dblZuschlag = dataReader4.GetDouble(10)
                    End If
                    If dataReader4.IsDBNull(11) Then
                    Else
                        dblAkonto = dataReader4.GetDouble(11)   'Arbeit 8*****
                    End If
                Loop
                dataReader4.Close()    'Datareader schliessen
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
            connection4.Close()                        'Verbindung schliessen
        End If
        ' Example: 1200 + 300 + 50 + 20 + 60 − 30 + (−500) = 1100.
        Return dblHonorarBauL + dblHonorar2 + dblSpesen + dblZuschlag + dblSpesenPausch - dblAbschlag + dblAkonto
    End Function

    'Aktuelles Projekt Flag speichern.
    Private Sub UpdateCheckbox(ByVal strProjektCode As String, ByVal strCol As String, ByVal bolChecked As Boolean)
        ' Writes one selection flag for a project. For FakRe, the flag is first cleared on every
        ' listed project in the same batch, so at most one project is the invoice address, as
        ' PruefenRechnungsAdresse requires. FakJa changes only this project. Any other column name
        ' clears both flags of the project.
        Dim strSql As String
        Dim strChecked As String
        Dim intProjekteId As Integer

        intProjekteId = ModuleTools.ProjekteIdLesen(strProjektCode, False)

        If bolChecked Then
            strChecked = "1"
        Else
            strChecked = "0"
        End If
        'SQLString zusammenstellen
        If strCol = "FakRe" Then
            strSql = "Update mProjekte set FakRe = 0 where ProjekteId in (" & IdListe(strProjekteId) & ") "
            strSql = strSql & "Update mProjekte set FakRe = " & strChecked
        ElseIf strCol = "FakJa" Then
            strSql = "Update mProjekte set FakJa = " & strChecked
        Else
            strSql = "Update mProjekte set FakRe = 0, FakJa = 0 "
        End If
        ' The id condition applies only to the last statement of the batch; the clearing update in
        ' the FakRe case carries its own list condition.
        strSql = strSql & " Where ProjekteId =" & intProjekteId

        Try
            Dim command4 As New SqlClient.SqlCommand
            Dim connection As New SqlClient.SqlConnection
            'Verbindungszeichenfolge festlegen

            connection.ConnectionString = ModuleVariablen.myConnectionString
            connection.Open()

            command4.CommandText = strSql
            command4.Connection = connection
            command4.CommandType = CommandType.Text      'Typ zuweisen

            'SQLString ausführen
            command4.ExecuteNonQuery()
            command4.Dispose()
            connection.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Anpassen der Projektauswahl: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub    'Prozedur verlassen
        End Try

    End Sub

    ''' <summary>
    ''' Selects, activates and scrolls to the row with the given project code after a reload. When
    ''' the code is empty or not found, the first row is used instead; nothing happens on an empty
    ''' grid.
    ''' </summary>
    Private Sub ZeileMarkieren(ByVal strProjekt As String)
        Dim rowcount As Integer
        Dim rowindex As Integer
        Dim blnFound As Boolean = False

        DataGridProjekte.Selected.Rows.Clear()

        'Testen, ob Rows vorhanden
        rowcount = DataGridProjekte.BindingContext(DataGridProjekte.DataSource, DataGridProjekte.DataMember).Count

        If strProjekt.Trim.Length > 0 And rowcount > 0 Then
            For rowindex = 0 To rowcount - 1
                'Suchen der Startposition
                If strProjekt = DataGridProjekte.DisplayLayout.Rows(rowindex).Cells("ProjekteCode").Value Then
                    DataGridProjekte.Rows(rowindex).Selected = True
                    DataGridProjekte.Rows(rowindex).Activate()
                    'Scrollbar richtig setzen
                    DataGridProjekte.ActiveRowScrollRegion.ScrollRowIntoView(DataGridProjekte.Rows(rowindex))
                    blnFound = True
                    Exit For
                End If
            Next
        End If
        If Not blnFound And rowcount > 0 Then
            DataGridProjekte.Rows(0).Selected = True
            DataGridProjekte.Rows(0).Activate()
            'Scrollbar richtig setzen
            DataGridProjekte.ActiveRowScrollRegion.ScrollRowIntoView(DataGridProjekte.Rows(0))
        End If
    End Sub

    ''' <summary>
    ''' Copies the five column widths into intSpalten so they are saved on closing; skipped while
    ''' bolChange is False during formatting.
    ''' </summary>
    Private Sub DataGridProjekte_AfterSizeColumnsChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer

        If bolChange Then
            For i = 0 To 4
                intSpalten(i) = DataGridProjekte.DisplayLayout.Bands(0).Columns(i).Width
            Next
        End If
    End Sub

#End Region 'DataGridProjekte

#Region " Variablen und Proceduren "

    ''' <summary>
    ''' Keeps from a comma-separated report id list only the ids whose report belongs to the given
    ''' project, in their original order. For example, "7,8,9" with 7 and 9 on the project gives
    ''' "7,9", and the result is "" when none match. Each id costs one query through
    ''' LeistungProjekt.
    ''' </summary>
    Private Function LesenLeistungenProProjekt(ByVal strRapporteId As String, ByVal strProId As String) As String
        Dim strRapporteIdPro As String = ""
        Dim arrLeistungen() As String
        Dim intLeistungen As Integer

        arrLeistungen = Split(strRapporteId, ",")
        For intLeistungen = 0 To arrLeistungen.Length - 1
            'Leistung gehört zum Projekt?
            If LeistungProjekt(arrLeistungen(intLeistungen), strProId) Then
                strRapporteIdPro = strRapporteIdPro & arrLeistungen(intLeistungen) & ","
            End If
        Next intLeistungen
        If strRapporteIdPro.Length > 0 Then
            ' Drops the trailing comma added after the last kept id.
            strRapporteIdPro = Mid(strRapporteIdPro, 1, strRapporteIdPro.Length - 1)
        End If

        Return strRapporteIdPro

    End Function

    ''' <summary>
    ''' Returns True when the report with this id belongs to this project. Non-numeric or
    ''' non-positive ids skip the query and give False; a database error is shown and also gives
    ''' False.
    ''' </summary>
    Private Function LeistungProjekt(ByVal strRappId As String, ByVal strProId As String) As Boolean
        Dim bolLeistungSelektiert As Boolean = False
        Dim strSQL As String
        Dim dataSetReader As SqlClient.SqlDataReader
        Dim intRappId, intProId As Integer
        Dim connection As New SqlClient.SqlConnection
        Dim command As New SqlClient.SqlCommand

        'Verbindungszeichenfolge festlegen
        connection.ConnectionString = ModuleVariablen.myConnectionString

        connection.Open()                      'Verbindung öffnen'
        Try
            If IsNumeric(strRappId) Then
                intRappId = CInt(strRappId)
            End If
            If IsNumeric(strProId) Then
                intProId = CInt(strProId)
            End If
            If intRappId > 0 And intProId > 0 Then
                'String für die ProjektId abfüllen
                strSQL = "SELECT ProjekteId from mRapporte where RapporteId = @RapporteId and ProjekteId = @ProjekteId "
                command.Connection = connection
                command.CommandText = strSQL
                'SQLString ausführen
                command.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRappId
                command.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId

                dataSetReader = command.ExecuteReader()
                If dataSetReader.HasRows Then
                    bolLeistungSelektiert = True
                End If
                'close the reader
                dataSetReader.Close()

            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
        End Try
        command.Dispose()
        connection.Close()                        'Verbindung schliessen

        'Value
        Return bolLeistungSelektiert

    End Function

    'Kommagetrennte Id-Liste als Liste ganzer Zahlen aufbereiten
    Private Shared Function IdListe(ByVal strIds As String) As String
        ' Parses each trimmed comma-separated piece as an invariant-culture integer and drops
        ' anything that does not parse, so only digits and minus signs reach the SQL IN lists
        ' built from it. For example, " 12, x ,15" gives "12,15", and input without any number
        ' gives an empty string.
        Dim lstIds As New System.Collections.Generic.List(Of String)
        Dim intId As Integer
        For Each strId As String In Split(strIds, ",")
            If strId IsNot Nothing AndAlso Integer.TryParse(strId.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, intId) Then
                lstIds.Add(intId.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lstIds)
    End Function

#End Region 'Variablen und Proceduren

End Class
