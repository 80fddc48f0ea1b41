' Shows the employee list grid and loads one employee's record into the edit controls.
' FormatDataGrid lays out the grid by column position, redraws the sort indicator from the sort
' state that AfterSortChange records, and colours blocked rows. The selection handlers read the
' abbreviation from column 2 of the active row and pass it to DatenLesen. DatenLesen queries that
' employee for the current company and fills text boxes, numeric editors, check boxes and
' module-level fields (IDs, dates, department name). It then builds a multi-line address label and
' refreshes the target/actual grid. The shared flag bolChange is held False while controls are
' filled programmatically, so change handlers such as the search box do not reload the list in the
' middle of a fill.
Imports System.Data
Imports System.Text
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleKonstanten
Imports branevo.SIEMI2023.Common.ModuleDB
Imports branevo.SIEMI2023.Common.ModuleWord

Imports Infragistics.Win.UltraWinEditors
Imports GemBox.Document
Imports GemBox.Document.Tables
Imports GemBox.Document.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics
Imports Infragistics.Win
Imports ExpTreeLib
Imports branevo.SIEMI2023.Auswertungen

Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class FrmMitarbeiter
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Columns are addressed by position 0 to 9, so the grid's data source must deliver them in
    ''' exactly this order; widths come from intSpalten using the same index.
    ''' </summary>
    Private Sub FormatDataGrid()

        Dim bolFlag As Boolean

        ' The previous bolChange value is saved and restored at the end, so layout changes made
        ' here never trigger handlers that test bolChange, and the caller's state is preserved.
        bolFlag = bolChange
        bolChange = False

        With DataGridMitarbeiter
            ' Layout is applied only when rows exist; with an empty result the columns keep
            ' whatever captions and widths the grid gives them.
            If .Rows.Count > 0 Then
                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "MitarbeiterId"
                .DisplayLayout.Bands(0).Columns(0).Hidden = True
                .DisplayLayout.Bands(0).Columns(1).Header.Caption = "AdressenId"
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.Bands(0).Columns(2).Header.Caption = "Kurzzeichen"
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
                .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Abteilung"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Funktion"
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
                .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Vorname"
                .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)
                .DisplayLayout.Bands(0).Columns(6).Header.Caption = "Name"
                .DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)
                .DisplayLayout.Bands(0).Columns(7).Header.Caption = "Jahr"
                .DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)
                .DisplayLayout.Bands(0).Columns(8).Header.Caption = "Anstellung"
                .DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = HAlign.Right
                ' Column 8 is shown as a floating-point value and is read-only in the grid.
                .DisplayLayout.Bands(0).Columns(8).Style = ColumnStyle.Double
                .DisplayLayout.Bands(0).Columns(8).CellActivation = Activation.NoEdit
                .DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8)
                ' Column 9 carries the status; it is hidden but is still read below to mark
                ' blocked rows.
                .DisplayLayout.Bands(0).Columns(9).Header.Caption = "Status"
                .DisplayLayout.Bands(0).Columns(9).Hidden = True
            End If
        End With

        'Sorting icons set by members with each paint of grid
        If intSortExpression < 0 Then
            ' A negative value means no sort has been recorded yet, so the indicator falls back to
            ' column 1.
            intSortExpression = 1
        End If
        ' "1" means ascending and any other value means descending, matching the values written by
        ' DataGridMitarbeiter_AfterSortChange.
        If strSortDirection = "1" Then
            Me.DataGridMitarbeiter.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
        Else
            Me.DataGridMitarbeiter.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
        End If

        ' Blocked rows only appear when CbMitGesp is checked, because the same check box controls
        ' the Status filter in DatenLesen. Only then are rows whose status text is "1" coloured,
        ' using the four values of myArrColorMarkierung1 as alpha, red, green and blue.
        If CbMitGesp.Checked Then
            For I As Integer = 0 To DataGridMitarbeiter.Rows.Count - 1
                ' The Value test comes before reading Text, so rows with an empty status cell are
                ' skipped.
                If Not DataGridMitarbeiter.DisplayLayout.Rows(I).Cells(9).Value Is Nothing Then
                    If DataGridMitarbeiter.DisplayLayout.Rows(I).Cells(9).Text = "1" Then
                        DataGridMitarbeiter.DisplayLayout.Rows(I).Appearance.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
                    End If
                End If
            Next I
        End If

        bolChange = bolFlag

    End Sub

    ''' <summary>
    ''' Clears the abbreviation filter and the year selection, then reloads the full list. If
    ''' bolChange is True, clearing the search box also fires TxtSucheKurzz_TextChanged, which
    ''' reloads the list as well.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click

        Me.Text = "Mitarbeiter bearbeiten"
        Me.TxtSucheKurzz.Text = ""
        Me.CmbGJahr.SelectedIndex = -1
        PopulateDataGrid()

    End Sub

    ''' <summary>
    ''' Reloads the list on every change of the search text, but only while bolChange is True, so
    ''' values set by code during a fill do not start a reload.
    ''' </summary>
    Private Sub TxtSucheKurzz_TextChanged(sender As Object, e As EventArgs) Handles TxtSucheKurzz.ValueChanged

        If bolChange = True Then
            Me.Text = "Mitarbeiter bearbeiten"
            PopulateDataGrid()
        End If

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Loads the employee from the active row, locks the first page and switches to the detail tab.
    ''' If nothing is selected, the previously stored gIntRow is reused, and the range check keeps a
    ''' stale index from reading past the last row.
    ''' </summary>
    Private Sub DataGridMitarbeiter_DoubleClick(sender As Object, e As EventArgs)

        Dim strSuche As String
        Dim intCount As Integer

        ' The bound here is the number of top-level grid rows.
        intCount = DataGridMitarbeiter.Rows.Count
        If DataGridMitarbeiter.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridMitarbeiter.ActiveRow) Then
                gIntRow = Me.DataGridMitarbeiter.ActiveRow.Index
            End If
        End If

        If gIntRow >= 0 And gIntRow < intCount Then
            strSuche = CStr(Me.DataGridMitarbeiter.DisplayLayout.Rows(gIntRow).Cells(2).Value)
            DatenLesen(strSuche)
            Seite1Sperren()
        End If

        ' The tab switch and the button setup run even when no row was loaded, so the detail page
        ' then shows the previously loaded employee.
        Me.TabControl1.SelectedTab = Me.TabPage2

        GitterFormatieren()

        Me.ToolStripStatusLabel2.Text = ""
        ' Escape and Enter are rebound to the detail page's close and new buttons.
        Me.CancelButton = Me.BtnClose1
        Me.AcceptButton = Me.BtnNeu1

    End Sub

    ''' <summary>
    ''' Same loading as the double-click handler, but without changing tab or buttons. Here the
    ''' upper bound is the item count of the bound list's currency manager rather than the grid row
    ''' count.
    ''' </summary>
    Private Sub DataGridMitarbeiter_AfterSelectChange(sender As Object, e As EventArgs)

        Dim strSuche As String
        Dim intCount As Integer

        intCount = Me.DataGridMitarbeiter.BindingContext(Me.DataGridMitarbeiter.DataSource, DataGridMitarbeiter.DataMember).Count
        If Me.DataGridMitarbeiter.Selected.Rows.Count > 0 Then
            If Not IsNothing(Me.DataGridMitarbeiter.ActiveRow) Then
                gIntRow = Me.DataGridMitarbeiter.ActiveRow.Index
            End If
        End If
        If gIntRow >= 0 And gIntRow < intCount Then
            strSuche = CStr(Me.DataGridMitarbeiter.DisplayLayout.Rows(gIntRow).Cells(2).Value)
            DatenLesen(strSuche)
            Seite1Sperren()
        End If

    End Sub

    ''' <summary>
    ''' Records the first sorted column and its direction ("1" ascending, "2" otherwise) so
    ''' FormatDataGrid can restore the indicator after the next repaint; any additional sorted
    ''' columns are ignored.
    ''' </summary>
    Private Sub DataGridMitarbeiter_AfterSortChange(sender As Object, e As EventArgs)

        Dim colNew As Infragistics.Win.UltraWinGrid.SortedColumnsCollection

        With Me.DataGridMitarbeiter
            If .DisplayLayout.Bands(0).HasSortedColumns Then
                colNew = .DisplayLayout.Bands(0).SortedColumns
                If colNew.Count > 0 Then
                    intSortExpression = CShort(colNew(0).Index)
                    If .DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Fills the detail controls for the employee whose abbreviation matches strSuche within
    ''' company gFirma. Every matching row is read in turn, so with several matches the last row's
    ''' values remain in the controls. With no match, the controls keep their previous contents and
    ''' the title shows no name.
    ''' </summary>
    Public Sub DatenLesen(strSuche As String)

        Dim SqlSelect As String
        Dim mySqlConnection As SqlConnection
        Dim mySqlDataAdapter As SqlDataAdapter
        Dim mySqlCommand As SqlCommand
        Dim myDataReader As SqlDataReader = Nothing
        Dim strText As String
        Dim strText1 As String
        Dim strTitel As String

        ' Held False for the whole fill and set back to True at the end. The Catch block does not
        ' rethrow, so this reset is also reached after an error.
        bolChange = False
        strTitel = ""

        ' Single quotes become the LIKE wildcard %, so a search for O'B matches any abbreviation
        ' that starts with O and ends with B. A value without wildcards matches only that
        ' abbreviation.
        strSuche = Replace(strSuche, "'", "%")

        ' The reader below uses column ordinals, so this select list must keep its order: 0–18 are
        ' employee fields, 19 is the department name, 20–27 are name and address, 28–33 are dates,
        ' personnel number and pay flags, and 34 is the house number. The inner join drops
        ' employees without an address row; the left join yields a null department name when no
        ' department is assigned.
        SqlSelect = "SELECT mMitarbeiter.MitarbeiterId, mMitarbeiter.AdressenId, mMitarbeiter.Kurzzeichen, " &
                    "mMitarbeiter.FirmaId, mMitarbeiter.Funktion, mMitarbeiter.Bemerkungen1, mMitarbeiter.Bemerkungen2, " &
                    "mMitarbeiter.Bemerkungen3, mMitarbeiter.Bemerkungen4, mMitarbeiter.AbteilungId, " &
                    "mMitarbeiter.StundenAnsatz1,  mMitarbeiter.StundenAnsatz2, mMitarbeiter.StundenAnsatz3, " &
                    "mMitarbeiter.StundenAnsatz4, mMitarbeiter.StundenAnsatz5,  mMitarbeiter.StundenAnsatz6, " &
                    "mMitarbeiter.StundenAnsatz7, mMitarbeiter.StundenAnsatz8,  mMitarbeiter.Status, " &
                    "mAbteilung.AbteilungName,  mAdressen.VorName, mAdressen.Name, mAdressen.Zusatz1, mAdressen.Zusatz2,  " &
                    " mAdressen.Strasse, mAdressen.Postfach, mAdressen.PLZ, mAdressen.Ort,  " &
                    "mMitarbeiter.Eintritt, mMitarbeiter.Austritt, mMitarbeiter.DatumVisum1, " &
                    " mMitarbeiter.Personalnummer, mMitarbeiter.Stundenlohn, mMitarbeiter.Monatslohn, mAdressen.Hausnummer " &
                    " FROM mMitarbeiter" &
                    " INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId" &
                    " LEFT OUTER JOIN mAbteilung ON mMitarbeiter.AbteilungId = mAbteilung.AbteilungId " &
                    "WHERE mMitarbeiter.Kurzzeichen LIKE @Kurzzeichen " &
                    " AND mMitarbeiter.FirmaId = @FirmaId "

        ' wenn gesperrte Mitarbeiter nicht selektiert werden sollen
        If Not CbMitGesp.Checked Then
            ' Status is compared as text; without this clause blocked employees are also found.
            SqlSelect += "AND mMitarbeiter.Status = '0'"
        End If

        mySqlConnection = New SqlConnection
        mySqlDataAdapter = New SqlDataAdapter
        mySqlConnection.ConnectionString = myConnectionString
        Try
        mySqlConnection.Open()
        mySqlCommand = New SqlCommand
        mySqlCommand.Connection = mySqlConnection
        mySqlCommand.CommandText = SqlSelect
        ' Both values are passed as parameters, so the pattern never becomes part of the SQL text.
        ' The search value is declared as VarChar with length 6.
        mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        mySqlCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strSuche

        myDataReader = mySqlCommand.ExecuteReader()
            ' Null integer columns map to 0, null text to an empty string, and null hourly rates
            ' to 0 in the numeric editors.
            While myDataReader.Read()
                If myDataReader.IsDBNull(0) Then
                    intMitarbeiterId = 0
                Else
                    intMitarbeiterId = myDataReader.GetInt32(0)
                End If

                If myDataReader.IsDBNull(1) Then
                    intAdressenId = 0
                Else
                    intAdressenId = myDataReader.GetInt32(1)
                End If

                If myDataReader.IsDBNull(2) Then
                    Me.TxtKurzzeichen.Text = ""
                Else
                    Me.TxtKurzzeichen.Text = myDataReader.GetString(2)
                End If

                If myDataReader.IsDBNull(3) Then
                    intFirmaId = 0
                Else
                    intFirmaId = myDataReader.GetInt32(3)
                End If

                If myDataReader.IsDBNull(4) Then
                    TxtFunktion.Text = ""
                Else
                    TxtFunktion.Text = myDataReader.GetString(4)
                End If

                If myDataReader.IsDBNull(5) Then
                    TxtBemerkung1.Text = ""
                Else
                    TxtBemerkung1.Text = myDataReader.GetString(5)
                End If

                If myDataReader.IsDBNull(6) Then
                    TxtBemerkung2.Text = ""
                Else
                    TxtBemerkung2.Text = myDataReader.GetString(6)
                End If

                If myDataReader.IsDBNull(7) Then
                    TxtBemerkung3.Text = ""
                Else
                    TxtBemerkung3.Text = myDataReader.GetString(7)
                End If
                If myDataReader.IsDBNull(8) Then
                    TxtBemerkung4.Text = ""
                Else
                    TxtBemerkung4.Text = myDataReader.GetString(8)
                End If

                If myDataReader.IsDBNull(9) Then
                    intAbteilungId = 0
                Else
                    intAbteilungId = myDataReader.GetInt32(9)
                End If

                If myDataReader.IsDBNull(10) Then
                    UneStundenAnsatz1.Value = 0
                Else
                    UneStundenAnsatz1.Value = myDataReader.GetDouble(10)
                End If

                If myDataReader.IsDBNull(11) Then
                    UneStundenAnsatz2.Value = 0
                Else
                    UneStundenAnsatz2.Value = myDataReader.GetDouble(11)
                End If

                If myDataReader.IsDBNull(12) Then
                    UneStundenAnsatz3.Value = 0
                Else
                    UneStundenAnsatz3.Value = myDataReader.GetDouble(12)
                End If

                If myDataReader.IsDBNull(13) Then
                    UneStundenAnsatz4.Value = 0
                Else
                    UneStundenAnsatz4.Value = myDataReader.GetDouble(13)
                End If

                If myDataReader.IsDBNull(14) Then
                    UneStundenAnsatz5.Value = 0
                Else
                    UneStundenAnsatz5.Value = myDataReader.GetDouble(14)
                End If

                If myDataReader.IsDBNull(15) Then
                    UneStundenAnsatz6.Value = 0
                Else
                    UneStundenAnsatz6.Value = myDataReader.GetDouble(15)
                End If

                If myDataReader.IsDBNull(16) Then
                    UneStundenAnsatz7.Value = 0
                Else
                    UneStundenAnsatz7.Value = myDataReader.GetDouble(16)
                End If

                If myDataReader.IsDBNull(17) Then
                    UneStundenAnsatz8.Value = 0
                Else
                    UneStundenAnsatz8.Value = myDataReader.GetDouble(17)
                End If

                ' Only the exact status text "1" checks the blocked box; null or any other value
                ' leaves it unchecked.
                If myDataReader.IsDBNull(18) Then
                    CbMitarbeiterGesperrt.Checked = False
                Else
                    If myDataReader.GetString(18) = "1" Then
                        CbMitarbeiterGesperrt.Checked = True
                    Else
                        CbMitarbeiterGesperrt.Checked = False
                    End If
                End If

                If myDataReader.IsDBNull(19) Then
                    strAbteilungName = ""
                Else
                    strAbteilungName = myDataReader.GetString(19)
                End If

                ' The display name is built from first name (20) and surname (21). "Anna" and
                ' "Muster" give "Anna Muster"; a null or blank first name gives "Muster". A
                ' present first name with a null surname gives the first name alone.
                strText1 = ""

                If myDataReader.IsDBNull(20) Then
                    If Not myDataReader.IsDBNull(21) Then
                        strText1 = myDataReader.GetString(21)
                    End If
                Else
                    If myDataReader.IsDBNull(21) Then
                        strText1 = myDataReader.GetString(20)
                    Else
                        If myDataReader.GetString(20).Trim().Length > 0 Then
                            strText1 = myDataReader.GetString(20) + " " + myDataReader.GetString(21)
                        Else
                            strText1 = myDataReader.GetString(21)
                        End If
                    End If
                End If

                ' The window title takes only the name, before the address lines are appended.
                strTitel = strText1

                ' Each additional line (22, 23) is added on its own line only when it is not
                ' blank.
                If Not myDataReader.IsDBNull(22) Then
                    If myDataReader.GetString(22).Trim().Length > 0 Then
                        strText1 = strText1 + vbCrLf + myDataReader.GetString(22)
                    End If
                End If

                If Not myDataReader.IsDBNull(23) Then
                    If myDataReader.GetString(23).Trim().Length > 0 Then
                        strText1 = strText1 + vbCrLf + myDataReader.GetString(23)
                    End If
                End If

                ' The street line is the street prefixed by a line break, followed by a space and
                ' the house number. With a blank street and house number "12", strText becomes "
                ' 12", which is appended to the previous line without a break.
                strText = ""

                If Not myDataReader.IsDBNull(24) Then
                    If myDataReader.GetString(24).Trim().Length > 0 Then
                        strText = strText + vbCrLf + myDataReader.GetString(24)
                    End If
                End If

                If Not myDataReader.IsDBNull(34) Then
                    If myDataReader.GetString(34).Trim().Length > 0 Then
                        strText = strText + " " + myDataReader.GetString(34)
                    End If
                End If

                If strText.Trim.Length > 0 Then
                    strText1 = strText1 + strText
                End If

                ' The post box is added on its own line when it is not blank.
                If Not myDataReader.IsDBNull(25) Then
                    If myDataReader.GetString(25).Trim().Length > 0 Then
                        strText1 = strText1 + vbCrLf + myDataReader.GetString(25)
                    End If
                End If

                ' A line break is always added before the town line. Postcode "8000" and town
                ' "Zürich" give "8000 Zürich"; a missing postcode leaves only the town after the
                ' break.
                If Not myDataReader.IsDBNull(26) Then
                    If myDataReader.GetString(26).Trim().Length > 0 Then
                        strText1 = strText1 + vbCrLf + myDataReader.GetString(26) + " "
                    Else
                        strText1 = strText1 + vbCrLf
                    End If
                Else
                    strText1 = strText1 + vbCrLf
                End If

                If Not myDataReader.IsDBNull(27) Then
                    strText1 = strText1 + myDataReader.GetString(27)
                End If

                LblAdresse.Text = strText1

                ' Missing dates are stored as the sentinel dtpLeer and turned into empty editor
                ' values after the loop.
                If Not myDataReader.IsDBNull(28) Then
                    dtpEinDat = myDataReader.GetDateTime(28)
                Else
                    dtpEinDat = dtpLeer
                End If

                If Not myDataReader.IsDBNull(29) Then
                    dtpAusDat = myDataReader.GetDateTime(29)
                Else
                    dtpAusDat = dtpLeer
                End If

                If Not myDataReader.IsDBNull(30) Then
                    DtpDatumVisum1 = myDataReader.GetDateTime(30)
                Else
                    DtpDatumVisum1 = dtpLeer
                End If

                If Not myDataReader.IsDBNull(31) Then
                    UnePersonalnummer.Value = myDataReader.GetInt32(31)
                Else
                    UnePersonalnummer.Value = 0
                End If

                ' The two pay-type columns are read as booleans; null unchecks the box.
                If Not myDataReader.IsDBNull(32) Then
                    Me.CbStundenlohn.Checked = myDataReader.GetBoolean(32)
                Else
                    Me.CbStundenlohn.Checked = False
                End If

                If Not myDataReader.IsDBNull(33) Then
                    Me.CbMonatslohn.Checked = myDataReader.GetBoolean(33)
                Else
                    Me.CbMonatslohn.Checked = False
                End If

            End While
            ' The reader is closed here on success; the Finally block closes it on the error path.
            myDataReader.Close()

            CmbAbteilung.Text = strAbteilungName
            ' Both abbreviation fields start out equal to the loaded, trimmed abbreviation.
            strKurzzeichenAlt = TxtKurzzeichen.Text.Trim()
            strKurzzeichenMut = strKurzzeichenAlt

            ' The sentinel comparison decides between showing the date and clearing the editor.
            If dtpEinDat <> dtpLeer Then
                UmeEinDat.Value = dtpEinDat
            Else
                UmeEinDat.Value = Nothing
            End If
            If dtpAusDat <> dtpLeer Then
                UmeAusDat.Value = dtpAusDat
            Else
                UmeAusDat.Value = Nothing
            End If
            If DtpDatumVisum1 <> dtpLeer Then
                UmeDatumVisum1.Value = DtpDatumVisum1
            Else
                UmeDatumVisum1.Value = Nothing
            End If

            ' Uses intMitarbeiterId from the loop; if no row matched, the previously loaded ID is
            ' used.
            PopulateSollIstGrid(intMitarbeiterId)

            ' The new-employee button follows the result of AnzMitarbeiterUeberpruefen(False):
            ' False disables it and True enables it.
            If AnzMitarbeiterUeberpruefen(False) = False Then
                Me.BtnNeu1.Enabled = False
            Else
                Me.BtnNeu1.Enabled = True
            End If
        Catch exc As Exception
            ' Errors are only shown in a message box; the method then continues to close the
            ' connection, set the title and re-enable bolChange.
            MsgBox(exc.Message, MsgBoxStyle.Critical)
        Finally
            If Not myDataReader Is Nothing Then
                myDataReader.Close()
            End If
        End Try

        ' The connection is closed outside the Try, so this also runs after a failed Open or
        ' query.
        mySqlConnection.Close()
        mySqlConnection.Dispose()

        Me.Text = "Mitarbeiter bearbeiten - " & strTitel

        bolChange = True

    End Sub

#Region "Designer Declaration"

#End Region

End Class
