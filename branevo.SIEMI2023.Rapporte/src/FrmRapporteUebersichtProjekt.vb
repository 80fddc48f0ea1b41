' Shows the twenty most recent report entries of one project in a grid built in code, and keeps
' the window bounds and column widths per user in the registry. Load restores bounds and widths,
' falling back to fixed defaults when reading fails, then lays out the controls and calls
' PopulateRapporteGrid. PopulateRapporteGrid adds and styles the grid once, queries the entries by
' project and two invoice-kind codes, binds the result and lets FormatDataGrid set captions and
' widths by column position. The array intSpaltenRap is shared state: Load fills it,
' FormatDataGrid applies it, Deactivate and FormClosed copy the current widths back, and
' FormClosed stores it. intProjekteId and the two kind codes are read when Load runs, so they have
' to be set before the form is shown.
Imports Infragistics.Win
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Globalization

Public Class FrmRapporteUebersichtProjekt

    ''' <summary>
    ''' Set to False by Load and to True once PopulateRapporteGrid has added and styled the grid, so
    ''' later calls skip that setup.
    ''' </summary>
    Private bolFormatRapporte As Boolean
    Private bolActiveResize As Boolean = False

    Public intProjekteId As Integer
    ''' <summary>
    ''' The two FakturenArt codes matched by the query's WHERE clause; a code set to Nothing is sent
    ''' as an empty string.
    ''' </summary>
    Public strRapportArt1 As String = "0"
    Public strRapportArt2 As String = "1"
    Private ReadOnly intSortExpression As Integer
    Private ReadOnly strSortDirection As String = "1"
    Private ReadOnly UltraGridRapporte As UltraGrid = New UltraGrid
    ''' <summary>
    ''' Ten stored column widths: entries 0 to 7 belong to grid columns 0 to 7, entry 8 to column 11
    ''' (Kommentar) and entry 9 to column 12 (Bemerkung); columns 8 to 10 have no stored width.
    ''' </summary>
    Private ReadOnly intSpaltenRap(9) As Integer

    Private Sub FrmRapporteUebersichtProjekt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim intLeft, intTop, intWidth, intHeight As Integer
        Dim gSoftware As String = ModuleVariablen.gSoftware
        Dim gPfadReg As String = ModuleVariablen.gPfadReg

        'Registry lesen
        On Error GoTo Abfangen
        ' When this check returns False, the settings are read using the alternative software name
        ' and registry path instead.
        If ModuleTools.FuncRegistry("CurrentUser", "ExtrasAdmin", "PfadAlteDokumente", "SIEMI2023") = False Then
            gSoftware = ModuleVariablen.gSoftwareVV
            gPfadReg = ModuleVariablen.gPfadRegVV
        End If
        ' Saved values are read only when the Left value is found; otherwise, and on any error
        ' raised while reading, control reaches Abfangen and the defaults apply.
        If ModuleTools.FuncRegistry("CurrentUser", "RapportUebersichtProjekt", "Left", gSoftware) = True Then
            Dim rkey As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapportUebersichtProjekt", True)
            On Error GoTo Abfangen
            ' Left and Top have no default, so a missing value gives CInt(Nothing), which is 0;
            ' Width and Height fall back to 1200 by 300.
            intLeft = CInt(rkey.GetValue("Left"))
            intTop = CInt(rkey.GetValue("Top"))
            intWidth = CInt(rkey.GetValue("Width", 1200))
            intHeight = CInt(rkey.GetValue("Height", 300))
            intSpaltenRap(0) = CInt(rkey.GetValue("Spalte0w", 10))
            intSpaltenRap(1) = CInt(rkey.GetValue("Spalte1w", 100))
            intSpaltenRap(2) = CInt(rkey.GetValue("Spalte2w", 100))
            intSpaltenRap(3) = CInt(rkey.GetValue("Spalte3w", 100))
            intSpaltenRap(4) = CInt(rkey.GetValue("Spalte4w", 100))
            intSpaltenRap(5) = CInt(rkey.GetValue("Spalte5w", 100))
            intSpaltenRap(6) = CInt(rkey.GetValue("Spalte6w", 100))
            intSpaltenRap(7) = CInt(rkey.GetValue("Spalte7w", 100))
            intSpaltenRap(8) = CInt(rkey.GetValue("Spalte8w", 200))
            intSpaltenRap(9) = CInt(rkey.GetValue("Spalte9w", 200))
            rkey.Close()
            rkey = Nothing
        Else
' Reached through the Else branch or by a jump from the error handler inside the If branch; the
' defaults here equal the GetValue defaults above, so a missing value and a failed read give the
' same layout.
Abfangen:
            intLeft = 0 : intTop = 0 : intWidth = 1200 : intHeight = 300
            intSpaltenRap(0) = 10
            intSpaltenRap(1) = 100
            intSpaltenRap(2) = 100
            intSpaltenRap(3) = 100
            intSpaltenRap(4) = 100
            intSpaltenRap(5) = 100
            intSpaltenRap(6) = 100
            intSpaltenRap(7) = 100
            intSpaltenRap(8) = 200
            intSpaltenRap(9) = 200
        End If
        ' Turns the handler off so errors in the layout code below are raised normally instead of
        ' jumping back to Abfangen.
        On Error GoTo 0
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight
        Me.WindowState = FormWindowState.Normal

        ' The four entries of myArrColorBackColor are passed as alpha, red, green and blue.
        Me.BackColor = Color.FromArgb(ModuleVariablen.myArrColorBackColor(0), ModuleVariablen.myArrColorBackColor(1), ModuleVariablen.myArrColorBackColor(2), ModuleVariablen.myArrColorBackColor(3))

        ' The grid object exists from construction, so it can be sized here even though it is
        ' added to the form only in PopulateRapporteGrid.
        Fensteraufbau()

        bolFormatRapporte = False
        PopulateRapporteGrid()
    End Sub

    Private Sub FrmRapporteUebersichtProjekt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The key exists: the FuncRegistry call in Load creates it when it is missing.
        Dim rkey As RegistryKey = Registry.CurrentUser.OpenSubKey(ModuleVariablen.gPfadReg & "RapportUebersichtProjekt", True)

        ' These values are written under ModuleVariablen.gPfadReg even when Load read them from
        ' gPfadRegVV.
        rkey.SetValue("Top", Me.Top)
        rkey.SetValue("Left", Me.Left)
        rkey.SetValue("Width", Me.Width)
        rkey.SetValue("Height", Me.Height)

        ' Columns exist only after data was bound; without them the widths already in the registry
        ' are left unchanged. Columns 0 to 7, 11 and 12 map to the keys Spalte0w to Spalte9w that
        ' Load reads.
        If UltraGridRapporte.DisplayLayout.Bands(0).Columns.Count > 0 Then
            For inti As Integer = 0 To 7
                intSpaltenRap(inti) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(inti).Width
            Next inti
            intSpaltenRap(8) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(11).Width
            intSpaltenRap(9) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(12).Width
            rkey.SetValue("Spalte0w", intSpaltenRap(0))
            rkey.SetValue("Spalte1w", intSpaltenRap(1))
            rkey.SetValue("Spalte2w", intSpaltenRap(2))
            rkey.SetValue("Spalte3w", intSpaltenRap(3))
            rkey.SetValue("Spalte4w", intSpaltenRap(4))
            rkey.SetValue("Spalte5w", intSpaltenRap(5))
            rkey.SetValue("Spalte6w", intSpaltenRap(6))
            rkey.SetValue("Spalte7w", intSpaltenRap(7))
            rkey.SetValue("Spalte8w", intSpaltenRap(8))
            rkey.SetValue("Spalte9w", intSpaltenRap(9))
        End If
        rkey.Close()
    End Sub
#Region "Laufzeit 20210816 - 20210720 "
    ''' <summary>
    ''' Can be called again after loading: the grid setup runs only on the first call after Load,
    ''' while the query, binding and FormatDataGrid run on each call with a positive intProjekteId.
    ''' With an id of zero or less nothing is queried and the title stays unchanged.
    ''' </summary>
    Public Sub PopulateRapporteGrid()
        Dim myConnection As New SqlConnection

        bolActiveResize = False

        If bolFormatRapporte = False Then
            Me.Select()
            Me.Controls.Add(UltraGridRapporte)
            ' Offsets scale with the display factor: at gDPI_Faktor 96 the grid sits at 10,10 and
            ' is 33 pixels narrower, and 55 pixels plus the status bar shorter, than the form;
            ' Fensteraufbau keeps six margins instead of five, so the first resize shortens the
            ' grid by one more margin.
            UltraGridRapporte.Top = CInt((10 / 96) * ModuleVariablen.gDPI_Faktor)
            UltraGridRapporte.Left = CInt((10 / 96) * ModuleVariablen.gDPI_Faktor)
            UltraGridRapporte.Width = CInt(Me.Width - 3 * Math.Round((11 / 96) * ModuleVariablen.gDPI_Faktor))
            UltraGridRapporte.Height = CInt(Me.Height - Me.StatusStrip1.Height - 5 * Math.Round((11 / 96) * ModuleVariablen.gDPI_Faktor))
            ' Shared grid styling is applied before any columns exist; the per-column settings
            ' follow later in FormatDataGrid.
            ModuleTools.UltraGridFormatieren(UltraGridRapporte, True)
            UltraGridRapporte.Show()
            bolFormatRapporte = True
        End If

        If intProjekteId > 0 Then
            ' The connection was created a few lines above, so it is always closed here and this
            ' branch always opens it.
            If myConnection.State = ConnectionState.Closed Then
                myConnection.ConnectionString = ModuleVariablen.myConnectionString
                myConnection.Open()
            End If
            Dim DataAdapterTable As SqlDataAdapter = Nothing
            Try

            Dim sqlstring As String

            sqlstring = SqlStringDataGrid()
            ' The adapter comes with commands for mAdressen; only its SelectCommand is used, with
            ' its text replaced by the report query and the two code parameters added.
            DataAdapterTable = CreateSqlDataAdapter(myConnection)
            DataAdapterTable.SelectCommand.CommandText = sqlstring
            DataAdapterTable.SelectCommand.Parameters.AddWithValue("@RapportArt1", If(strRapportArt1, ""))
            DataAdapterTable.SelectCommand.Parameters.AddWithValue("@RapportArt2", If(strRapportArt2, ""))
            DataAdapterTable.SelectCommand.ExecuteReader()
            DataAdapterTable.SelectCommand.Connection.Close()
            Dim DsTable As New DataTable With {
                    .Locale = CultureInfo.InvariantCulture
                }
            ' The grid is bound to the still empty table, and Fill adds the rows to that same
            ' table, which the binding then shows; as the connection was closed just before, Fill
            ' opens it for the load and closes it again.
            UltraGridRapporte.DataSource = DsTable
            Dim RecordCount As Integer = DataAdapterTable.Fill(DsTable)
            ' Status text: 0 rows gives the no-entries text, 1 the singular form, and 2 to 20 the
            ' plural, for example 7 Einträge gefunden; Top(20) in the query caps the count at 20.
            If RecordCount = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
            ElseIf RecordCount > 1 Then
                ToolStripStatusLabel2.Text = CStr(RecordCount) & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = CStr(RecordCount) & " Eintrag gefunden"
            End If
            myConnection.Close()
            Finally
                ' All four commands can be disposed without a Nothing check because
                ' CreateSqlDataAdapter assigns each of them.
                If DataAdapterTable IsNot Nothing Then
                    DataAdapterTable.SelectCommand.Dispose()
                    DataAdapterTable.InsertCommand.Dispose()
                    DataAdapterTable.UpdateCommand.Dispose()
                    DataAdapterTable.DeleteCommand.Dispose()
                    DataAdapterTable.Dispose()
                End If
                myConnection.Dispose()
            End Try
            Me.Text = "Letzte Rapporteinträge für " & ModuleTools.ProjekteCodeLesenVonId(intProjekteId)

            ' FormatDataGrid addresses columns by position, so it depends on the column order
            ' produced by SqlStringDataGrid.
            FormatDataGrid()
        End If
        bolActiveResize = True
    End Sub
#End Region
    ''' <summary>
    ''' Builds the query for the 20 newest entries of the project in intProjekteId, newest date
    ''' first; the inner joins leave out entries without a matching project, employee or service
    ''' row. The order of the SELECT list fixes the column indexes used by FormatDataGrid,
    ''' Deactivate and FormClosed.
    ''' </summary>
    Private Function SqlStringDataGrid() As String
        Dim strReturn As String
        Dim sqlstring As String

        ' The column aliased FakturenArt holds FakturenNummer when the entry's FakturenArt is '1'
        ' and a single space otherwise; the WHERE clause still tests the table's own FakturenArt.
        sqlstring = "SELECT Top(20) mRapporte.RapporteId, mRapporte.RapporteDatum,  mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mRapporte.Jahr, mLeistungen.Einheit, mRapporte.Anzahl, " &
            " CASE WHEN mRapporte.FakturenArt ='1' then mRapporte.FakturenNummer else ' ' END As FakturenArt, " &
            " mRapporte.ZeitIn, mRapporte.ZeitOut, mRapporte.LeistungenFaktor, mRapporte.Kommentar, mRapporte.Bemerkung " &
            " FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " &
            "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " &
            "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId Where "
        ' The project id is inserted as text from the Integer field, while the two codes are bound
        ' as parameters in PopulateRapporteGrid.
        sqlstring = sqlstring & " mRapporte.ProjekteId = " & CStr(intProjekteId) & " "

        ' With the default codes "0" and "1" both kinds are listed; setting both fields to the
        ' same code lists only that kind.
        sqlstring = sqlstring & " AND (mRapporte.FakturenArt = @RapportArt1 or mRapporte.FakturenArt = @RapportArt2)"

        sqlstring = sqlstring & " ORDER BY mRapporte.RapporteDatum DESC"

        strReturn = sqlstring

        Return strReturn
    End Function

    ''' <summary>
    ''' Applies captions, alignment, styles and the stored widths by column position and addresses
    ''' columns up to index 12, so a change to the SELECT list has to be mirrored here and in the
    ''' width-copying code of Deactivate and FormClosed.
    ''' </summary>
    Private Sub FormatDataGrid()

        With UltraGridRapporte

            .DisplayLayout.Bands(0).Columns(0).Width = intSpaltenRap(0)
            .DisplayLayout.Bands(0).Columns(0).Hidden = True
            .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Datum"
            .DisplayLayout.Bands(0).Columns(1).Style = CType(11, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(1).Width = intSpaltenRap(1)
            .DisplayLayout.Bands(0).Columns(2).Header.Caption = "Code"
            .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(2).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(2).Width = intSpaltenRap(2)
            .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Bezeichnung"
            .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(3).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(3).Width = intSpaltenRap(3)
            ' Column 4 (Jahr in the query) is captioned from gRapportZusatz: Kostenstelle gives
            ' KST, Rapportjahr gives Jahr, and any other value is padded with five spaces and cut
            ' to five characters, so Bereich gives Berei and Ort gives Ort followed by two spaces.
            If ModuleVariablen.gRapportZusatz = "Kostenstelle" Then
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "KST"
            ElseIf ModuleVariablen.gRapportZusatz = "Rapportjahr" Then
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Jahr"
            Else
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = Mid(ModuleVariablen.gRapportZusatz & "     ", 1, 5)
            End If
            .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(4).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(4).Width = intSpaltenRap(4)
            .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Einh."
            .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(5).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(5).Width = intSpaltenRap(5)
            .DisplayLayout.Bands(0).Columns(6).Header.Caption = "Anzahl"
            .DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = HAlign.Right
            .DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = HAlign.Right
            .DisplayLayout.Bands(0).Columns(6).Style = CType(20, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(6).CellActivation = CType(3, Activation)
            .DisplayLayout.Bands(0).Columns(6).Width = intSpaltenRap(6)
            ' Columns 7 to 10 stay in the data but are hidden; no width is applied to column 7
            ' here, though its width is still copied and saved.
            .DisplayLayout.Bands(0).Columns(7).Hidden = True            'Spalte FakturenArt
            .DisplayLayout.Bands(0).Columns(8).Hidden = True            'Spalte ZeitIn
            .DisplayLayout.Bands(0).Columns(9).Hidden = True            'Spalte ZeitOut
            .DisplayLayout.Bands(0).Columns(10).Hidden = True           'Spalte LeistungenFaktor
            .DisplayLayout.Bands(0).Columns(11).Header.Caption = "Kommentar"
            .DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(11).CellMultiLine = DefaultableBoolean.True
            .DisplayLayout.Bands(0).Columns(11).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(11).CellAppearance.TextVAlign = VAlign.Middle
            .DisplayLayout.Bands(0).Columns(11).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(11).Width = intSpaltenRap(8)
            .DisplayLayout.Bands(0).Columns(12).Header.Caption = "Bemerkungen (intern)"
            .DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(12).CellMultiLine = DefaultableBoolean.True
            .DisplayLayout.Bands(0).Columns(12).CellAppearance.TextHAlign = HAlign.Left
            .DisplayLayout.Bands(0).Columns(12).CellAppearance.TextVAlign = VAlign.Middle
            .DisplayLayout.Bands(0).Columns(12).Style = CType(39, ColumnStyle)
            .DisplayLayout.Bands(0).Columns(12).Width = intSpaltenRap(9)

            .Refresh()

        End With
    End Sub
    ''' <summary>
    ''' Builds an adapter whose four commands read and change mAdressen on the given connection;
    ''' AddWithKey makes Fill also load primary key information into the target table.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

        Dim sqlDA As New SqlDataAdapter

        sqlDA.MissingSchemaAction = MissingSchemaAction.AddWithKey

        Dim cmd_Dim As SqlCommand
        Dim prm_Dim As SqlParameter

        ' Create the SelectCommand.
        cmd_Dim = New SqlCommand("SELECT AdressenID, Suchschluessel FROM mAdressen" _
                                 , connection)

        cmd_Dim.CommandType = CommandType.Text

        sqlDA.SelectCommand = cmd_Dim

        ' Create the InsertCommand.
        cmd_Dim = New SqlCommand( _
            "INSERT INTO mAdressen (AdressenID, Suchschluessel) " & _
            "VALUES (@AdressenID, @Suchschluessel)", connection)

        cmd_Dim.CommandType = CommandType.Text

        prm_Dim = cmd_Dim.Parameters.Add( _
            "@AdressenID", SqlDbType.Int, 4, "AdressenID")

        prm_Dim = cmd_Dim.Parameters.Add( _
            "@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")

        sqlDA.InsertCommand = cmd_Dim

        ' Create the UpdateCommand.
        cmd_Dim = New SqlCommand( _
            "UPDATE mAdressen SET AdressenID = @AdressenID, Suchschluessel = @Suchschluessel " & _
            "WHERE AdressenID = @oldAdressenID", connection)

        cmd_Dim.CommandType = CommandType.Text

        prm_Dim = cmd_Dim.Parameters.Add( _
            "@AdressenID", SqlDbType.Int, 4, "AdressenID")

        prm_Dim = cmd_Dim.Parameters.Add( _
            "@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")

        ' @oldAdressenID takes the row's original AdressenID, so an update that changes the id
        ' still finds the row by its value from before the edit.
        prm_Dim = cmd_Dim.Parameters.Add( _
            "@oldAdressenID", SqlDbType.Int, 4, "AdressenID")

        prm_Dim.SourceVersion = DataRowVersion.Original

        sqlDA.UpdateCommand = cmd_Dim

        ' Create the DeleteCommand.
        cmd_Dim = New SqlCommand( _
            "DELETE FROM mAdressen WHERE AdressenID = @AdressenID", connection)

        cmd_Dim.CommandType = CommandType.Text

        prm_Dim = cmd_Dim.Parameters.Add( _
            "@AdressenID", SqlDbType.Int, 4, "AdressenID")

        ' The delete likewise matches on the original id rather than an edited one.
        prm_Dim.SourceVersion = DataRowVersion.Original

        sqlDA.DeleteCommand = cmd_Dim

        Return sqlDA
    End Function
#Region "Fensteraufbau"
    ''' <summary>
    ''' Sizes the grid and the three status labels to the current form size; runs from Load and on
    ''' every Resize. Example at gDPI_Faktor 96 and width 1200: the grid is 1167 pixels wide and the
    ''' labels 195, 780 and 195 pixels.
    ''' </summary>
    Private Sub Fensteraufbau()
        UltraGridRapporte.Top = CInt((10 / 96) * ModuleVariablen.gDPI_Faktor)
        UltraGridRapporte.Left = CInt((10 / 96) * ModuleVariablen.gDPI_Faktor)
        UltraGridRapporte.Width = CInt(Me.Width - 3 * Math.Round((11 / 96) * ModuleVariablen.gDPI_Faktor))
        ' The height leaves six margins plus the status bar: at factor 96 and form height 300 that
        ' is 300 minus the status bar height minus 66.
        UltraGridRapporte.Height = CInt(Me.Height - Me.StatusStrip1.Height - 6 * Math.Round((11 / 96) * ModuleVariablen.gDPI_Faktor))
        ToolStripStatusLabel1.Width = CInt(Math.Round(Me.Width / 6) - 5)
        ToolStripStatusLabel2.Width = CInt(Math.Round((Me.Width / 6) * 4) - 20)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 6) - 5)

        UltraGridRapporte.Refresh()
    End Sub
#End Region
    Private Sub FrmRapporteUebersichtProjekt_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Fensteraufbau()
    End Sub

    ''' <summary>
    ''' Copies the current widths into intSpaltenRap when the form loses focus, so a later
    ''' PopulateRapporteGrid call reapplies widths the user set instead of those read at Load; the
    ''' DataSource check skips this before the first query.
    ''' </summary>
    Private Sub FrmRapporteUebersichtProjekt_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If Not IsNothing(UltraGridRapporte.DataSource) Then
            For inti As Integer = 0 To 7
                intSpaltenRap(inti) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(inti).Width
            Next inti
            intSpaltenRap(8) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(11).Width
            intSpaltenRap(9) = UltraGridRapporte.DisplayLayout.Bands(0).Columns(12).Width
        End If
    End Sub
End Class
