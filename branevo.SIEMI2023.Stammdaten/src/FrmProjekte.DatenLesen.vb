' Loads and shows the project master data in the project form, formats its project grid, and asks
' about unsaved edits before the edit tab is left. DatenLesen reads one project and its joined
' address, department, employee, currency and user rows into the form's controls and module
' fields. It then reads the project's group, services and employees through further calls. The
' form-wide flag bolChange is set False while controls are filled by code and set True or restored
' afterwards. FormatDataGrid and BtnAlle_Click work on the list grid filled by PopulateDataGrid.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Plus_Control
Imports System.Math
Imports System.ComponentModel
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Common

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editor controls that DatenLesen fills from the selected project row; WithEvents lets
    ''' handlers elsewhere in the form react to their changes.
    ''' </summary>
    Private WithEvents TxtProCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtFibu As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtPersKonto As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtProNr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtBemerkung4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtBemerkung3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtBemerkung2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents TxtBemerkung1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    ''' <summary>
    ''' Numeric editor for the rate amount; DatenLesen sets its Text to a string passed through
    ''' FncSetFormatControl, not a raw number.
    ''' </summary>
    Private WithEvents TxtAnsatzBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor

#Region " Prozeduren"
    ''' <summary>
    ''' Styles the project list grid after it is bound: captions, alignment, widths from intSpalten,
    ''' hidden id and status columns, the sort indicator, and a highlight colour for locked
    ''' projects.
    ''' </summary>
    Private Sub FormatDataGrid()

        Dim saveChange As Boolean

        ' bolChange is saved and cleared so that changes made to the grid by code are not treated
        ' as user edits; the saved value is restored at the end.
        saveChange = bolChange
        bolChange = False
        With DataGridProjekte
            ' Captions and widths are set only when rows exist; with zero rows only the sort
            ' indicator and highlight steps below run.
            If DataGridProjekte.Rows.Count > 0 Then
                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "ProjekteId"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                ' intSpalten holds the column widths by grid position, so index 0 here must match
                ' grid column 0 and so on up to index 4.
                .DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                .DisplayLayout.Bands(0).Columns(0).Hidden = True

                .DisplayLayout.Bands(0).Columns(1).Header.Caption = gProjektBezeichnungEZ
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
                .DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEZ & "-Nr."
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
                ' The project number column shows only when gProjektNrAktiv is True; its caption
                ' is the singular project term plus "-Nr.".
                If gProjektNrAktiv = False Then
                    .DisplayLayout.Bands(0).Columns(2).Hidden = True
                End If
                .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Abteilung"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)

                ' Column 4 holds the department id and is hidden; only the department name in
                ' column 3 is shown.
                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "AbteilungId"
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
                .DisplayLayout.Bands(0).Columns(4).Hidden = True
                ' The status column is hidden but stays in the band because the highlight loop
                ' below reads cell 5 of each row.
                .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Status"
                .DisplayLayout.Bands(0).Columns(5).Hidden = True

            End If
        End With

        ' A negative sort index falls back to column 1, the project name column; for example -1
        ' becomes 1 before the indicator is set.
        If intSortExpression < 0 Then
            intSortExpression = 1
        End If
        ' Only the string "1" gives an ascending indicator; any other value, including an empty
        ' string, gives descending.
        If strSortDirection = "1" Then
            DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
        Else
            DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
        End If
        ' When CbMitGesp is checked, rows whose status cell text is "1" get the marker colour.
        ' myArrColorMarkierung1 is passed to FromArgb in the order alpha, red, green, blue.
        If CbMitGesp.Checked Then
            For i1 As Integer = 0 To DataGridProjekte.Rows.Count - 1
                ' Cells with no value are skipped so that reading Text does not run on an empty
                ' status.
                If DataGridProjekte.DisplayLayout.Rows(i1).Cells(5).Value Is Nothing = False Then
                    If DataGridProjekte.DisplayLayout.Rows(i1).Cells(5).Text = "1" Then
                        DataGridProjekte.DisplayLayout.Rows(i1).Appearance.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
                    End If
                End If

            Next
        End If
        ' Restores the caller's change flag instead of forcing True, so formatting leaves the form
        ' in the state it was in.
        bolChange = saveChange
    End Sub

    ''' <summary>
    ''' Asks whether pending edits should be saved before leaving the edit page. It returns True
    ''' only when the user cancels; callers use that to stop their own action.
    ''' </summary>
    Private Function FunkStop() As Boolean
        Dim Funkstop1 As Boolean
        Funkstop1 = False
        ' The question appears only while BtnNeu1 shows "Speichern", which the code treats as the
        ' sign that edits are open; in any other state the function returns False at once.
        If BtnNeu1.Text = "Speichern" Then
            Select Case MsgBox("Änderungen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                Case MsgBoxResult.Yes
                    ' Yes saves through DatenSpeichern. On success it calls Seite1Sperren and
                    ' clears strModeP; on failure it switches back to TabPage2 but still returns
                    ' False.
                    If DatenSpeichern() Then
                        Seite1Sperren()
                        strModeP = ""
                    Else
                        TabControl1.SelectedTab = Me.TabPage2

                    End If
                ' No calls Seite1Sperren and clears strModeP without saving.
                Case MsgBoxResult.No
                    Seite1Sperren()
                    strModeP = ""
                ' Cancel is the only answer that returns True, and it keeps the user on TabPage2.
                Case MsgBoxResult.Cancel
                    Funkstop1 = True
                    TabControl1.SelectedTab = Me.TabPage2
            End Select
        End If

        Return Funkstop1
    End Function


    ''' <summary>
    ''' Clears the project code filter and resets the window title before PopulateDataGrid refills
    ''' the grid.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlle.Click
        Text = gProjektBezeichnungMZ & " bearbeiten"
        TxtProjektCode.Text = ""
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' strSuche is used as a LIKE pattern on ProjekteCode, limited to the current company gFirma.
    ''' Each matching row is read in turn, so the last matching row fills the form. After the loop
    ''' the dependent lists are read for the loaded project id.
    ''' </summary>
    Public Sub DatenLesen(ByVal strSuche As String)
        'Es werden die Daten gelesen

        strSuche = Replace(strSuche, "'", "[']")
        ' FelderNeu runs and bolChange goes False before any control is filled, so code that
        ' checks bolChange can tell loading from user input; it is set True again only at the end.
        FelderNeu()
        bolChange = False
        strProjekteCode = ""
        Dim strSql As String
        ' The reader below reads by column position. Inserting or removing a column in this select
        ' list shifts every later index, for example Anrede at 44 and Hausnummer at 48.
        ' UpdatedDate appears twice, at 40 and 42. The INNER JOIN leaves out projects without an
        ' address row. The LEFT joins give NULL for a missing department, employee, currency or
        ' user.
        strSql = "SELECT mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.AdressenId, mProjekte.ProjekteNummer, mProjekte.PersonenKOnto, mProjekte.FibuKonto," _
                 & " mProjekte.Bemerkungen1, mProjekte.Bemerkungen2, mProjekte.Bemerkungen3,mProjekte.Bemerkungen4, mProjekte.ProjekteGruppen, mProjekte.Zustaendig, mProjekte.AbteilungId, mProjekte.AnsatzNummer," _
                 & " mProjekte.AnsatzBetrag, mProjekte.Budget, mProjekte.BudgetStd, mProjekte.Limite, mProjekte.LimiteStd, mProjekte.MWSTberechnen, mProjekte.Gesperrt, mProjekte.Status, " _
                 & " mAbteilung.AbteilungName,mMitarbeiter.Kurzzeichen,mWaehrung.Code, " _
                 & " mAdressen.Name, mAdressen.VorName, mAdressen.Zusatz1, mAdressen.Zusatz2, " _
                 & " mAdressen.Strasse, mAdressen.Postfach, mAdressen.PLZ, mAdressen.Ort, mProjekte.RapportJahr, mProjekte.Bemerkungen5, mProjekte.Bemerkungen6, mProjekte.LeistungenGruppenId, " _
                 & " mProjekte.RabattRechnungen, mProjekte.RabattLeistungen, mProjekte.Auftragseingang, mProjekte.UpdatedDate, mProjekte.Auftragsende, mProjekte.UpdatedDate," _
                 & " mBenutzer.BenutzerName, mAdressen.Anrede, mProjekte.Versandart, " _
                 & " mAdressen.SpracheId, mAdressen.Land, mAdressen.Hausnummer " _
                 & " FROM mProjekte INNER JOIN mAdressen ON mProjekte.AdressenId = mAdressen.AdressenId LEFT OUTER JOIN mAbteilung ON mProjekte.AbteilungId = mAbteilung.AbteilungId  " _
                 & " LEFT OUTER JOIN mMitarbeiter ON mProjekte.Zustaendig = mMitarbeiter.MitarbeiterId " _
                 & " LEFT OUTER JOIN mWaehrung ON mProjekte.WaehrungId = mWaehrung.WaehrungId " _
                 & " Left join mBenutzer on mProjekte.UpdatedBy=mBenutzer.MitarbeiterId " _
                 & " WHERE mProjekte.ProjekteCode LIKE @Suche AND mProjekte.FirmaId = @FirmaId"

        ' Work buffers for building the multi-line address shown in LblAdresse.
        Dim strAdr4 As String
        Dim strAdr3 As String
        Dim strAdr As String
        Dim strLand As String

        Dim strAdRessen As String
        ' The connection is opened before the command is built; the Try blocks below dispose it on
        ' every path.
        Dim sqlCon01 As New SqlConnection
        Dim da01 As New SqlDataAdapter
        '-----Assign the connection parameters-----
        sqlCon01.ConnectionString = myConnectionString

        '-----Open Connection-----
        sqlCon01.Open()

        Dim sqlCommand01 As SqlCommand = New SqlCommand()
        With sqlCommand01
            .Connection = sqlCon01
            .CommandText = strSql
            ' The search text goes in as a parameter. The "[']" from the Replace above only
            ' changes how LIKE reads the quote, as a one-character set that matches a literal
            ' apostrophe.
            .Parameters.AddWithValue("@Suche", strSuche)
            .Parameters.AddWithValue("@FirmaId", gFirma)
        End With

        Dim sqlReader As SqlDataReader = Nothing
        ' If ExecuteReader fails, the open connection is disposed before the exception is passed
        ' on to the caller.
        Try
            sqlReader = sqlCommand01.ExecuteReader
        Catch
            sqlCon01.Dispose()
            Throw
        End Try
        ' Each row overwrites the same fields and controls, so with several matches only the last
        ' row stays visible.
        Try
            While sqlReader.Read()
                If sqlReader.IsDBNull(0) = True Then
                    intProjekteId = 0
                Else
                    intProjekteId = sqlReader.GetInt32(0)
                End If
                If sqlReader.IsDBNull(1) Then
                    strProjekteCode = ""
                    TxtProCode.Text = ""
                Else
                    ' The code is passed through FncText before it is stored and shown; the window
                    ' title at the end uses this stored value.
                    strProjekteCode = FncText(sqlReader.GetString(1))
                    TxtProCode.Text = strProjekteCode
                End If
                If sqlReader.IsDBNull(2) Then
                    intAdressenId = 0
                Else
                    intAdressenId = sqlReader.GetInt32(2)
                End If
                If sqlReader.IsDBNull(3) Then
                    TxtProNr.Text = ""
                Else
                    TxtProNr.Text = sqlReader.GetString(3)
                End If
                If sqlReader.IsDBNull(4) Then
                    TxtPersKonto.Text = ""
                Else
                    ' Account numbers are read as 32-bit integers and shown as text; a column of
                    ' another type would make GetInt32 throw.
                    TxtPersKonto.Text = CStr(sqlReader.GetInt32(4))
                End If
                If sqlReader.IsDBNull(5) Then
                    TxtFibu.Text = ""
                Else
                    TxtFibu.Text = CStr(sqlReader.GetInt32(5))
                End If
                If sqlReader.IsDBNull(6) Then
                    TxtBemerkung1.Text = ""
                Else
                    TxtBemerkung1.Text = sqlReader.GetString(6)
                End If
                If sqlReader.IsDBNull(7) Then
                    TxtBemerkung2.Text = ""
                Else
                    TxtBemerkung2.Text = sqlReader.GetString(7)
                End If
                If sqlReader.IsDBNull(8) Then
                    TxtBemerkung3.Text = ""
                Else
                    TxtBemerkung3.Text = sqlReader.GetString(8)
                End If
                If sqlReader.IsDBNull(9) Then
                    TxtBemerkung4.Text = ""
                Else
                    TxtBemerkung4.Text = sqlReader.GetString(9)
                End If
                If sqlReader.IsDBNull(10) Then
                    ' A NULL project group is replaced by the value from LeereProjektgruppe, so
                    ' ProjektGruppenLesen always gets a string.
                    strProGru = LeereProjektgruppe()
                Else
                    strProGru = sqlReader.GetString(10)
                End If
                If sqlReader.IsDBNull(13) Then
                    ' A missing rate number defaults to 1, which later becomes the CmbAnsatz text.
                    intAnsatzNr = 1
                Else
                    intAnsatzNr = sqlReader.GetInt32(13)
                End If
                If sqlReader.IsDBNull(14) Then
                    ' Amounts and hours are read as Double and formatted by FncSetFormatControl;
                    ' NULL shows as formatted 0.
                    TxtAnsatzBetrag.Text = FncSetFormatControl(CStr(0))
                Else
                    TxtAnsatzBetrag.Text = FncSetFormatControl(CStr(sqlReader.GetDouble(14)))
                End If
                If sqlReader.IsDBNull(15) Then
                    TxtBudget.Text = FncSetFormatControl(CStr(0))
                Else
                    TxtBudget.Text = FncSetFormatControl(CStr(sqlReader.GetDouble(15)))
                End If
                If sqlReader.IsDBNull(16) Then
                    TxtBudgetStd.Text = FncSetFormatControl(CStr(0))
                Else
                    TxtBudgetStd.Text = FncSetFormatControl(CStr(sqlReader.GetDouble(16)))
                End If
                If sqlReader.IsDBNull(17) Then
                    TxtLimite.Text = FncSetFormatControl(CStr(0))
                Else
                    TxtLimite.Text = FncSetFormatControl(CStr(sqlReader.GetDouble(17)))
                End If
                If sqlReader.IsDBNull(18) Then
                    TxtLimiteStd.Text = FncSetFormatControl(CStr(0))
                Else
                    TxtLimiteStd.Text = FncSetFormatControl(CStr(sqlReader.GetDouble(18)))
                End If
                If sqlReader.IsDBNull(19) Then
                    CbKeineMWST.Checked = False
                Else
                    ' Flags are stored as strings. Only "1" checks the box; NULL or any other
                    ' value leaves it unchecked.
                    If sqlReader.GetString(19) = "1" Then
                        CbKeineMWST.Checked = True
                    Else
                        CbKeineMWST.Checked = False
                    End If
                End If
                If sqlReader.IsDBNull(20) Then
                    CbProjektGesperrt.Checked = False
                Else
                    If sqlReader.GetString(20) = "1" Then
                        CbProjektGesperrt.Checked = True
                    Else
                        CbProjektGesperrt.Checked = False
                    End If
                End If

                If sqlReader.IsDBNull(22) Then
                    strAbteilungName = ""
                Else
                    strAbteilungName = sqlReader.GetString(22)
                End If
                If sqlReader.IsDBNull(23) Then
                    strKurzzeichen = ""
                Else
                    strKurzzeichen = sqlReader.GetString(23)
                End If
                If sqlReader.IsDBNull(24) Then
                    strWaehrung = ""
                Else
                    strWaehrung = sqlReader.GetString(24)
                End If

                'Adresse lesen
                strAdRessen = ""
                If sqlReader.IsDBNull(44) = False Then
                    If sqlReader.GetString(44).Trim.Length > 0 Then
                        strAdRessen = sqlReader.GetString(44) & vbCrLf
                    End If
                End If

                ' With no surname only the first name is added, even if blank. With both present
                ' the result is "first name surname", for example "A B".
                If sqlReader.IsDBNull(25) Then
                    If sqlReader.IsDBNull(26) = False Then
                        strAdRessen = strAdRessen & sqlReader.GetString(26)
                    End If
                Else
                    If sqlReader.IsDBNull(26) = False Then
                        If sqlReader.GetString(26).Trim.Length > 0 Then
                            strAdRessen = strAdRessen & sqlReader.GetString(26) & " " & sqlReader.GetString(25)
                        Else
                            strAdRessen = strAdRessen & sqlReader.GetString(25)
                        End If
                    Else
                        strAdRessen = strAdRessen & sqlReader.GetString(25)
                    End If

                End If
                If sqlReader.IsDBNull(27) = False Then
                    If sqlReader.GetString(27).Trim.Length > 0 Then
                        strAdRessen = strAdRessen & vbCrLf & sqlReader.GetString(27)
                    End If
                End If
                If sqlReader.IsDBNull(28) = False Then
                    If sqlReader.GetString(28).Trim.Length > 0 Then
                        strAdRessen = strAdRessen & vbCrLf & sqlReader.GetString(28)
                    End If
                End If

                ' strAdr4 starts with a line break only when a street exists. A house number
                ' without a street ends up as " 5" on the end of the previous line.
                strAdr4 = ""
                If sqlReader.IsDBNull(29) = False Then
                    If sqlReader.GetString(29).Trim.Length > 0 Then
                        strAdr4 = strAdr4 & vbCrLf & sqlReader.GetString(29)
                    End If
                End If
                If sqlReader.IsDBNull(48) = False Then
                    If sqlReader.GetString(48).Trim.Length > 0 Then
                        strAdr4 = strAdr4 & " " & sqlReader.GetString(48)
                    End If
                End If
                If strAdr4.Trim.Length > 0 Then
                    strAdRessen = strAdRessen & strAdr4
                End If
                If sqlReader.IsDBNull(30) = False Then
                    If sqlReader.GetString(30).Trim.Length > 0 Then
                        strAdRessen = strAdRessen & vbCrLf & sqlReader.GetString(30)
                    End If
                End If
                ' The postcode line always starts a new line, even when the postcode is empty. A
                ' non-empty postcode gets a trailing space, so "8000" and town "T" give "8000 T".
                strAdr3 = ""
                If sqlReader.IsDBNull(31) = False Then
                    If sqlReader.GetString(31).Trim.Length > 0 Then
                        strAdr3 = sqlReader.GetString(31) & " "
                        strAdRessen = strAdRessen & vbCrLf & strAdr3
                    Else
                        strAdRessen = strAdRessen & vbCrLf
                    End If
                Else
                    strAdRessen = strAdRessen & vbCrLf
                End If

                If sqlReader.IsDBNull(32) = False Then
                    strAdRessen = strAdRessen & sqlReader.GetString(32)
                End If

                'Land holen
                Dim strSpracheNr As String
                ' A missing language id becomes 0 before LandLesen turns the country code into a
                ' name. The country line is added only when that name is not blank.
                If sqlReader.IsDBNull(46) = False Then
                    strSpracheNr = CStr(sqlReader.GetInt32(46))
                Else
                    strSpracheNr = CStr(0)
                End If
                If sqlReader.IsDBNull(47) = False Then
                    If sqlReader.GetString(47).Trim.Length > 0 Then
                        strAdr = sqlReader.GetString(47)
                        strLand = LandLesen(strAdr, CInt(strSpracheNr))
                        If strLand.Trim.Length > 0 Then
                            strAdRessen = strAdRessen & vbCrLf & strLand
                        End If
                    End If
                End If

                LblAdresse.Text = strAdRessen

                ' The report year column fills TxtRapZusatz.
                If sqlReader.IsDBNull(33) = True Then
                    TxtRapZusatz.Text = ""
                Else
                    TxtRapZusatz.Text = sqlReader.GetString(33)
                End If
                If sqlReader.IsDBNull(34) Then
                    TxtBemerkung5.Text = ""
                Else
                    TxtBemerkung5.Text = sqlReader.GetString(34)
                End If
                If sqlReader.IsDBNull(35) Then
                    TxtBemerkung6.Text = ""
                Else
                    TxtBemerkung6.Text = sqlReader.GetString(35)
                End If
                'CmbLeistungenGruppen
                If sqlReader.IsDBNull(36) Then
                    intLstGruppenId = 0
                Else
                    intLstGruppenId = sqlReader.GetInt32(36)
                End If
                If sqlReader.IsDBNull(37) Then
                    ' NULL discounts show as 0; other values go in as returned by GetValue,
                    ' keeping their database type.
                    TxtRabattRechnungen.Value = CInt(0)
                Else
                    TxtRabattRechnungen.Value = sqlReader.GetValue(37)
                End If
                If sqlReader.IsDBNull(38) Then
                    TxtRabattLeistungen.Value = CInt(0)
                Else
                    TxtRabattLeistungen.Value = sqlReader.GetValue(38)
                End If
                If sqlReader.IsDBNull(39) Then
                    ' NULL dates clear the date editors by setting Value to Nothing.
                    UmeDatEroeffnung.Value = Nothing
                Else
                    UmeDatEroeffnung.Value = sqlReader.GetDateTime(39)
                End If
                If sqlReader.IsDBNull(40) Then
                    UmeUpdatedDate.Value = Nothing
                Else
                    UmeUpdatedDate.Value = sqlReader.GetDateTime(40)
                End If
                If sqlReader.IsDBNull(41) Then
                    UmeDatEnde.Value = Nothing
                Else
                    UmeDatEnde.Value = sqlReader.GetDateTime(41)
                End If
                ' Column 42 repeats UpdatedDate, so this assignment writes the same value to
                ' UmeUpdatedDate a second time.
                If sqlReader.IsDBNull(42) Then
                    UmeUpdatedDate.Value = Nothing
                Else
                    UmeUpdatedDate.Value = sqlReader.GetDateTime(42)
                End If
                ' When no user matches UpdatedBy, the LEFT JOIN gives NULL and the text
                ' "ausgetreten" is shown.
                If sqlReader.IsDBNull(43) Then
                    TxtUpdatedBy.Text = "ausgetreten"
                Else
                    TxtUpdatedBy.Text = sqlReader.GetString(43)
                End If

                If sqlReader.IsDBNull(45) Then
                    intVersandart = 0
                Else
                    ' CInt over GetValue accepts any numeric column type. The value later becomes
                    ' the CmbVersandart SelectedIndex, so it has to be a valid index in that list.
                    intVersandart = CInt(sqlReader.GetValue(45))
                End If
            End While
            ' Reader and connection are closed right after reading. The Finally block calls Close
            ' and Dispose again, which these ADO.NET objects accept when already closed.
            sqlReader.Close()
            sqlCon01.Close()
            sqlCon01.Dispose()
            ' Combo boxes are set by text from values collected in the loop; a text not in a list
            ' does not select an entry.
            CmbAbteilung.Text = strAbteilungName
            CmbMitarbeiter.Text = strKurzzeichen
            CmbWaehrung.Text = strWaehrung
            CmbAnsatz.Text = CStr(intAnsatzNr)
            CmbVersandart.SelectedIndex = intVersandart
            'LPlusGruppe lesen
            If intLstGruppenId > 0 Then
                strLstGruppen = LstGruppenLesen(intLstGruppenId)
                CmbLeistungenGruppen.Text = strLstGruppen
            Else
                CmbLeistungenGruppen.Text = ""
            End If

            ' Group, services and employees are read after this method's connection is closed, and
            ' the last two use the project id from the loaded row.
            ProjektGruppenLesen(strProGru)
            ProjektLeistungenLesen(intProjekteId)
            ProjektMitarbeiterLesen(intProjekteId)
            ' The trimmed loaded code is stored in both strProjekteCodeAlt and strProjekteCodeMut.
            strProjekteCodeAlt = TxtProCode.Text.Trim
            strProjekteCodeMut = strProjekteCodeAlt
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            sqlReader.Close()
            sqlCon01.Dispose()
        End Try
        ' Loading is complete. Change tracking is switched back on and the title shows the loaded
        ' project code.
        bolChange = True
        Text = gProjektBezeichnungMZ & " bearbeiten" & " - " & strProjekteCode

    End Sub

#End Region


End Class
