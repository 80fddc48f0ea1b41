' Shows and maintains the rates (Ansätze) of one employee, whose id the caller places in
' intMitarbeiterId before the form loads. Load restores the window geometry from the registry and
' calls PopulateDataGrid. On its first run, PopulateDataGrid adds and wires the grid created in
' code; it then runs the query from SqlStringAnsaetze and passes the result to FormatDataGrid for
' the column layout. The filter fields, the reset button, a new entry, a successful edit and a
' delete all end by calling PopulateDataGrid again, so the grid reflects the database after each
' change. Editing and creating go through the modal FrmMitarbeiterAnsaetzeBearbeiten dialog, and
' deleting is refused while a project refers to the rate number.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ValueList
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports branevo.c.share
Imports Infragistics.Shared
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common

Public Class FrmMitarbeiterAnsaetze
    ''' <summary>
    ''' Employee whose rates are listed; it filters the query, scopes deletes and is handed to the
    ''' edit dialog, so it must be set before the form is shown.
    ''' </summary>
    Public intMitarbeiterId As Int32
    ''' <summary>
    ''' False until PopulateDataGrid has added, sized and wired the grid once; later calls skip that
    ''' setup, so the DoubleClick handler is attached only once.
    ''' </summary>
    Dim bolFormatDataGrid As Boolean
    ''' <summary>
    ''' Saved and restored around FormatDataGrid, which clears it while the layout is applied.
    ''' </summary>
    Dim bolChange As Boolean
    ''' <summary>
    ''' Holds the query text built by SqlStringAnsaetze for the current PopulateDataGrid call.
    ''' </summary>
    Dim sqlString As String
    ''' <summary>
    ''' The grid is created in code rather than in the designer, so PopulateDataGrid adds it to
    ''' Controls and places it relative to LblNr on first use.
    ''' </summary>
    Private ReadOnly DataGridAnsaetze As UltraGrid = New UltraGrid()

    ''' <summary>
    ''' Restores the position, size and window state saved by FormClosing, falling back to 0/0,
    ''' 800x600 and Normal, then colors the header labels and performs the first load of the grid.
    ''' </summary>
    Private Sub FrmMitarbeiterAnsaetze_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim mySoftware As String = gSoftware
        Dim myPfad As String = gPfadReg
        '------------------------------------------------------------
        On Error GoTo Readini
        '------------------------------------------------------------
        If FuncRegistry("CurrentUser", "MitarbeiterAnsaetze", "Left", "SIEMI2023") = 0 Then
            ' When the lookup under the "SIEMI2023" name returns 0, the names and registry path
            ' held in gSoftwareVV and gPfadRegVV are used instead of gSoftware and gPfadReg.
            mySoftware = gSoftwareVV
            myPfad = gPfadRegVV
        End If
        '------------------------------------------------------------
        If FuncRegistry("CurrentUser", "MitarbeiterAnsaetze", "Left", mySoftware) <> 0 Then
            ' Any error while opening or reading the key jumps to Readini through the On Error
            ' handler above, so a missing or unreadable entry ends in the default geometry rather
            ' than an exception.
            Dim keyMyKey1 As RegistryKey = Registry.CurrentUser.OpenSubKey(myPfad & "MitarbeiterAnsaetze", True)
            intLeft = CType(keyMyKey1.GetValue("Left"), Integer)
            intTop = CType(keyMyKey1.GetValue("Top"), Integer)
            intWidth = CType(keyMyKey1.GetValue("Width"), Integer)
            intHeight = CType(keyMyKey1.GetValue("Height"), Integer)
            intWindowState = CType(keyMyKey1.GetValue("WindowState"), Integer)
            keyMyKey1.Close()
        Else
' Reached both from the Else branch and from error jumps; the defaults place the form at 0,0 with
' a size of 800x600 and WindowState code 2, which is Normal.
Readini:
            intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            intWindowState = 2
        End If
        '------------------------------------------------------------
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        '------------------------------------------------------------
        ToolStripStatusLabel1.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel3.Width = Math.Round(Me.Width / 3) - 10
        '------------------------------------------------------------
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight
        ' The codes match those written by FormClosing: 0 is maximized, 1 minimized and 2 normal,
        ' and any other stored value falls back to normal.
        Select Case intWindowState
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select
        '----------------------------------------------------------------------
        LblNr.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblBeschreibung.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        '------------------------------------------------------------
        bolChange = False
        bolFormatDataGrid = False
        Call PopulateDataGrid()
        '------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Writes the current geometry under gPfadReg so the next Load can restore it, storing
    ''' WindowState as the code Load reads back: 0 maximized, 1 minimized, 2 normal.
    ''' </summary>
    Private Sub FrmMitarbeiterAnsaetze_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim keyMyKey1 As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "MitarbeiterAnsaetze", True)
        keyMyKey1.SetValue("Top", Me.Top)
        keyMyKey1.SetValue("Left", Me.Left)
        keyMyKey1.SetValue("Width", Me.Width)
        keyMyKey1.SetValue("Height", Me.Height)
        If Me.WindowState = FormWindowState.Maximized Then
            keyMyKey1.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            keyMyKey1.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            keyMyKey1.SetValue("WindowState", 2)
        End If
        keyMyKey1.Close()

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    '-----------------------------------------------------------------------------------
    '
    '-----------------------------------------------------------------------------------
    Private Sub PopulateDataGrid()
        '-----------------------------------------------------------------------------------
        '
        '-----------------------------------------------------------------------------------
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myAdapter As SqlDataAdapter
        Dim myDataSet As DataSet
        Dim intI As Integer

        ' Loads the employee's rates with the current filters into the grid and shows the hit
        ' count in ToolStripStatusLabel2; the first call also creates the grid on the form.
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        Try
            If Not bolFormatDataGrid Then
                Me.Select()
                Me.Controls.Add(DataGridAnsaetze)
                ' First call only. The grid starts two label heights below LblNr, so LblNr at Y=40
                ' with a height of 20 puts its top at 80. Its width leaves three left margins, so
                ' LblNr.X = 12 on an 800-wide form gives 764. Its height leaves room for three
                ' status strip heights.
                DataGridAnsaetze.Location = New Point(LblNr.Location.X, LblNr.Location.Y + (2 * LblNr.Height))
                DataGridAnsaetze.Width = Me.Width - (3 * LblNr.Location.X)
                DataGridAnsaetze.Height = Me.Height - (DataGridAnsaetze.Top) - (3 * StatusStrip1.Height)
                '-------------------------------------------------------------------------------------------------------------
                UltraGridFormatieren(DataGridAnsaetze, True)
                '-------------------------------------------------------------------------------------------------------------
                AddHandler DataGridAnsaetze.DoubleClick, AddressOf DataGridAnsaetze_DoubleClick
                DataGridAnsaetze.Show()
                bolFormatDataGrid = True
            Else
                intI = DataGridAnsaetze.Rows.Count
            End If
            '-------------------------------------------------------------------------------------------------------------
            myConnection = New SqlConnection
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            '-------------------------------------------------------------------------------------------------------------
            sqlString = SqlStringAnsaetze()
            '-------------------------------------------------------------------------------------------------------------
            myAdapter = New SqlDataAdapter
            myDataSet = New DataSet
            myCommand = New SqlCommand
            '-------------------------------------------------------------------------------------------------------------
            myCommand.CommandText = sqlString
            myCommand.Connection = myConnection
            myCommand.CommandType = CommandType.Text
            myCommand.CommandTimeout = 3000
            ' The parameter is added on every call, wrapped in wildcards for a substring match, so
            ' " Reise " becomes "%Reise%". It only takes effect when SqlStringAnsaetze included
            ' the Beschreibung clause, which happens for non-blank text.
            myCommand.Parameters.AddWithValue("@Beschreibung", "%" & TxtBeschreibung.Text.Trim & "%")
            '-------------------------------------------------------------------------------------------------------------
            Try
                myAdapter.SelectCommand = myCommand
                ' A DataException during the fill shows a message and leaves the sub; the outer
                ' Finally still closes the connection and resets the cursor, and the grid keeps
                ' its previous data.
                myAdapter.Fill(myDataSet, "Auswertung")
            Catch e As DataException
                MsgBox("Fehler beim Einlesen der Ansaetze :" & e.Message)
                Exit Sub
            End Try
            '-------------------------------------------------------------------------------------------------------------
            myAdapter.Dispose()
            myCommand.Dispose()
            myConnection.Close()
            '-------------------------------------------------------------------------------------------------------------
            DataGridAnsaetze.DataSource = myDataSet
            '-------------------------------------------------------------------------------------------------------------
            Dim intRows As Integer = DataGridAnsaetze.Rows.Count
            ' The status text tells apart none, one and several hits, so 3 gives "3 Einträge
            ' gefunden"; an empty result also resets the shared gIntRow to 0.
            If intRows = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
                gIntRow = 0
            ElseIf intRows > 1 Then
                ToolStripStatusLabel2.Text = intRows & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = intRows & " Eintrag gefunden"
            End If
            '-------------------------------------------------------------------------------------------------------------
            If intRows > 0 Then
                ' gIntRow is saved before FormatDataGrid and written back after it, so the shared
                ' row value is the same after the layout pass as before it.
                Dim intSaveRow As Integer
                intSaveRow = gIntRow
                Call FormatDataGrid()
                gIntRow = intSaveRow
            End If
            '-------------------------------------------------------------------------------------------------------------
        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            If myConnection IsNot Nothing Then myConnection.Close()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
        '------------------------------------------------------------
        System.Windows.Forms.Cursor.Current = Cursors.Default
        '------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Opens the selected rate in the edit dialog and reloads the grid when the dialog returns OK;
    ''' the flow is the same as in BtnChange_Click.
    ''' </summary>
    Private Sub DataGridAnsaetze_DoubleClick(sender As Object, e As EventArgs)
        '-----------------------------------------------------------------------------------
        ' OEffnen des Formulars
        '-----------------------------------------------------------------------------------
        Dim frmDialog As FrmMitarbeiterAnsaetzeBearbeiten
        Dim dlgResult As DialogResult
        Dim myRows As Integer
        Dim myRowChoice As Integer
        Dim intNummer As Integer
        ' The row choice is the active row if its index is in range, otherwise the first row when
        ' any rows exist; only an empty grid stops with a message. For example, no active row with
        ' 3 rows gives index 0.
        myRows = DataGridAnsaetze.Rows.Count
        If DataGridAnsaetze.ActiveRow IsNot Nothing Then
            myRowChoice = DataGridAnsaetze.ActiveRow.Index
        Else
            myRowChoice = -1
        End If
        If myRowChoice >= 0 And myRowChoice < myRows Then
        ElseIf myRowChoice < 0 And myRows > 0 Then
            myRowChoice = 0
        Else
            MsgBox("Bitte einen Ansatz wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        '---------------------------------------------------------------------------
        '
        '---------------------------------------------------------------------------
        If (myRowChoice >= 0 And myRowChoice < myRows) Then
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting
            ' Cell 0 is MitarbeiterAnsaetzeId from the query, the key the dialog loads by; the
            ' delete handler reads cell 1 instead.
            intNummer = CType(DataGridAnsaetze.DisplayLayout.Rows(myRowChoice).Cells.Item(0).Value, Integer)
            '1. Create an instance of the Form2 DialogResult.OK
            DialogResult = System.Windows.Forms.DialogResult.None
            frmDialog = New FrmMitarbeiterAnsaetzeBearbeiten
            frmDialog.intMitarbeiterAnsatzId = intNummer
            frmDialog.intMitarbeiterId = intMitarbeiterId
            '2. Assign any dialog initializer
            frmDialog.ToolStripStatusLabel1.Text = "Ändern"
            ' DatenLesen runs after both ids are set and before ShowDialog, so the dialog is
            ' already filled when it appears.
            frmDialog.DatenLesen()
            '3. Show the dialog
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ' Only OK triggers a reload; any other result leaves the grid as it was, and the
            ' dialog is disposed in either case.
            dlgResult = frmDialog.ShowDialog(Me)
            '4. See which button the user clicked
            If dlgResult = DialogResult.OK Then
                'A. Collect the new data when they click OK
                Call PopulateDataGrid()
            End If
            '5. Don't forget to dispose of the dialog!
            frmDialog.Dispose()
            DialogResult = System.Windows.Forms.DialogResult.None
        Else
            MsgBox("Bitte zuerst eine Gruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Builds the SELECT for the grid. Each optional filter appends a clause ending in AND, and the
    ''' employee clause always closes the chain, so the WHERE is complete whichever filters are set.
    ''' </summary>
    Private Function SqlStringAnsaetze() As String
        '-----------------------------------------------------------------------------------
        '
        '-----------------------------------------------------------------------------------
        Dim StrSql As String
        Dim intI As Integer
        Dim bolVorhanden As Boolean = False
        '-----------------------------------------------------------------------------------
        ' Select .....
        '------------------
        StrSql = "SELECT A.MitarbeiterAnsaetzeId,A.AnsatzNr,M.Kurzzeichen,A.Beschreibung,A.Ansatz FROM mMitarbeiterAnsaetze as A "
        StrSql = StrSql & "left join mMitarbeiter as M on M.MitarbeiterId = A.MitarbeiterId Where "

        ' Formularfelder
        '------------------
        If UneAnsatzNr.Value > 0 Then
            StrSql = StrSql & " A.AnsatzNr = " & UneAnsatzNr.Value & "AND "
        End If
        If TxtBeschreibung.Text.Trim.Length > 0 Then
            ' The pattern itself comes from the @Beschreibung parameter that PopulateDataGrid
            ' adds.
            StrSql = StrSql & " A.Beschreibung like @Beschreibung AND "
        End If
        StrSql = StrSql & " A.MitarbeiterId = " & intMitarbeiterId
        ' Sorted by rate number, so the grid row order follows AnsatzNr.
        StrSql = StrSql & " ORDER BY A.AnsatzNr "

        SqlStringAnsaetze = StrSql

    End Function

    ''' <summary>
    ''' Opens the edit dialog for a new rate: id 0 and DatenLoeschen give an empty form, TopMost
    ''' keeps it above other windows, and an OK result reloads the grid.
    ''' </summary>
    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        '-----------------------------------------------------------------------------------
        '
        '-----------------------------------------------------------------------------------
        Dim frmDialog As FrmMitarbeiterAnsaetzeBearbeiten
        Dim dlgResult As DialogResult
        '---------------------------------------------------------------------------
        '
        '---------------------------------------------------------------------------
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        frmDialog = New FrmMitarbeiterAnsaetzeBearbeiten
        '1. Create an instance of the Form2 DialogResult.OK
        frmDialog.TopMost = True
        ' Id 0 marks the entry as new, unlike the edit paths, which pass the selected
        ' MitarbeiterAnsaetzeId.
        frmDialog.intMitarbeiterAnsatzId = 0
        frmDialog.intMitarbeiterId = intMitarbeiterId
        '2. Assign any dialog initializer
        frmDialog.DatenLoeschen()
        '3. Show the dialog
        System.Windows.Forms.Cursor.Current = Cursors.Default
        dlgResult = frmDialog.ShowDialog(Me)
        '4. See which button the user clicked
        If dlgResult = DialogResult.OK Then
            'A. Collect the new data when they click OK
            Call PopulateDataGrid()
            Dim strNewAnsatzGruppeNr As String = frmDialog.UneAnsatzNr.Value
        End If
        '5. Don't forget to dispose of the dialog!
        frmDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same selection rule and dialog flow as DataGridAnsaetze_DoubleClick, started from
    ''' the button instead of the grid.
    ''' </summary>
    Private Sub BtnChange_Click(sender As Object, e As EventArgs) Handles BtnChange.Click
        '-----------------------------------------------------------------------------------
        '
        '-----------------------------------------------------------------------------------
        Dim frmDialog As FrmMitarbeiterAnsaetzeBearbeiten
        Dim dlgResult As DialogResult
        Dim myRows As Integer
        Dim myRowChoice As Integer
        Dim intNummer As Integer
        myRows = DataGridAnsaetze.Rows.Count
        If DataGridAnsaetze.ActiveRow IsNot Nothing Then
            myRowChoice = DataGridAnsaetze.ActiveRow.Index
        Else
            myRowChoice = -1
        End If
        If myRowChoice >= 0 And myRowChoice < myRows Then
        ElseIf myRowChoice < 0 And myRows > 0 Then
            myRowChoice = 0
        Else
            MsgBox("Bitte einen Ansatz wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        '---------------------------------------------------------------------------
        '
        '---------------------------------------------------------------------------
        If (myRowChoice >= 0 And myRowChoice < myRows) Then
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting
            intNummer = CType(DataGridAnsaetze.DisplayLayout.Rows(myRowChoice).Cells.Item(0).Value, Integer)
            '1. Create an instance of the Form2 DialogResult.OK
            DialogResult = System.Windows.Forms.DialogResult.None
            frmDialog = New FrmMitarbeiterAnsaetzeBearbeiten
            frmDialog.intMitarbeiterAnsatzId = intNummer
            frmDialog.intMitarbeiterId = intMitarbeiterId
            '2. Assign any dialog initializer
            frmDialog.ToolStripStatusLabel1.Text = "Ändern"
            frmDialog.DatenLesen()
            '3. Show the dialog
            System.Windows.Forms.Cursor.Current = Cursors.Default
            dlgResult = frmDialog.ShowDialog(Me)
            '4. See which button the user clicked
            If dlgResult = DialogResult.OK Then
                'A. Collect the new data when they click OK
                Call PopulateDataGrid()
            End If
            '5. Don't forget to dispose of the dialog!
            frmDialog.Dispose()
            DialogResult = System.Windows.Forms.DialogResult.None
        Else
            MsgBox("Bitte zuerst eine Gruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected rate number for this employee unless a project refers to it; the
    ''' selection follows the same rule as the edit handlers.
    ''' </summary>
    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        '-----------------------------------------------------------------------------------
        '
        '-----------------------------------------------------------------------------------
        Dim myRows, myRowChoice, intNummer As Integer
        myRows = DataGridAnsaetze.Rows.Count
        If DataGridAnsaetze.ActiveRow IsNot Nothing Then
            myRowChoice = DataGridAnsaetze.ActiveRow.Index
        Else
            myRowChoice = -1
        End If
        If myRowChoice >= 0 And myRowChoice < myRows Then
        ElseIf myRowChoice < 0 And myRows > 0 Then
            myRowChoice = 0
        Else
            MsgBox("Bitte einen Ansatz wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        '---------------------------------------------------------------------------
        '
        '---------------------------------------------------------------------------
        If (myRowChoice >= 0 And myRowChoice < myRows) Then
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting
            ' Cell 1 is AnsatzNr, not the row id, so the project check and the delete both work on
            ' the rate number.
            intNummer = CType(DataGridAnsaetze.DisplayLayout.Rows(myRowChoice).Cells.Item(1).Value, Integer)

            ' The project lookup filters on the number alone, without the employee, so a number
            ' used by any project blocks the delete.
            If Not AnsatzNrProjektVorhanden(intNummer) Then

                Dim myConnection As SqlConnection
                Dim myCommand As SqlCommand
                Dim sqlString As String

                myConnection = New SqlConnection
                myCommand = New SqlCommand

                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                '---------------------------------------------------------------------------------
                '
                '---------------------------------------------------------------------------------
                sqlString = "DELETE FROM mMitarbeiterAnsaetze Where AnsatzNr = " & intNummer
                sqlString = sqlString & " AND MitarbeiterId = " & intMitarbeiterId
                Try
                    myCommand.Connection = myConnection
                    myCommand.CommandText = sqlString
                    '---------------------------------------------------------------------------------
                    '
                    '---------------------------------------------------------------------------------
                    myCommand.ExecuteNonQuery()
                    Call PopulateDataGrid()

                Catch ex As SqlException
                    ' An SqlException leaves the grid unchanged, and Finally disposes the command
                    ' and closes the connection either way.
                    MsgBox("Fehler beim Löschen der Ansatz-Nr.: " & ex.Message, MsgBoxStyle.Critical, gSoftware)
                Finally
                    '---------------------------------------------------------------------------------
                    myCommand.Dispose()
                    myConnection.Close()
                End Try
            Else
                MsgBox("Die Ansatz-Nr. wird in einem " & gProjektBezeichnungEZ & " oder mehrere " & gProjektBezeichnungMZ & " verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Critical, gSoftware)
            End If

        Else
            MsgBox("Bitte zuerst eine Ansatz-Nr. wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid's width and height on the same margins as the first setup in
    ''' PopulateDataGrid; the top stays where that setup placed it.
    ''' </summary>
    Private Sub FrmMitarbeiterAnsaetze_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        DataGridAnsaetze.Width = Me.Width - (3 * LblNr.Location.X)
        DataGridAnsaetze.Height = Me.Height - (DataGridAnsaetze.Top) - (3 * StatusStrip1.Height)
    End Sub

    ''' <summary>
    ''' Clears both filters and reloads the full list for the employee; 0 in UneAnsatzNr means no
    ''' number filter in SqlStringAnsaetze.
    ''' </summary>
    Private Sub BtnAlle6_Click(sender As Object, e As EventArgs) Handles BtnAlle6.Click
        UneAnsatzNr.Value = 0
        TxtBeschreibung.Text = ""
        Call PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Each change of a filter value reloads from the database, so typing in the description runs
    ''' one query per change.
    ''' </summary>
    Private Sub UneAnsatzNr_ValueChanged(sender As Object, e As EventArgs) Handles UneAnsatzNr.ValueChanged
        Call PopulateDataGrid()
    End Sub

    Private Sub TxtBeschreibung_ValueChanged(sender As Object, e As EventArgs) Handles TxtBeschreibung.ValueChanged
        Call PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Selecting the whole content on entry lets a typed value replace the old one.
    ''' </summary>
    Private Sub UneAnsatzNr_Enter(sender As Object, e As EventArgs) Handles UneAnsatzNr.Enter
        UneAnsatzNr.SelectAll()
    End Sub
    Private Sub TxtBeschreibung_Enter(sender As Object, e As EventArgs) Handles TxtBeschreibung.Enter
        TxtBeschreibung.SelectAll()
    End Sub

    ''' <summary>
    ''' Applies captions, alignment and widths to the five query columns by index. It does nothing
    ''' when there are no rows, so an empty result keeps whatever layout the grid had.
    ''' </summary>
    Private Sub FormatDataGrid()
        '--------------------------------------------------------------------------------------
        '
        '--------------------------------------------------------------------------------------
        Dim bolChangeSave As Boolean
        '----------------------------------------------------------------
        bolChangeSave = bolChange
        bolChange = False
        With DataGridAnsaetze
            If DataGridAnsaetze.Rows.Count > 0 Then

                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "MitarbeiterAnsaetzeId"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = HAlign.Left
                ' The id column is hidden but kept, because the edit handlers read it from cell 0.
                .DisplayLayout.Bands(0).Columns(0).Width = 0
                .DisplayLayout.Bands(0).Columns(0).Hidden = True
                '-----------------------------------------------------------------------------------------------------------------------
                .DisplayLayout.Bands(0).Columns(1).Header.Caption = "AnsatzNr"
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).Width = 100
                '-----------------------------------------------------------------------------------------------------------------------
                .DisplayLayout.Bands(0).Columns(2).Header.Caption = "Kurzzeichen"
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = 100
                '-----------------------------------------------------------------------------------------------------------------------
                .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Beschreibung"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = 400
                '-----------------------------------------------------------------------------------------------------------------------
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Ansatz"
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = HAlign.Right

                ' Ansatz is shown as a right-aligned double and set to NoEdit, so changes go
                ' through the edit dialog.
                .DisplayLayout.Bands(0).Columns(4).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
                .DisplayLayout.Bands(0).Columns(4).CellActivation = Activation.NoEdit
                .DisplayLayout.Bands(0).Columns(4).Width = 100


            End If

        End With
        bolChange = bolChangeSave
    End Sub

    ''' <summary>
    ''' Returns True when mProjekte has a project with this AnsatzNummer; numbers of 0 or less skip
    ''' the query and return False.
    ''' </summary>
    Private Function AnsatzNrProjektVorhanden(ByVal intAnsatzNr As Int32) As Boolean
        '--------------------------------------------------------------------------------------------------------------
        ' Gibt an ob eine Nummer bei einem Projekt verwendet wurde
        ' 
        '--------------------------------------------------------------------------------------------------------------
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim sqlString As String

        AnsatzNrProjektVorhanden = False

        If intAnsatzNr > 0 Then
            sqlString = "SELECT ProjekteId, ProjekteCode, ProjekteNummer from mProjekte where AnsatzNummer = @AnsatzNummer "
            myConnection = New SqlConnection
            myCommand = New SqlCommand
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = sqlString
                '-----------------------------------------------------------------
                myCommand.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = intAnsatzNr
                If myCommand.ExecuteScalar > 0 Then
                    AnsatzNrProjektVorhanden = True
                End If
                '-----------------------------------------------------------------
            Finally
                ' Finally closes the connection even when the query throws, and the exception
                ' itself passes on to the caller.
                myCommand.Dispose()
                myConnection.Close()
            End Try
        End If

    End Function

End Class
