' Handles closing of the report overview form and fills its report grid. The closing handler lets
' FunkStop veto the close and closes a companion MDI window. It then captures the grid's column
' widths and sort state, and when bolMitarbeiter is set it writes window geometry, those widths,
' global display options and menu check states to the current user's registry. PopulateDataGrid
' sets up the grid once, then loads rows using the query from SqlStringDataGrid and refreshes
' formatting and balances. Both methods share intSpaltenRap, intSortExpression, strSortDirection
' and bolFormatRapport, so widths and sort survive reloads and are saved on close.
Imports System.Windows.Forms
Imports branevo.SIEMI2023.Common.Classes
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten.StammdatenControlsSelectableClasses
Imports branevo.SIEMI2023.Common.ProcedureModulCommon
Imports branevo.SIEMI2023.Stammdaten.StammdatenControlsClasses
Imports ListLabel_31_Typ
Imports Infragistics.Win.UltraWinGrid
Imports System.Globalization
Imports branevo.SIEMI2023.Common.Tools
Imports System.Drawing

Partial Public Class FrmRapporteUebersicht
    Inherits Form

#Region "Module Variables"

#End Region

    Private Sub FrmRapporteUebersicht_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim i As Integer

        ' When FunkStop returns True the close is cancelled and nothing below runs, so no settings
        ' are saved for that attempt.
        If FunkStop() = True Then
            e.Cancel = True
            Return
        End If

        ' Only the first MDI sibling named FrmRapporteUebersichtProjekt is closed because Exit For
        ' ends the search at the first match.
        If ParentForm.MdiChildren.Length > 0 Then
            For i = 0 To ParentForm.MdiChildren.Length - 1
                If ParentForm.MdiChildren(i).Name = "FrmRapporteUebersichtProjekt" Then
                    ParentForm.MdiChildren(i).Close()
                    Exit For
                End If
            Next i
        End If
        '--- Einstellungen und Einschränkungen für Positionierung speichern --------------------------
        Try
            ' The loop reads columns 0 to 20, so band 0 needs at least 21 columns once it has any.
            ' The Catch only swallows a DataException, so any other exception leaves the handler.
            If DataGridRapport.DisplayLayout.Bands(0).Columns.Count > 0 Then
                For i = 0 To 20
                    intSpaltenRap(i) = DataGridRapport.DisplayLayout.Bands(0).Columns(i).Width
                Next i
            End If
            ' The sort is taken from the first sorted column: its index goes to intSortExpression,
            ' and its direction becomes "1" for ascending and "2" otherwise. For example, a
            ' descending sort on column 3 gives 3 and "2". With no sorted column the values fall
            ' back to 0 and "2", which PopulateDataGrid treats as a reset.
            If DataGridRapport.DisplayLayout.Bands(0).HasSortedColumns Then
                Dim SortColumns As SortedColumnsCollection
                SortColumns = DataGridRapport.DisplayLayout.Bands(0).SortedColumns
                If SortColumns.Count > 0 Then
                    intSortExpression = SortColumns(0).Index
                    If DataGridRapport.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            Else
                intSortExpression = 0
                strSortDirection = "2"
            End If
        Catch ex As Data.DataException
        End Try

        ' Everything from here on, including the registry writes, happens only when bolMitarbeiter
        ' is True.
        If bolMitarbeiter = True Then
            '--- Wenn Gridpositionen gewechselt wird, bleiben das Rapporte.Bearbeiten Fenster auf der alten Position.
            '--- Rapporte.Bearbeiten-Fenster schliessen, wenn es existiert
            If ParentForm.MdiChildren.Length > 0 Then
                For i = 0 To ParentForm.MdiChildren.Length - 1
                    If ParentForm.MdiChildren(i).Name = "FrmRapporteBearbeiten" Then
                        ParentForm.MdiChildren(i).Close()
                        Exit For
                    End If
                Next i
            End If
            ' Like the block above, the widths are read only when band 0 has columns.
            If DataGridRapport.DisplayLayout.Bands(0).Columns.Count > 0 Then
                For i = 0 To 20
                    intSpaltenRap(i) = DataGridRapport.DisplayLayout.Bands(0).Columns(i).Width
                Next i
            End If

            '--- Übersichtspositionen in Registry schreiben (Rapporte.Uebersicht)
            Dim RapportUebersichtKey As Microsoft.Win32.RegistryKey

            ' The subkey is opened for writing and must already exist, since OpenSubKey returns
            ' Nothing for a missing key rather than creating it.
            RapportUebersichtKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "RapportUebersicht", True)
            ' A maximized window stores WindowState 0 and any other state stores 2. Position, size
            ' and the LeftRB/TopRB values are written only in the second case, so closing while
            ' maximized keeps the previously stored geometry.
            If WindowState = FormWindowState.Maximized Then
                RapportUebersichtKey.SetValue("WindowState", 0)
            Else
                RapportUebersichtKey.SetValue("WindowState", 2)
                RapportUebersichtKey.SetValue("Top", Top)
                RapportUebersichtKey.SetValue("Left", Left)
                RapportUebersichtKey.SetValue("Width", Width)
                RapportUebersichtKey.SetValue("Height", Height)
                RapportUebersichtKey.SetValue("LeftRB", gxRapporteBearbeiten)
                RapportUebersichtKey.SetValue("TopRB", gyRapporteBearbeiten)
            End If
            ' Value names Spalte0w to Spalte20w map one to one onto intSpaltenRap indexes 0 to 20.
            RapportUebersichtKey.SetValue("Spalte0w", intSpaltenRap(0))
            RapportUebersichtKey.SetValue("Spalte1w", intSpaltenRap(1))
            RapportUebersichtKey.SetValue("Spalte2w", intSpaltenRap(2))
            RapportUebersichtKey.SetValue("Spalte3w", intSpaltenRap(3))
            RapportUebersichtKey.SetValue("Spalte4w", intSpaltenRap(4))
            RapportUebersichtKey.SetValue("Spalte5w", intSpaltenRap(5))
            RapportUebersichtKey.SetValue("Spalte6w", intSpaltenRap(6))
            RapportUebersichtKey.SetValue("Spalte7w", intSpaltenRap(7))
            RapportUebersichtKey.SetValue("Spalte8w", intSpaltenRap(8))
            RapportUebersichtKey.SetValue("Spalte9w", intSpaltenRap(9))
            RapportUebersichtKey.SetValue("Spalte10w", intSpaltenRap(10))
            RapportUebersichtKey.SetValue("Spalte11w", intSpaltenRap(11))
            RapportUebersichtKey.SetValue("Spalte12w", intSpaltenRap(12))
            RapportUebersichtKey.SetValue("Spalte13w", intSpaltenRap(13))
            RapportUebersichtKey.SetValue("Spalte14w", intSpaltenRap(14))
            RapportUebersichtKey.SetValue("Spalte15w", intSpaltenRap(15))
            RapportUebersichtKey.SetValue("Spalte16w", intSpaltenRap(16))
            RapportUebersichtKey.SetValue("Spalte17w", intSpaltenRap(17))
            RapportUebersichtKey.SetValue("Spalte18w", intSpaltenRap(18))
            RapportUebersichtKey.SetValue("Spalte19w", intSpaltenRap(19))
            RapportUebersichtKey.SetValue("Spalte20w", intSpaltenRap(20))

            ' These global options are written unchanged under fixed value names.
            RapportUebersichtKey.SetValue("ZeitAusEin", gZeitAusEin)
            RapportUebersichtKey.SetValue("ZeitStdMin", gZeitStdMin)
            RapportUebersichtKey.SetValue("TageszeitenEinAus", gTageszeitenEinAus)
            RapportUebersichtKey.SetValue("FWAusEin", gFWAusEin)
            RapportUebersichtKey.SetValue("ProjektInfoAusEin", gProInfoAusEin)
            RapportUebersichtKey.SetValue("ProjektVorschauAusEin", gProVorschauAusEin)
            RapportUebersichtKey.SetValue("TabulatorProNr", gTabProNr)
            RapportUebersichtKey.SetValue("TabulatorAnsNr", gTabAnsNr)
            RapportUebersichtKey.SetValue("TabulatorAnsBet", gTabAnsBet)
            RapportUebersichtKey.SetValue("TabulatorLstBez", gTabLstBez)
            RapportUebersichtKey.SetValue("DefaultJJJJKW", gJJJJKW)
            ' Both sort values come from the capture block at the top of the handler.
            RapportUebersichtKey.SetValue("SortExpression", intSortExpression)
            RapportUebersichtKey.SetValue("SortDirection", strSortDirection)

            ' Each grid-column menu entry and the checkbox below are stored as 1 when checked and
            ' 0 otherwise.
            If MnuRapporteId.Checked = True Then
                RapportUebersichtKey.SetValue("xRapporteId", 1)
            Else
                RapportUebersichtKey.SetValue("xRapporteId", 0)
            End If
            If MnuAnsatzNummer.Checked = True Then
                RapportUebersichtKey.SetValue("xAnsatzNummer", 1)
            Else
                RapportUebersichtKey.SetValue("xAnsatzNummer", 0)
            End If
            If MnuLeistungenFaktor.Checked = True Then
                RapportUebersichtKey.SetValue("xLeistungenFaktor", 1)
            Else
                RapportUebersichtKey.SetValue("xLeistungenFaktor", 0)
            End If
            If MnuBetrag.Checked = True Then
                RapportUebersichtKey.SetValue("xBetrag", 1)
            Else
                RapportUebersichtKey.SetValue("xBetrag", 0)
            End If
            If MnuFakturenNummer.Checked = True Then
                RapportUebersichtKey.SetValue("xFakturenNummer", 1)
            Else
                RapportUebersichtKey.SetValue("xFakturenNummer", 0)
            End If
            If MnuRabatt.Checked = True Then
                RapportUebersichtKey.SetValue("xRabatt", 1)
            Else
                RapportUebersichtKey.SetValue("xRabatt", 0)
            End If
            If MnuProAnzahl.Checked = True Then
                RapportUebersichtKey.SetValue("xProAnzahl", 1)
            Else
                RapportUebersichtKey.SetValue("xProAnzahl", 0)
            End If
            If MnuZeitEinGrid.Checked = True Then
                RapportUebersichtKey.SetValue("xZeitEin", 1)
            Else
                RapportUebersichtKey.SetValue("xZeitEin", 0)
            End If
            If MnuZeitAusGrid.Checked = True Then
                RapportUebersichtKey.SetValue("xZeitAus", 1)
            Else
                RapportUebersichtKey.SetValue("xZeitAus", 0)
            End If
            If MnuPositionshalter.Checked = True Then
                RapportUebersichtKey.SetValue("Positionshalter", 1)
            Else
                RapportUebersichtKey.SetValue("Positionshalter", 0)
            End If
            If CbRapportFensterProgrammStartAus.Checked = True Then
                RapportUebersichtKey.SetValue("RapportFensterProgrammStartAus", 1)
            Else
                RapportUebersichtKey.SetValue("RapportFensterProgrammStartAus", 0)
            End If
            ' Closing the key releases the handle opened above.
            RapportUebersichtKey.Close()

        End If

    End Sub

    ''' <summary>
    ''' On the first call (bolFormatRapport False) the grid is placed, formatted, wired to its
    ''' events and given a default sort. On later calls the current column widths are captured
    ''' instead. In both cases the grid is then reloaded when a short code and report number are
    ''' set, and the balance displays are refreshed.
    ''' </summary>
    Private Sub PopulateDataGrid()
        Dim i As Integer

        If bolFormatRapport = False Then
            TabPage1.Select()
            PanelUebersicht.Controls.Add(DataGridRapport)
            ' Offsets are scaled by gDPI_Faktor/96. For example, a factor of 144 turns the
            ' 10-pixel gap into Math.Round(10/96*144) = 15.
            DataGridRapport.Top = BtnDelete.Top + BtnDelete.Height + Math.Round(10 / 96 * gDPI_Faktor)
            DataGridRapport.Left = LblKurzz.Location.X
            ' The label's X offset is doubled and DPI-scaled before being subtracted. With X = 12
            ' and a factor of 96, 24 pixels are removed from the tab page width.
            DataGridRapport.Width = TabPage1.Width - LblKurzz.Location.X * 2 / 96 * gDPI_Faktor
            DataGridRapport.Height = PanelUebersicht.Height - LblKurzz.Top - LblKurzz.Height - Math.Round(20 / 96 * gDPI_Faktor)
            UltraGridFormatieren(DataGridRapport, True)
            ' These handlers are attached only in this first-call branch. Because bolFormatRapport
            ' is set below, repeated reloads do not attach them again.
            AddHandler DataGridRapport.DoubleClick, AddressOf DataGridRapport_DoubleClick
            AddHandler DataGridRapport.AfterSelectChange, AddressOf DataGridRapport_AfterSelectChange
            AddHandler DataGridRapport.AfterSortChange, AddressOf DataGridRapport_AfterSortChange
            DataGridRapport.Show()
            ' A sort index of 0 or above 15 is reset. The grid then sorts on column 0 when the
            ' RapporteId menu is checked and on column 1 otherwise, always with direction "2".
            If intSortExpression = 0 Or intSortExpression > 15 Then
                If MnuRapporteId.Checked = True Then
                    intSortExpression = 0
                Else
                    intSortExpression = 1
                End If
                strSortDirection = "2"
            End If
            bolFormatRapport = True
        Else
            ' On reloads the widths are read before the DataSource is replaced, so intSpaltenRap
            ' holds the user's current sizing.
            If DataGridRapport.DisplayLayout.Bands(0).Columns.Count > 0 Then
                For i = 0 To 20
                    intSpaltenRap(i) = DataGridRapport.DisplayLayout.Bands(0).Columns(i).Width
                Next i
            End If
        End If

        ' Both conditions are evaluated because And does not short-circuit. If either fails, the
        ' grid keeps its previous rows, but SaldoRapNr and AnzeigeTagessaldo still run.
        If CmbKurzzeichen.Text.Trim.Length > 0 And UneRapNr.Value > 0 Then
            '--- Abfrage für die Hauptdaten erstellen.
            If SqlConnection1.State = ConnectionState.Closed Then
                SqlConnection1.ConnectionString = myConnectionString
                SqlConnection1.Open()
            End If
            ' The query text is kept in SqlString before being handed to the adapter created by
            ' CreateSqlDataAdapter.
            SqlString = SqlStringDataGrid()
            Dim SqlDataAdapter1 As New SqlClient.SqlDataAdapter
            SqlDataAdapter1 = CreateSqlDataAdapter(SqlConnection1)
            SqlDataAdapter1.SelectCommand.CommandText = SqlString
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            SqlDataAdapter1.SelectCommand.Connection.Close()

            ' The invariant culture keeps the table's locale-dependent behaviour the same on every
            ' machine.
            Dim DataTableT As New DataTable With {.Locale = CultureInfo.InvariantCulture}
            ' The grid is bound before Fill, so after Fill DisplayLayout.Rows holds one row per
            ' loaded record. The loop below indexes those rows from 0 to Count - 1.
            DataGridRapport.DataSource = DataTableT
            Dim Count = SqlDataAdapter1.Fill(DataTableT)
            For i = 0 To Count - 1
                ' Cell 14 is the FakturenArt alias from SqlStringDataGrid, which holds the invoice
                ' number for rows whose FakturenArt is '1'. Rows with a value above 0 are drawn in
                ' grey italics.
                If DataGridRapport.DisplayLayout.Rows(i).Cells(14).Value > 0 Then
                    DataGridRapport.DisplayLayout.Rows(i).CellAppearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
                    DataGridRapport.DisplayLayout.Rows(i).CellAppearance.ForeColor = Color.Gray
                End If
            Next i
            ' The status text switches between singular and plural: 0 shows "Keine Einträge
            ' gefunden", 1 shows "1 Eintrag gefunden" and 5 shows "5 Einträge gefunden".
            If Count = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
            ElseIf Count > 1 Then
                ToolStripStatusLabel2.Text = Count & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = Count & " Eintrag gefunden"
            End If
            SqlConnection1.Close()

            ' Formatting runs only after a reload, once the new columns exist.
            FormatDataGrid()
        End If

        SaldoRapNr()

        AnzeigeTagessaldo()

    End Sub

    ''' <summary>
    ''' Builds the SELECT for the grid. Its 21 columns, indexed 0 to 20, match the width slots in
    ''' intSpaltenRap, and index 14 is the FakturenArt alias that PopulateDataGrid checks. Rows are
    ''' filtered by employee short code, report number and two report types, and returned newest
    ''' RapporteId first.
    ''' </summary>
    Private Function SqlStringDataGrid() As String
        Dim strString As String

        ' Betrag depends on the service code. Codes below 400000 or from 900000 up use
        ' Anzahl*Faktor*AnsatzBetrag*ProAnzahl*(100-Rabatt)/100, so 2*1*120*1*90/100 gives 216.
        ' Codes 700000 to 700199 give Anzahl, and codes 700200 to 700499 give -Anzahl, so 3
        ' becomes -3. Codes 800000 to 899999 give the negated formula without AnsatzBetrag, and
        ' all other codes give the same formula positive.
        strString = "SELECT mRapporte.RapporteId, mRapporte.RapporteDatum, " &
                    " mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mRapporte.AnsatzNummer, " &
                    " mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mRapporte.Jahr, mLeistungen.Einheit, mRapporte.Anzahl," &
                    " mRapporte.ProAnzahl, mRapporte.LeistungenFaktor, mRapporte.Rabatt," &
                    " CASE WHEN (mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000) Then " &
                       "mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.AnsatzBetrag*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 " &
                       "Else    " &
                       "CASE WHEN (mLeistungen.LeistungenCode >= 700000 and mLeistungen.LeistungenCode < 700200) Then " &
                       "mRapporte.Anzahl Else    " &
                       "CASE WHEN (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500) Then " &
                       "mRapporte.Anzahl*(-1) Else    " &
                       "CASE WHEN (mLeistungen.LeistungenCode >= 800000 and mLeistungen.LeistungenCode < 900000) Then " &
                       "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100*(-1) Else " &
                       "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 End End End  End as Betrag," &
                    " CASE WHEN mRapporte.FakturenArt ='1' then mRapporte.FakturenNummer else ' ' END As FakturenArt, " &
                    " mRapporte.ZeitIn, mRapporte.ZeitOut, mRapporte.Kommentar, mRapporte.Visum1, mRapporte.Visum2,mRapporte.Bemerkung " &
                    " FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " &
                    "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " &
                    "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " &
                    "Where "

        '--- Where clause mit Mitarbeiterkurzzeichen und Rapportnummer.
        strString &= " mMitarbeiter.Kurzzeichen like '" & CmbKurzzeichen.Text.Trim.Replace("'", "''") & "' AND"
        ' The short code is matched with LIKE after doubling single quotes, so wildcard characters
        ' typed in the combo act as patterns. The report number is compared as quoted text.
        strString &= " mRapporte.RapporteNummer = '" & CStr(UneRapNr.Value) & "' AND"
        ' A row matches when its FakturenArt equals either strRapportArt1 or strRapportArt2, and
        ' both values are inserted into the text as they stand.
        strString &= " (mRapporte.FakturenArt = " & strRapportArt1 & " or mRapporte.FakturenArt = " & strRapportArt2 & ")"

        '--- Sort expression in sql format
        strString += " ORDER BY mRapporte.RapporteId DESC"

        ' The result is returned by assigning to the function name.
        SqlStringDataGrid = strString

    End Function

End Class
