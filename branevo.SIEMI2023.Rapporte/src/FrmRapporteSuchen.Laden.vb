' Provides the report search window: its Load handler restores window geometry, grid column
' widths, sort column and direction, and a checkbox state from the current user's registry, or
' falls back to fixed defaults. It then adapts the project labels to the global settings and fills
' the employee, project and service pick lists. PopulateDataGrid builds a filtered SELECT from the
' search fields, fills a DataTable bound to the grid, and reports the hit count in the status bar.
' FormClosing reads the widths and sort back from the grid and writes them to the registry. Load,
' the searches and the close all share intSpalten, intSortExpression and strSortDirection.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

#Region " "

#End Region

#Region " Form "

    Private Sub FrmRapporteSuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim iLeft, iTop, iWidth, iHeight, iWindowState As Integer
        Dim mySoftware As String = gSoftware
        Dim myReg As String = gPfadReg

        ' Any failure while reading the registry, such as a missing value or one that cannot be
        ' converted to Integer, jumps to L0, so the form then opens with the defaults below.
        On Error GoTo L0

        ' If the current software key has no stored Left value, the values are read from the
        ' alternate key path instead. FormClosing always writes to gPfadReg, so after the first
        ' close the next start reads the current key.
        If FuncRegistry("CurrentUser", "RapporteSuchen", "Left", gSoftware) = False Then
            mySoftware = gSoftwareVV
            myReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "RapporteSuchen", "Left", mySoftware) Then

            Dim myReg1 As RegistryKey = Registry.CurrentUser.OpenSubKey(myReg & "RapporteSuchen", True)

            iLeft = myReg1.GetValue("Left")
            iTop = myReg1.GetValue("Top")
            iWidth = myReg1.GetValue("Width")
            iHeight = myReg1.GetValue("Height")
            iWindowState = myReg1.GetValue("WindowState")

            ' Indices 0 to 18 are the 19 grid columns. PopulateDataGrid and FormClosing read the
            ' same 19 widths back from band 0.
            intSpalten(0) = myReg1.GetValue("Spalte0w")
            intSpalten(1) = myReg1.GetValue("Spalte1w")
            intSpalten(2) = myReg1.GetValue("Spalte2w")
            intSpalten(3) = myReg1.GetValue("Spalte3w")
            intSpalten(4) = myReg1.GetValue("Spalte4w")
            intSpalten(5) = myReg1.GetValue("Spalte5w")
            intSpalten(6) = myReg1.GetValue("Spalte6w")
            intSpalten(7) = myReg1.GetValue("Spalte7w")
            intSpalten(8) = myReg1.GetValue("Spalte8w")
            intSpalten(9) = myReg1.GetValue("Spalte9w")
            intSpalten(10) = myReg1.GetValue("Spalte10w")
            intSpalten(11) = myReg1.GetValue("Spalte11w")
            intSpalten(12) = myReg1.GetValue("Spalte12w")
            intSpalten(13) = myReg1.GetValue("Spalte13w")
            intSpalten(14) = myReg1.GetValue("Spalte14w")
            intSpalten(15) = myReg1.GetValue("Spalte15w")
            intSpalten(16) = myReg1.GetValue("Spalte16w")
            intSpalten(17) = myReg1.GetValue("Spalte17w")
            intSpalten(18) = myReg1.GetValue("Spalte18w")

            ' With no stored sort, the column is 0 and the direction is "2". Column 0 is later
            ' turned into the date sort on the first search.
            intSortExpression = myReg1.GetValue("SortExpression", 0)
            strSortDirection = myReg1.GetValue("SortDirection", "2")

            If myReg1.GetValue("nurStd") = 1 Then
                CbnurStd.Checked = True
            Else
                CbnurStd.Checked = False
            End If

            myReg1.Close()
            myReg1 = Nothing

            ' Skips the defaults block so the registry values just read are kept.
            GoTo L1

        End If

L0:
        'Default-Werte

        iLeft = 0
        iTop = 0
        iWidth = 800
        iHeight = 600

        gxRapporteBearbeiten = 0
        gyRapporteBearbeiten = 0

        ' Any value other than 0 opens the form in Normal state. FormClosing stores 0 for
        ' Maximized and 2 otherwise, so this default opens a normal 800x600 window.
        iWindowState = 2

        intSpalten(0) = 70 'Datum
        intSpalten(1) = 75 'Rapporte Nr
        intSpalten(2) = 200
        intSpalten(3) = 100
        intSpalten(4) = 50
        intSpalten(5) = 50
        intSpalten(6) = 200
        intSpalten(7) = 35
        intSpalten(8) = 50
        intSpalten(9) = 50
        intSpalten(10) = 50
        intSpalten(11) = 20
        intSpalten(12) = 5
        intSpalten(13) = 5
        intSpalten(14) = 70 'Erfasst am
        intSpalten(15) = 200 'Bemerkung
        intSpalten(16) = 200 'Kommentar
        intSpalten(17) = 50 'Kurzz
        intSpalten(18) = 50 'Rapportnr

        CbnurStd.Checked = False

L1:
        ' Drops a stored position that is far off the window's size, for example from a monitor no
        ' longer attached. With width 800, a left value of 1700 exceeds 1600 and becomes 0, while
        ' 1500 is kept.
        If iLeft > (2 * iWidth) Then
            iLeft = 0
        End If

        If iTop > (2 * iHeight) Then
            iTop = 0
        End If

        Left = iLeft
        Top = iTop
        Width = iWidth
        Height = iHeight

        If iWindowState = 0 Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If

        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        LblProjekt.Text = gProjektBezeichnungEZ
        LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."

        ToolTip1.SetToolTip(btnProSuchen, gProjektBezeichnungEZ & " suchen")

        ' With project numbers active, the number combo comes first in the tab order and is shown
        ' with the highlight colour. Otherwise it is hidden, the code label takes the highlight,
        ' and the search button moves to where the number label stood.
        If gProjektNrAktiv Then

            CmbProjekteCode.TabIndex = 1
            CmbProjekteNummer.TabIndex = 0
            LblProjektNr.Visible = True
            CmbProjekteNummer.Visible = True
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbProjekteCode.TabIndex = 0
            CmbProjekteNummer.TabIndex = 105
            LblProjektNr.Visible = False
            CmbProjekteNummer.Visible = False
            LblProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            btnProSuchen.Left = LblProjektNr.Left

        End If

        ' A year value of 0 hides the year field. Its filter in PopulateDataGrid only applies when
        ' the field holds text.
        If gRapportJahr = 0 Then
            TxtRapJahr.Visible = False
            lblRapJahr.Visible = False
        Else
            lblRapJahr.Text = gRapportZusatz
        End If

        ' bolChange stays False while the pick lists are filled and the date pickers cleared. It
        ' is set True only at the end of Load.
        bolChange = False

        PopulateMitarbeiter()
        PopulateProjekte()
        PopulateLeistungen()

        DialogResult = DialogResult.None

        ' Clearing both pickers makes IsDate false in PopulateDataGrid, so no date filter applies
        ' until the user picks a date.
        DtpVonDat.Value = Nothing
        DtpBisDat.Value = Nothing

        If gProjektNrAktiv Then
            CmbProjekteNummer.Focus()
        Else
            CmbProjekteCode.Focus()
        End If

        ' Forces the next PopulateDataGrid call to place, format and wire up the grid once.
        bolFormatDataGrid = False
        bolChange = True

        gRapporteIdF = 0

    End Sub

    Private Sub FrmRapporteSuchen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim bolSave As Boolean = True

        Try

            ' Widths and sort are taken from the grid only when it has rows. Otherwise the values
            ' from Load or the last search are written back unchanged.
            If DataGridRapport.Rows.Count > 0 Then

                For i = 0 To 18
                    intSpalten(i) = DataGridRapport.DisplayLayout.Bands(0).Columns(i).Width
                Next

                ' Only the first sorted column is remembered. "1" stands for ascending and "2" for
                ' anything else, the same encoding PopulateDataGrid uses when it rereads the grid.
                If DataGridRapport.DisplayLayout.Bands(0).HasSortedColumns Then

                    Dim Sortcollection As SortedColumnsCollection
                    Sortcollection = DataGridRapport.DisplayLayout.Bands(0).SortedColumns

                    If Sortcollection.Count > 0 Then
                        intSortExpression = Sortcollection(0).Index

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

            End If

        Catch ex1 As DataException
            ' A DataException while reading the grid layout skips saving the widths, sort and
            ' checkbox. The window position below is still written.
            bolSave = False
        End Try

        Dim myReg As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapporteSuchen", True)

        ' Position and size are stored only for a normal window, so a maximized close keeps the
        ' last normal bounds for the next restore. The same applies to the stored start position
        ' of the edit form.
        If WindowState = FormWindowState.Maximized Then
            myReg.SetValue("WindowState", 0)
        Else
            myReg.SetValue("WindowState", 2)
            myReg.SetValue("Top", Top)
            myReg.SetValue("Left", Left)
            myReg.SetValue("Width", Width)
            myReg.SetValue("Height", Height)

            'Speicherung vom letzten gewählten Formularstartposition in Rapporte bearbeiten
            myReg.SetValue("LeftRB", gxRapporteBearbeiten)
            myReg.SetValue("TopRB", gyRapporteBearbeiten)

        End If

        If bolSave Then

            myReg.SetValue("Spalte0w", intSpalten(0))
            myReg.SetValue("Spalte1w", intSpalten(1))
            myReg.SetValue("Spalte2w", intSpalten(2))
            myReg.SetValue("Spalte3w", intSpalten(3))
            myReg.SetValue("Spalte4w", intSpalten(4))
            myReg.SetValue("Spalte5w", intSpalten(5))
            myReg.SetValue("Spalte6w", intSpalten(6))
            myReg.SetValue("Spalte7w", intSpalten(7))
            myReg.SetValue("Spalte8w", intSpalten(8))
            myReg.SetValue("Spalte9w", intSpalten(9))
            myReg.SetValue("Spalte10w", intSpalten(10))
            myReg.SetValue("Spalte11w", intSpalten(11))
            myReg.SetValue("Spalte12w", intSpalten(12))
            myReg.SetValue("Spalte13w", intSpalten(13))
            myReg.SetValue("Spalte14w", intSpalten(14))
            myReg.SetValue("Spalte15w", intSpalten(15))
            myReg.SetValue("Spalte16w", intSpalten(16))
            myReg.SetValue("Spalte17w", intSpalten(17))
            myReg.SetValue("Spalte18w", intSpalten(18))

            myReg.SetValue("SortExpression", intSortExpression)
            myReg.SetValue("SortDirection", strSortDirection)
            If CbnurStd.Checked Then
                myReg.SetValue("nurStd", 1)
            Else
                myReg.SetValue("nurStd", 0)
            End If

        End If

        myReg.Close()

        ' The grid is disposed explicitly here. PopulateDataGrid adds it to PanelSuche at run
        ' time.
        DataGridRapport.Dispose()

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Abort lets the caller tell an explicit close apart from the None that Load and
        ' PopulateDataGrid set.
        DialogResult = DialogResult.Abort
        Close()
    End Sub

#End Region

#Region " Populate "

    ''' <summary>
    ''' Fills the employee code combo with the codes of active employees (Status '0') of the current
    ''' firm, in alphabetical order.
    ''' </summary>
    Private Sub PopulateMitarbeiter()

        Dim MyConnection As New SqlConnection
        Dim MyCommand As New SqlCommand
        Dim MyReader As SqlDataReader

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SqlString += " AND Status='0'"
        SqlString += " ORDER BY Kurzzeichen"

        MyConnection.ConnectionString = myConnectionString
        ' The connection is opened outside the Try, so a failure to open reaches the caller
        ' instead of the message box below.
        MyConnection.Open()

        Try

            MyCommand.Connection = MyConnection

            MyCommand.CommandText = SqlString

            MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            MyReader = MyCommand.ExecuteReader

            CmbKurzzeichen.Items.Clear()
            ' The blank first entry is index 0. PopulateDataGrid treats SelectedIndex 0 as no
            ' employee filter.
            CmbKurzzeichen.Items.Add("")

            Do While MyReader.Read

                ' When only the user's own data may be shown, the list gets just the entry whose
                ' trimmed code equals gKurzz, besides the blank one.
                If gEigeneDaten Then
                    If MyReader.GetString(0).Trim = gKurzz Then
                        CmbKurzzeichen.Items.Add(MyReader.GetString(0))
                    End If
                Else
                    CmbKurzzeichen.Items.Add(MyReader.GetString(0))
                End If

            Loop

            MyReader.Close()

        Catch ex As SqlException

            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")

        End Try

        MyCommand.Dispose()

        MyConnection.Close()
        MyConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the search query from SqlStringDataGrid plus one AND clause per filled search field,
    ''' loads the result into the grid, greys out flagged rows, and selects the first row.
    ''' </summary>
    Private Sub PopulateDataGrid()

        ' The first call after Load places the grid in the panel, formats it and attaches the
        ' event handlers. The flag keeps later searches from attaching the handlers a second time.
        If Not bolFormatDataGrid Then

            PanelSuche.Select()
            PanelSuche.Controls.Add(DataGridRapport)
            DataGridRapport.Width = Width - 4
            DataGridRapport.Height = Height - 4
            DataGridRapport.Location = New System.Drawing.Point(2, 2)

            UltraGridFormatieren(DataGridRapport, False)

            AddHandler DataGridRapport.DoubleClick, AddressOf Me.DataGridRapport_DoubleClick

            AddHandler DataGridRapport.AfterSelectChange, AddressOf Me.DataGridRapport_AfterSelectChange
            AddHandler DataGridRapport.AfterSortChange, AddressOf DataGridRapport_AfterSortChange

            'wenn der User noch keinen Sort gewählt hat, wird der Sortierbegriff auf „Datum DESC“ gesetzt
            'intSortExpression = 1 (entspricht gegenwärtig Rapporte.RapporteDatum)
            'strSortDirection = DESC

            DataGridRapport.Show()

            ' A stored sort column of 0 means no sort was chosen yet. It becomes column 1 with
            ' direction "DESC".
            If intSortExpression = 0 Then
                intSortExpression = 1
                strSortDirection = "DESC"
            End If

            bolFormatDataGrid = True

        Else

            ' On repeat searches the user's current column widths and sort are captured before the
            ' DataSource is replaced, so FormClosing can store them even if the new result is
            ' empty.
            For i = 0 To 18
                intSpalten(i) = DataGridRapport.DisplayLayout.Bands(0).Columns(i).Width
            Next

            If DataGridRapport.DisplayLayout.Bands(0).HasSortedColumns Then

                Dim Sortcollection As SortedColumnsCollection
                Sortcollection = DataGridRapport.DisplayLayout.Bands(0).SortedColumns

                If Sortcollection.Count > 0 Then

                    intSortExpression = Sortcollection(0).Index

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

        End If

        SqlString = SqlStringDataGrid()

        Dim SqlParameterListe As New List(Of SqlParameter)

        ' Each filled date picker adds one bound, and they are passed as parameters. Only a Von
        ' date gives RapporteDatum >= Von, and both dates give an inclusive range.
        If IsDate(DtpVonDat.Value) And IsDate(DtpBisDat.Value) Then
            SqlString += " AND (mRapporte.RapporteDatum >= @VonDat and" & " mRapporte.RapporteDatum <= @BisDat) "
            SqlParameterListe.Add(New SqlParameter("@VonDat", CDate(DtpVonDat.Value)))
            SqlParameterListe.Add(New SqlParameter("@BisDat", CDate(DtpBisDat.Value)))
        ElseIf IsDate(DtpVonDat.Value) Then
            SqlString += " AND (mRapporte.RapporteDatum >= @VonDat) "
            SqlParameterListe.Add(New SqlParameter("@VonDat", CDate(DtpVonDat.Value)))
        ElseIf IsDate(DtpBisDat.Value) Then
            SqlString += " AND (mRapporte.RapporteDatum <= @BisDat) "
            SqlParameterListe.Add(New SqlParameter("@BisDat", CDate(DtpBisDat.Value)))
        End If

        Dim VonLst, BisLst As Integer

        ' Applies only when both combo texts start with six digits. Those digits are cast to
        ' Integer and written straight into the SQL. For example, "100200 Text" to "100299 Text"
        ' gives LeistungenCode between 100200 and 100299.
        If (IsNumeric(Strings.Left(CmbVonLst.Text, 6))) And (IsNumeric(Strings.Left(CmbBisLst.Text, 6))) Then

            VonLst = Strings.Left(CmbVonLst.Text, 6)
            BisLst = Strings.Left(CmbBisLst.Text, 6)

            SqlString = SqlString & " AND (mLeistungen.LeistungenCode >= " & VonLst & " AND mLeistungen.LeistungenCode<= " & BisLst & ")"

        End If

        If uneRapId.Value > 0 Then
            SqlString = SqlString & " AND mRapporte.RapporteId = " & uneRapId.Value
        End If

        If TxtRapJahr.Text.Trim.Length > 0 Then
            SqlString += " AND mRapporte.Jahr = @Jahr"
            SqlParameterListe.Add(New SqlParameter("@Jahr", TxtRapJahr.Text.Trim))
        End If

        ' Math.Abs makes negative quantities filter as well. Only 0 means no quantity filter.
        If Math.Abs(UneAnzahl.Value) > 0 Then
            SqlString = SqlString & " AND mRapporte.Anzahl = " & UneAnzahl.Value
        End If

        If TxtKommentar.Text.Trim.Length > 0 Then

            ' The comment text is split on "%" and every piece must appear somewhere in the
            ' comment, each wrapped in "%" wildcards. For example, "Bau%Dach" binds @Kommentar0 =
            ' "%Bau%" and @Kommentar1 = "%Dach%", joined by AND.
            Dim MyArray() As String = Split(TxtKommentar.Text.Trim, "%")

            If MyArray.Length > 0 Then

                SqlString += " AND (mRapporte.Kommentar like "
                SqlString += "@Kommentar0"
                SqlParameterListe.Add(New SqlParameter("@Kommentar0", "%" & MyArray(0) & "%"))

                If MyArray.Length > 1 Then
                    For Y As Int16 = 0 To MyArray.Length - 1
                        SqlString += " AND mRapporte.Kommentar like "
                        SqlString += "@Kommentar" & Y
                        If Y > 0 Then
                            SqlParameterListe.Add(New SqlParameter("@Kommentar" & Y, "%" & MyArray(Y) & "%"))
                        End If
                    Next Y
                End If

                SqlString += ")"

            End If

        End If

        If TxtBemerkung.Text.Trim.Length > 0 Then

            ' Same splitting and parameter naming as for Kommentar, applied to Bemerkung with the
            ' @Bemerkung parameters.
            Dim MyArray() As String = Split(TxtBemerkung.Text.Trim, "%")

            If MyArray.Length > 0 Then

                SqlString += " AND (mRapporte.Bemerkung like "
                SqlString += "@Bemerkung0"
                SqlParameterListe.Add(New SqlParameter("@Bemerkung0", "%" & MyArray(0) & "%"))

                If MyArray.Length > 1 Then
                    For Y As Int16 = 0 To MyArray.Length - 1
                        SqlString += " AND mRapporte.Bemerkung like "
                        SqlString += "@Bemerkung" & Y
                        If Y > 0 Then
                            SqlParameterListe.Add(New SqlParameter("@Bemerkung" & Y, "%" & MyArray(Y) & "%"))
                        End If
                    Next Y
                End If

                SqlString += ")"

            End If

        End If

        ' Index 0 is the blank entry. When it is chosen and only the user's own data is allowed,
        ' the filter falls back to gKurzz, so that restriction applies even with an empty combo.
        If CmbKurzzeichen.SelectedIndex > 0 Then
            SqlString += " AND mMitarbeiter.Kurzzeichen = @Kurzzeichen"
            SqlParameterListe.Add(New SqlParameter("@Kurzzeichen", CmbKurzzeichen.Text.Trim))
        ElseIf gEigeneDaten Then
            SqlString = SqlString & " AND mMitarbeiter.Kurzzeichen = @Kurzzeichen"
            SqlParameterListe.Add(New SqlParameter("@Kurzzeichen", gKurzz))
        End If

        ' Any selected project, index 0 included, filters on its code text.
        If CmbProjekteCode.SelectedIndex >= 0 Then
            SqlString += " AND mProjekte.ProjekteCode = @ProjekteCode"
            SqlParameterListe.Add(New SqlParameter("@ProjekteCode", CmbProjekteCode.Text.Trim))
        End If

        ' The radio buttons pick FakturenArt 8 or 9. With neither chosen, only values below 3 are
        ' listed.
        If RbAufgaben.Checked Then
            SqlString += " AND mRapporte.FakturenArt = 8 "
        ElseIf RbBudget.Checked Then
            SqlString += " AND mRapporte.FakturenArt = 9 "
        Else
            SqlString += " AND mRapporte.FakturenArt < 3 "
        End If

        Dim MyConnection As New SqlConnection
        Dim MyCommand As New SqlCommand
        Dim DataReader As SqlDataReader
        Dim TempDataAdapter As SqlDataAdapter

        MyConnection.ConnectionString = myConnectionString

        MyConnection.Open()

        Try

            TempDataAdapter = New SqlDataAdapter

            Dim DataAdapter As SqlDataAdapter = CreateSqlDataAdapter(MyConnection)

            DataAdapter.SelectCommand.CommandText = SqlString
            DataAdapter.SelectCommand.Parameters.AddRange(SqlParameterListe.ToArray)
            ' After this reader runs, the select command's connection is closed. DataAdapter.Fill
            ' opens a closed connection for the duration of the fill and closes it again.
            DataReader = DataAdapter.SelectCommand.ExecuteReader()
            DataAdapter.SelectCommand.Connection.Close()

            Dim MyTable As New DataTable
            MyTable.Locale = System.Globalization.CultureInfo.InvariantCulture

            ' The table is bound to the grid before Fill, so the grid rows exist when the loop
            ' below reads them by the count Fill returns.
            DataGridRapport.DataSource = MyTable
            Dim iRowCount As Integer = DataAdapter.Fill(MyTable)

            For i As Integer = 0 To iRowCount - 1

                ' Rows whose column 11 holds a value above 0 are shown in grey italics.
                If DataGridRapport.DisplayLayout.Rows(i).Cells(11).Value > 0 Then
                    DataGridRapport.DisplayLayout.Rows(i).CellAppearance.FontData.Italic = DefaultableBoolean.True
                    DataGridRapport.DisplayLayout.Rows(i).CellAppearance.ForeColor = Color.Gray
                End If

            Next

            ' The status text uses no hits, the singular for exactly one row, and the plural for
            ' more.
            If iRowCount = 0 Then
                StatusBarPanel2.Text = "Keine Einträge gefunden"
            ElseIf iRowCount > 1 Then
                StatusBarPanel2.Text = CStr(iRowCount) & " Einträge gefunden"
            Else
                StatusBarPanel2.Text = CStr(iRowCount) & " Eintrag gefunden"
            End If

            MyConnection.Close()

            FormatDataGrid()

            ' The first row becomes active after each search. An empty result resets gRapporteIdF
            ' to 0, as Load does.
            If DataGridRapport.Rows.Count > 0 Then
                objRow = DataGridRapport.Rows(0)
                DataGridRapport.ActiveRow = objRow
            Else
                gRapporteIdF = 0
            End If

            DataGridRapport.Refresh()

        Catch ex As SqlException

            MsgBox("Fehler beim Öffnen der Suche " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            MyConnection.Close()

        End Try

        ' Resets the result so that running a search does not close the dialog.
        DialogResult = DialogResult.None

    End Sub

#End Region

End Class
