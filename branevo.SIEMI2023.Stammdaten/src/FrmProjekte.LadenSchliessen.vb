' Lets the user browse, filter and pick projects in a grid, and restores and saves the form's
' layout for the current user. On load, window position and size, grid column widths, sort
' settings and the "show locked" flag are read from the registry, with fixed defaults if reading
' fails. Captions are then built from the global project terms, controls are shown or disabled
' from global flags, and the grid and lookup lists are filled. PopulateDataGrid builds its query
' through SqlStringProjekte from the filter text and checkbox, and shares intSpalten,
' intSortExpression, strSortDirection and bolFormatProjekte with Load and Closing. Closing reads
' widths and sort state back from the grid and writes them to the registry.
Imports branevo.SIEMI2023
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports GemBox.Document
Imports System.Globalization
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinGrid

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form

#Region "Events Form"

    ''' <summary>
    ''' Registry settings must be read before PopulateDataGrid, because its first call checks
    ''' intSortExpression. bolChange stays False for the whole setup and is set True only at the
    ''' end.
    ''' </summary>
    Private Sub FrmProjekte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim iTop As Integer
        Dim iLeft As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim iWindowState As Integer
        Dim rKey As RegistryKey
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim reg As String
        ' Any runtime error while the registry is read, such as a missing key or value, jumps to
        ' the label inside the Else branch, so a partial read still ends with the full set of
        ' defaults. On Error GoTo 0 below ends this handling.
        On Error GoTo Fehlerbehandlung

        ' Probes for the "Left" value under the "SIEMI2023" name first. If that probe does not
        ' succeed, the alternate software name and registry path (gSoftwareVV, gPfadRegVV) are
        ' used for the real check and the read.
        reg = FuncRegistry("CurrentUser", "Projekte", "Left", "SIEMI2023")
        If reg = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "Projekte", "Left", strSoftware) Then
            ' The key is opened writable. If it comes back Nothing, the next GetValue raises an
            ' error and control jumps to the defaults.
            rKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "Projekte", True)
            iLeft = rKey.GetValue("Left")
            iTop = rKey.GetValue("Top")
            iWidth = rKey.GetValue("Width")
            iHeight = rKey.GetValue("Height")
            iWindowState = rKey.GetValue("WindowState")
            'Spaltenbreite auslesen
            intSpalten(0) = rKey.GetValue("Spalte0w")
            intSpalten(1) = rKey.GetValue("Spalte1w")
            intSpalten(2) = rKey.GetValue("Spalte2w")
            intSpalten(3) = rKey.GetValue("Spalte3w")
            intSpalten(4) = rKey.GetValue("Spalte4w")
            '
            If rKey.GetValue("mitGesperrteProjekte") = 1 Then
                CbMitGesp.Checked = True
            Else
                CbMitGesp.Checked = False
            End If
            ' Without stored values this sorts by column 1 ascending. Closing writes "1" for
            ' ascending and "2" for descending.
            intSortExpression = rKey.GetValue("SortExpression", 1)
            strSortDirection = rKey.GetValue("SortDirection", "1")
            rKey.Close()
            rKey = Nothing
        Else
' Reached both through the Else branch and by the error jump. In the error case the key may
' already be open, so it is closed first.
Fehlerbehandlung:
            If rKey IsNot Nothing Then rKey.Close()
            iLeft = 0
            iTop = 0
            iWidth = 900
            iHeight = 600
            iWindowState = 2
            'Spaltenbreite setzen
            intSpalten(0) = 0
            intSpalten(1) = 300
            intSpalten(2) = 100
            intSpalten(3) = 200
            intSpalten(4) = 0
            intSortExpression = 1
            strSortDirection = "1"
            CbMitGesp.Checked = False
        End If
        On Error GoTo 0

        gMandantBuchhaltung = LesenMandantBuchhaltung()

        Left = iLeft
        Top = iTop
        Width = iWidth
        Height = iHeight

        ' Uses the same codes Closing writes: 0 Maximized, 1 Minimized, 2 Normal. Any other stored
        ' number falls back to Normal.
        Select Case iWindowState
            Case Is = 0
                Me.WindowState = FormWindowState.Maximized
            Case Is = 1
                Me.WindowState = FormWindowState.Minimized
            Case Is = 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select

        Me.Text = gProjektBezeichnungMZ & " bearbeiten"

        ' With project numbers active the label gets a "/-Nr." suffix, for example a term
        ' "Projekt" becomes "Projekt/-Nr.".
        If gProjektNrAktiv Then
            LblProjekt.Text = gProjektBezeichnungEZ & "/-Nr."
        Else
            LblProjekt.Text = gProjektBezeichnungEZ
        End If
        LblProjekt2.Text = gProjektBezeichnungEZ
        LblProjektNr2.Text = gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        CbProjektGesperrt.Text = gProjektBezeichnungEZ & " sperren"
        TabPage3.Text = gProjektBezeichnungEW & "gruppen"
        LblEroeffnung.Text = gProjektBezeichnungEZ & "eröffnung"
        LblEnde.Text = gProjektBezeichnungEZ & "ende"
        CbMitGesp.Text = "gesperrte " & gProjektBezeichnungMZ & " anzeigen"

        ToolTip1.SetToolTip(BtnNeu, gProjektBezeichnungEZ & " erfassen")
        ToolTip1.SetToolTip(BtnOK, gProjektBezeichnungEZ & " wählen")
        ToolTip1.SetToolTip(BtnDel, gProjektBezeichnungEZ & " löschen")
        ToolTip1.SetToolTip(BtnNeu1, gProjektBezeichnungEZ & " erfassen")
        ToolTip1.SetToolTip(BtnDelete1, gProjektBezeichnungEZ & " löschen")
        ToolTip1.SetToolTip(BtnClose1, " Fenster schliessen")
        ToolTip1.SetToolTip(BtnDrucken, "Rapporte des " & gProjektBezeichnungEW & " auswerten")
        ToolTip1.SetToolTip(BtnProNr, "neue " & gProjektBezeichnungEW & "-Nr. generieren")
        ToolTip1.SetToolTip(BtnKopieren, gProjektBezeichnungEZ & " Kopieren")
        ToolTip1.SetToolTip(BtnNeu2, "neue " & gProjektBezeichnungEW & "gruppe erfassen")
        ToolTip1.SetToolTip(BtnChange2, gProjektBezeichnungEW & "gruppe anpassen")
        ToolTip1.SetToolTip(BtnDelete2, gProjektBezeichnungEW & "gruppe löschen")

        ' Interface values 0, 1 and any unlisted value get the same debtor tooltips. Only value 2
        ' gets different texts.
        Select Case gSchnittstelle
            Case 0
                ToolTip1.SetToolTip(KnopfPK, " nächste Debitoren-Nr. setzen")
                ToolTip1.SetToolTip(KnopfFibu, " Debitoren-Konto setzen")
            Case 1
                ToolTip1.SetToolTip(KnopfPK, " nächste Debitoren-Nr. setzen")
                ToolTip1.SetToolTip(KnopfFibu, " Debitoren-Konto setzen")
            Case 2
                ToolTip1.SetToolTip(KnopfPK, " Infoniqa ONE 50 PK Debitor wählen")
                ToolTip1.SetToolTip(KnopfFibu, " Infoniqa ONE 50 Konto wählen")
            Case Else
                ToolTip1.SetToolTip(KnopfPK, " nächste Debitoren-Nr. setzen")
                ToolTip1.SetToolTip(KnopfFibu, " Debitoren-Konto setzen")
        End Select

        ' With gSIEMIStation set, every create, delete, numbering and lookup button listed here is
        ' disabled, so the form can only be used for viewing and choosing.
        If gSIEMIStation Then
            BtnNeu.Enabled = False
            BtnDel.Enabled = False
            BtnNeu1.Enabled = False
            BtnDelete1.Enabled = False
            BtnAdresse.Enabled = False
            BtnLeistungen.Enabled = False
            BtnProGru.Enabled = False
            BtnProNr.Enabled = False
            KnopfFibu.Enabled = False
            KnopfPK.Enabled = False
            BtnNeu2.Enabled = False
            BtnChange2.Enabled = False
            BtnDelete2.Enabled = False
        End If

        If gRapRabatt = True Then
            LblRabattLeistungen.Visible = True
            TxtRabattLeistungen.Visible = True
        Else
            LblRabattLeistungen.Visible = False
            TxtRabattLeistungen.Visible = False
        End If
        ' The extra report field appears only when gRapportJahr is positive. LblRapZusatz2 is
        ' hidden only for "Kostenstelle"; otherwise it keeps its designer visibility.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
            If gRapportZusatz = "Kostenstelle" Then
                LblRapZusatz2.Visible = False
            End If
        Else
            LblRapZusatz.Visible = False
            LblRapZusatz2.Visible = False
            TxtRapZusatz.Visible = False
        End If

        If gProjektNrAktiv Then
            LblProjektNr2.Visible = True
            TxtProNr.Visible = True
            BtnProNr.Visible = True
        Else
            LblProjektNr2.Visible = False
            TxtProNr.Visible = False
            BtnProNr.Visible = False
        End If

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        ' Each status label gets a third of the form width minus 10. For a width of 900 that is
        ' 900 / 3 - 10 = 290. The Double result is converted to Integer on assignment.
        ToolStripStatusLabel1.Width = Me.Width / 3 - 10
        ToolStripStatusLabel2.Width = Me.Width / 3 - 10
        ToolStripStatusLabel3.Width = Me.Width / 3 - 10
        dtpLeer = "01.01.1900"

        For iLauf As Int16 = 0 To TabControl1.TabCount - 1
            ' myArrColorBackColor holds four values passed in FromArgb's order: alpha, red, green,
            ' blue.
            TabControl1.TabPages(iLauf).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        UmeUpdatedDate.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TxtUpdatedBy.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Panel1.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbProjektGruppen.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbProjektLeistungen.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbProjektMitarbeiter.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        bolChange = False
        ' Resetting bolFormatProjekte makes the next PopulateDataGrid call do its one-time grid
        ' setup, including attaching the event handlers.
        bolFormatProjekte = False
        PopulateDataGrid()
        FormatDataGrid()
        PopulateAbteilung()
        PopulateMitarbeiter()
        PopulateWaehrung()
        PopulateAnsatzNr()
        PopulateLstGruppen()
        bolFormatProjektGruppen = False
        strModeP = ""
        strTabWoher = "Seite2"
        Seite1Sperren()

        ' The checkbox is painted in the marker colour while locked projects are included, as a
        ' reminder that the list is wider than usual.
        If CbMitGesp.Checked = True Then
            CbMitGesp.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        Else
            CbMitGesp.BackColor = LblProjekt.BackColor
        End If

        ' When opened from FrmFakturenBearbeiten, the handed-over code is put into the filter box.
        ' That change raises ValueChanged, which reruns PopulateDataGrid with this filter. The
        ' second tab is selected and its Click handler is called directly, because setting
        ' SelectedIndex in code does not raise Click.
        If gWoher = "FrmFakturenBearbeiten" Then
            TxtProCode.Text = gUeProjekt
            If gUeProjekt <> "" Then
                DatenLesen(gUeProjekt)
            End If
            TabControl1.SelectedIndex = 1
            TabControl1_Click(sender, e)
        Else
            TxtProjektCode.Focus()
        End If
        bolChange = True

    End Sub
    ''' <summary>
    ''' When FunkStop returns True the close is cancelled and no settings are written.
    ''' </summary>
    Private Sub FrmProjekte_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        If FunkStop() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim rKey As RegistryKey
        Dim i As Integer
        ' Reads the live widths of band 0 columns 0 to 4, so the band must have at least five
        ' columns.
        For i = 0 To 4
            intSpalten(i) = DataGridProjekte.DisplayLayout.Bands(0).Columns(i).Width
        Next
        ' Spalten Sortierkriterien abspeichern
        If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim x As Infragistics.Win.UltraWinGrid.SortedColumnsCollection
            x = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
            If x.Count > 0 Then
                intSortExpression = x.Item(0).Index
                If DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        Else
            intSortExpression = 1
            strSortDirection = "1"
        End If

        ' Settings are always written under gPfadReg, even when Load read them from the alternate
        ' path.
        rKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "Projekte", True)
        rKey.SetValue("Top", Me.Top)
        rKey.SetValue("Left", Me.Left)
        rKey.SetValue("Width", Me.Width)
        rKey.SetValue("Height", Me.Height)

        ' FormWindowState has only these three values, so exactly one WindowState code is written.
        If Me.WindowState = FormWindowState.Maximized Then
            rKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            rKey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            rKey.SetValue("WindowState", 2)
        End If
        rKey.SetValue("Spalte0w", intSpalten(0))
        rKey.SetValue("Spalte1w", intSpalten(1))
        rKey.SetValue("Spalte2w", intSpalten(2))
        rKey.SetValue("Spalte3w", intSpalten(3))
        rKey.SetValue("Spalte4w", intSpalten(4))
        rKey.SetValue("SortExpression", intSortExpression)
        rKey.SetValue("SortDirection", strSortDirection)
        If CbMitGesp.Checked Then
            rKey.SetValue("mitGesperrteProjekte", 1)
        Else
            rKey.SetValue("mitGesperrteProjekte", 0)
        End If
        rKey.Close()
        gAdressenIdProjekt = 0

    End Sub

#End Region  ' Events Form

#Region "Funktionen"
    ''' <summary>
    ''' On the first call (bolFormatProjekte False) the grid is placed on TabPage1, formatted, and
    ''' gets its handlers. The flag keeps later calls from attaching the handlers twice. Later calls
    ''' instead copy the current column widths into intSpalten before rebinding, so user resizing is
    ''' kept.
    ''' </summary>
    Private Sub PopulateDataGrid()
        Dim daProjekte As SqlClient.SqlDataAdapter
        Dim myDataTable As DataTable
        Dim myConnection As SqlConnection
        Dim nRowsAffectedProjekte As Integer
        Dim intColumn As Integer

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        If bolFormatProjekte = False Then
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridProjekte)
            UltraGridFormatieren(DataGridProjekte, True)
            AddHandler DataGridProjekte.DoubleClick, AddressOf DataGridProjekte_DoubleClick
            AddHandler DataGridProjekte.AfterSelectChange, AddressOf DataGridProjekte_AfterSelectChange
            AddHandler DataGridProjekte.AfterSortChange, AddressOf DataGridProjekte_AfterSortChange
            DataGridProjekte.Show()
            ' A stored sort column of 0 or above 4 is reset to column 1 ascending. For example, a
            ' stored 5 becomes 1 with direction "1".
            If intSortExpression = 0 Or intSortExpression > 4 Then
                intSortExpression = 1
                strSortDirection = "1"
            End If
            bolFormatProjekte = True
        Else
            If DataGridProjekte.Rows.Count > 0 Then
                For intColumn = 0 To 4
                    intSpalten(intColumn) = DataGridProjekte.DisplayLayout.Bands(0).Columns(intColumn).Width
                Next
            End If
        End If
        TxtProjektCode.Text = FncText(TxtProjektCode.Text)
        myConnection = New SqlClient.SqlConnection
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        SqlString = SqlStringProjekte()
        daProjekte = New SqlClient.SqlDataAdapter
        ' The adapter from CreateSqlDataAdapter is used only for its SelectCommand and connection.
        ' The command text is replaced with the filtered query.
        daProjekte = CreateSqlDataAdapter(myConnection)
        daProjekte.SelectCommand.CommandText = SqlString
        daProjekte.SelectCommand.ExecuteReader()
        daProjekte.SelectCommand.Connection.Close()
        ' Create the DataTable.
        myDataTable = New DataTable
        ' Invariant culture keeps comparisons and formatting in the table independent of the
        ' user's locale.
        myDataTable.Locale = CultureInfo.InvariantCulture
        ' Fill the DataTable.

        Me.DataGridProjekte.DataSource = myDataTable
        ' The grid is already bound to the table, so Fill's rows show up through the binding. Fill
        ' opens the closed connection itself and closes it again.
        nRowsAffectedProjekte = daProjekte.Fill(myDataTable)
        ' The status text covers three cases: 0 gives "Keine Einträge gefunden", 1 the singular,
        ' and more the plural with the count, for example "3 Einträge gefunden".
        If nRowsAffectedProjekte = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf nRowsAffectedProjekte > 1 Then
            ToolStripStatusLabel2.Text = nRowsAffectedProjekte & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = nRowsAffectedProjekte & " Eintrag gefunden"
        End If
        myConnection.Close()
        Me.Text = gProjektBezeichnungMZ & " bearbeiten"
        ' Formatting runs only when rows exist, so an empty result keeps the previous column
        ' layout.
        If nRowsAffectedProjekte > 0 Then
            FormatDataGrid()
            GitterFormatieren()
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' The query returns the current company's projects with their department. The LEFT OUTER JOIN
    ''' keeps projects that have no department. The result is also stored in the shared SqlString
    ''' field.
    ''' </summary>
    Private Function SqlStringProjekte() As String
        SqlString = "SELECT mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, " & _
                    " mAbteilung.AbteilungName, mAbteilung.AbteilungId, mProjekte.Gesperrt" & _
                    " FROM mProjekte LEFT OUTER JOIN  mAbteilung ON mProjekte.AbteilungId = mAbteilung.AbteilungId" & _
                    " WHERE mProjekte.FirmaId = " & gFirma

        ' Locked projects are left out unless the checkbox asks for them.
        If CbMitGesp.Checked = False Then
            SqlString = SqlString & " AND mProjekte.Gesperrt = '0'"
        End If

        If TxtProjektCode.Text.Trim.Length > 0 Then
            ' The marker "**DIVERSE**" switches from text search to the ID list held in
            ' gstrProjekteId.
            If TxtProjektCode.Text.Trim = "**DIVERSE**" Then
                SqlString = SqlString & " AND mProjekte.ProjekteId in (" & gstrProjekteId & ")"
            Else
                ' The code matches anywhere, while the number must start with the filter text. For
                ' example, "Ab" gives ProjekteCode like '%Ab%' or ProjekteNummer like 'Ab%'.
                ' Single quotes are doubled to keep the literal intact.
                SqlString = SqlString & " AND (mProjekte.ProjekteCode like '%" & TxtProjektCode.Text.Trim.Replace("'", "''") _
                & "%' or mProjekte.ProjekteNummer like '" & TxtProjektCode.Text.Trim.Replace("'", "''") & "%')"
            End If
        End If
        Return SqlString
    End Function
    ''' <summary>
    ''' Builds an adapter with select, insert, update and delete commands on mProjekte for the given
    ''' connection. AddWithKey makes Fill also load primary key information.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlClient.SqlDataAdapter

        Dim daProjekte As New SqlClient.SqlDataAdapter

        daProjekte.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Create the SelectCommand.
        Dim selectCommand As New SqlClient.SqlCommand("SELECT ProjekteID, ProjekteCode FROM mProjekte", connection)
        daProjekte.SelectCommand = selectCommand
        ' Create the InsertCommand.
        Dim insertCommand As New SqlClient.SqlCommand( _
            "INSERT INTO mProjekte (ProjekteID, ProjekteCode) " & _
            "VALUES (@ProjekteID, @ProjekteCode)", connection)
        insertCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
        insertCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")
        daProjekte.InsertCommand = insertCommand

        ' Create the UpdateCommand.
        Dim updateCommand As New SqlClient.SqlCommand( _
            "UPDATE mProjekte SET ProjekteID = @ProjekteID, ProjekteCode = @ProjekteCode " & _
            "WHERE ProjekteID = @oldProjekteID", connection)
        updateCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, "ProjekteID")
        updateCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode")
        ' The WHERE parameter takes the row's Original ProjekteID, so a row whose ID was changed
        ' is still found by its stored value.
        updateCommand.Parameters.Add("@oldProjekteID", SqlDbType.Int, _
            4, "ProjekteID").SourceVersion = DataRowVersion.Original
        daProjekte.UpdateCommand = updateCommand

        ' Create the DeleteCommand.
        Dim deleteCommand As New SqlClient.SqlCommand( _
            "DELETE FROM mProjekte WHERE ProjekteID = @ProjekteID", connection)
        deleteCommand.Parameters.Add("@ProjekteID", SqlDbType.Int, 4, _
        "ProjekteID").SourceVersion = DataRowVersion.Original
        daProjekte.DeleteCommand = deleteCommand
        ' The result is returned by assigning to the function name, which has the same effect as
        ' Return.
        CreateSqlDataAdapter = daProjekte
    End Function

#End Region  ' Funktionen

#Region "Events Seite1"
    ''' <summary>
    ''' Every change to the filter text reruns the query, so the list narrows while the user types.
    ''' </summary>
    Private Sub TxtProjektCode_TextChanged(sender As Object, e As EventArgs) Handles TxtProjektCode.ValueChanged
        Me.Text = gProjektBezeichnungMZ & " bearbeiten"
        Call PopulateDataGrid()
    End Sub
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        ' gIntRow comes from the active row only when a selection exists; otherwise it keeps its
        ' previous global value. With rows present, a negative index falls back to the first row.
        ' For example, 5 rows and gIntRow -1 gives 0.
        gIntAnzahl = DataGridProjekte.Rows.Count
        If DataGridProjekte.Selected.Rows.Count > 0 Then
            If IsNothing(DataGridProjekte.ActiveRow) = False Then
                gIntRow = DataGridProjekte.ActiveRow.Index
            End If
        End If
        If gIntAnzahl > 0 And gIntRow < 0 Then gIntRow = 0
        ' An index outside 0 to count-1, including any index on an empty grid, shows the message
        ' and stops.
        If gIntRow >= 0 And gIntRow < gIntAnzahl Then
            DataGridProjekte.Rows(gIntRow).Selected = True
        Else
            MsgBox("Bitte zuerst ein " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        ' Opening the chosen project reuses the double-click handler, so OK and double-click
        ' behave the same way.
        Call DataGridProjekte_DoubleClick(sender, e)
    End Sub

#End Region 'Events Seite1

End Class
