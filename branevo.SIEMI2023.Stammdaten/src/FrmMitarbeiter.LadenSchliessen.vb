' Restores and saves the employee form's window position, size and state, the column widths and
' sort order of the employee grid, the widths of the target/actual grid and two filter checkboxes,
' all kept in the current user's registry, and loads the employee list from SQL Server. Load reads
' the settings, or falls back to defaults, then fills the year combo, the employee grid, the
' target/actual grid and the department list in that order. The employee query is built from the
' filter checkbox, the search text and the year combo, so these must hold their values before each
' reload. Closing writes the settings back unless FunkStop vetoes the close. A separate shared
' factory builds a data adapter with insert, update and delete commands for MitarbeiterID and
' Kurzzeichen.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    Private Sub FrmMitarbeiter_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim LeftPos As Integer
        Dim TopPos As Integer
        Dim WidthPos As Integer
        Dim HeightPos As Integer
        Dim WindowStatePos As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfadRegistry As String = gPfadReg
        Dim subKey As RegistryKey

        ' --------------------------------------------------------------------
        ' Fenstergrösse bzw. -Position aus Registry auslesen; gibt es keinen 
        ' Eintrag in der Registry wird die Grösse selbst definiert
        ' --------------------------------------------------------------------
        On Error GoTo DefaultValues
        ' With the handler above active, any runtime error up to FensterSetzen jumps to the
        ' defaults. For example, a failed OpenSubKey leaves subKey as Nothing and the first
        ' GetValue raises one. If no entry exists under SIEMI2023, the second name and path are
        ' tried. If that check also fails, control falls through into DefaultValues.
        If Not FuncRegistry("CurrentUser", "Mitarbeiter", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadRegistry = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "Mitarbeiter", "Left", strSoftware) Then
            subKey = Registry.CurrentUser.OpenSubKey(strPfadRegistry & "Mitarbeiter", True)
            ' A single missing value makes GetValue return Nothing and CInt turns that into 0, so
            ' a key without Width gives a width of 0 rather than the default 950.
            LeftPos = CInt(subKey.GetValue("Left"))
            TopPos = CInt(subKey.GetValue("Top"))
            WidthPos = CInt(subKey.GetValue("Width"))
            HeightPos = CInt(subKey.GetValue("Height"))
            WindowStatePos = CInt(subKey.GetValue("WindowState"))

            ' The indexes match the ten query columns, so 0 is MitarbeiterId and 9 is Status.
            ' Their widths are pinned to 0 here, in the defaults and on save.
            intSpalten(0) = 0
            intSpalten(1) = CInt(subKey.GetValue("Spalte1w"))
            intSpalten(2) = CInt(subKey.GetValue("Spalte2w"))
            intSpalten(3) = CInt(subKey.GetValue("Spalte3w"))
            intSpalten(4) = CInt(subKey.GetValue("Spalte4w"))
            intSpalten(5) = CInt(subKey.GetValue("Spalte5w"))
            intSpalten(6) = CInt(subKey.GetValue("Spalte6w"))
            intSpalten(7) = CInt(subKey.GetValue("Spalte7w"))
            intSpalten(8) = CInt(subKey.GetValue("Spalte8w"))
            intSpalten(9) = 0

            intSpaltenSI(1) = CInt(subKey.GetValue("Spalte1wSI"))
            intSpaltenSI(2) = CInt(subKey.GetValue("Spalte2wSI"))
            intSpaltenSI(3) = CInt(subKey.GetValue("Spalte3wSI"))
            intSpaltenSI(4) = CInt(subKey.GetValue("Spalte4wSI"))
            intSpaltenSI(5) = CInt(subKey.GetValue("Spalte5wSI"))
            intSpaltenSI(6) = CInt(subKey.GetValue("Spalte6wSI"))

            ' The defaults given to GetValue only apply when the value is absent. A stored value
            ' is taken as it is and is checked later in PopulateDataGrid.
            intSortExpression = CShort(subKey.GetValue("SortExpression", 1))
            strSortDirection = CStr(subKey.GetValue("SortDirection", "1"))

            ' The checkbox flags are stored as 1 or 0. A missing value compares as Nothing = 1,
            ' which is False, so the box stays unchecked.
            If (subKey.GetValue("mitGesperrteMitarbeiter") = 1) Then
                CbMitGesp.Checked = True
            Else
                CbMitGesp.Checked = False
            End If

            If (subKey.GetValue("mitGesperrteSollZeiten") = 1) Then
                CbMitGespSollzeit.Checked = True
            Else
                CbMitGespSollzeit.Checked = False
            End If

            subKey.Close()
            subKey = Nothing
            ' Skips the defaults so the values just read are kept.
            GoTo FensterSetzen
        End If

' Reached either when no registry entry exists or after an error. It overwrites every setting,
' including any that were read before the error.
DefaultValues:
        LeftPos = 0
        TopPos = 0
        WidthPos = 950
        HeightPos = 600
        WindowStatePos = 2

        intSpalten(0) = 0
        intSpalten(1) = 100
        intSpalten(2) = 200
        intSpalten(3) = 200
        intSpalten(4) = 200
        intSpalten(5) = 200
        intSpalten(6) = 200
        intSpalten(7) = 75
        intSpalten(8) = 75
        intSpalten(9) = 0

        intSpaltenSI(1) = 75
        intSpaltenSI(2) = 60
        intSpaltenSI(3) = 75
        intSpaltenSI(4) = 75
        intSpaltenSI(5) = 85
        intSpaltenSI(6) = 120

        intSortExpression = 1
        strSortDirection = "1"
        CbMitGesp.Checked = False
        CbMitGespSollzeit.Checked = False

FensterSetzen:
        ' Turns the error handler off so later errors in Load propagate normally instead of
        ' jumping back to the defaults.
        On Error GoTo 0
        Me.Left = LeftPos
        Me.Top = TopPos
        Me.Width = WidthPos
        Me.Height = HeightPos

        ' The codes 0, 1 and 2 are the ones FormClosing writes. A form closed while minimized
        ' reopens minimized, and any other stored number gives Normal.
        Select Case WindowStatePos
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select

        For i As Short = 0 To TabControl1.TabCount - 1
            ' The four array entries are passed as alpha, red, green and blue, in that order.
            TabControl1.TabPages(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next i

        ' Buttons für Standard- bzw. erweiterte Anstellungen nur zeigen wenn Komponente lizenziert
        If gErweiterungAnsaetze Then
            BtnStdAnsaetze.Visible = True
        Else
            BtnStdAnsaetze.Visible = False
        End If

        ' Both day and month are 01, so the parsed date is the same whatever day/month order the
        ' current culture uses.
        dtpLeer = CDate("01.01.1900")

        ' Stays False until the very last step of Load, after all grids and combos have been
        ' filled.
        bolChange = False

        ToolTip1.SetToolTip(BtnDrucken, "Rapporte des Mitarbeiters")
        ' Falls intSpalten(7) zu klein, neu einsetzen, sonst sind die
        ' Status und Datum Felder verschwunden.
        If intSpalten(7) < 75 Then
            intSpalten(7) = 75
            intSpalten(8) = 75
        End If

        ' Visum 1 bzw. Visum 2 (oberes Datum) einblenden
        If gVisum1 Then
            UmeDatumVisum1.Visible = True
            LblDatumVisum1.Visible = True
        Else
            UmeDatumVisum1.Visible = False
            LblDatumVisum1.Visible = False
        End If

        ' Clearing the format flags makes the first populate calls do their one-time setup, which
        ' PopulateDataGrid shows for bolFormatMitarbeiter. PopulateGJahr runs before
        ' PopulateDataGrid because the employee query reads CmbGJahr.Text.
        bolFormatMitarbeiter = False
        bolFormatSollZeit = False
        bolFormatSollIst = False

        ' Combobox für Jahre der Ist-Zeiterfassung füllen
        PopulateGJahr()

        ' DataGrid füllen
        PopulateDataGrid()

        ' Soll-Ist Grid füllen
        PopulateSollIstGrid(0)

        ' Abteilung einlesen
        PopulateAbteilung()

        strModeM = ""
        strTabWoher = "Seite2"

        ' Master-Daten Seite sperren (readonly)
        Seite1Sperren()

        ' Mit Zielführung aktives Control auf Suchfeld Kurzzeichen
        TxtSucheKurzz.Focus()

        bolChange = True
    End Sub

    ''' <summary>
    ''' Saves settings on close. The save is skipped completely when the close is cancelled.
    ''' </summary>
    Private Sub FrmMitarbeiter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim myReg As RegistryKey

        ' When FunkStop returns True the close is cancelled, and neither the registry nor gUeKurzz
        ' is touched.
        If FunkStop() Then
            e.Cancel = True
            Return
        End If

        ' --------------------------------------------------------------------
        ' Farbeinstellungen und Fenstergrössen in Registry eintragen
        ' --------------------------------------------------------------------

        If DataGridMitarbeiter.DisplayLayout.Bands(0).Columns.Count > 0 Then
            ' Reads the widths of columns 0 to 8 and skips index 9, which is written as 0 further
            ' down anyway.
            For i As Integer = 0 To 8
                intSpalten(i) = DataGridMitarbeiter.DisplayLayout.Bands(0).Columns(i).Width
            Next i

            ' Sortieren
            Dim mySortedColumnsCollection As SortedColumnsCollection
            ' Only the first sorted column is kept. For example, a descending sort on Kurzzeichen
            ' (index 2) stores SortExpression 2 and SortDirection "2". A sort on GJahr (index 7)
            ' is stored too, but PopulateDataGrid replaces it with column 1 ascending on the next
            ' load.
            If DataGridMitarbeiter.DisplayLayout.Bands(0).HasSortedColumns Then
                mySortedColumnsCollection = DataGridMitarbeiter.DisplayLayout.Bands(0).SortedColumns
                If mySortedColumnsCollection.Count > 0 Then
                    intSortExpression = CShort(mySortedColumnsCollection(0).Index)
                    If DataGridMitarbeiter.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending Then
                        strSortDirection = "1"
                    Else
                        strSortDirection = "2"
                    End If
                End If
            Else
                intSortExpression = 1
                strSortDirection = "1"
            End If
        End If

        ' Spaltenbreite speichern
        Try
            ' Only NotImplementedException is caught here. Any other exception propagates out of
            ' FormClosing before the registry is written.
            intSpaltenSI(1) = DataGridSollIst.Columns(1).Width
            intSpaltenSI(2) = DataGridSollIst.Columns(2).Width
            intSpaltenSI(3) = DataGridSollIst.Columns(3).Width
            intSpaltenSI(4) = DataGridSollIst.Columns(4).Width
            intSpaltenSI(5) = DataGridSollIst.Columns(5).Width
            intSpaltenSI(6) = DataGridSollIst.Columns(6).Width
        Catch ex As System.NotImplementedException
        End Try

        ' CreateSubKey opens the key or creates it. It always writes under gPfadReg, even when
        ' Load read from the second path, so the next Load finds the primary entry.
        myReg = Registry.CurrentUser.CreateSubKey(gPfadReg & "Mitarbeiter")
        myReg.SetValue("Top", Me.Top)
        myReg.SetValue("Left", Me.Left)
        myReg.SetValue("Width", Me.Width)
        myReg.SetValue("Height", Me.Height)

        If Me.WindowState = FormWindowState.Maximized Then
            myReg.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            myReg.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            myReg.SetValue("WindowState", 2)
        End If

        ' Spalte0w and Spalte9w are written as 0, but Load never reads them back.
        myReg.SetValue("Spalte0w", 0)
        myReg.SetValue("Spalte1w", intSpalten(1))
        myReg.SetValue("Spalte2w", intSpalten(2))
        myReg.SetValue("Spalte3w", intSpalten(3))
        myReg.SetValue("Spalte4w", intSpalten(4))
        myReg.SetValue("Spalte5w", intSpalten(5))
        myReg.SetValue("Spalte6w", intSpalten(6))
        myReg.SetValue("Spalte7w", intSpalten(7))
        myReg.SetValue("Spalte8w", intSpalten(8))
        myReg.SetValue("Spalte9w", 0)

        myReg.SetValue("Spalte1wSI", intSpaltenSI(1))
        myReg.SetValue("Spalte2wSI", intSpaltenSI(2))
        myReg.SetValue("Spalte3wSI", intSpaltenSI(3))
        myReg.SetValue("Spalte4wSI", intSpaltenSI(4))
        myReg.SetValue("Spalte5wSI", intSpaltenSI(5))
        myReg.SetValue("Spalte6wSI", intSpaltenSI(6))
        myReg.SetValue("SortExpression", intSortExpression)
        myReg.SetValue("SortDirection", strSortDirection)

        If CbMitGesp.Checked Then
            myReg.SetValue("mitGesperrteMitarbeiter", 1)
        Else
            myReg.SetValue("mitGesperrteMitarbeiter", 0)
        End If

        If CbMitGespSollzeit.Checked Then
            myReg.SetValue("mitGesperrteSollZeiten", 1)
        Else
            myReg.SetValue("mitGesperrteSollZeiten", 0)
        End If

        myReg.Close()

        gUeKurzz = ""
    End Sub

    ''' <summary>
    ''' Loads the employee grid. The first call places the grid on TabPage1, sizes it and attaches
    ''' its handlers. Because bolFormatMitarbeiter is then set, later calls do not attach the
    ''' handlers twice. Later calls instead record the current widths of columns 0 to 9 before the
    ''' data source is replaced.
    ''' </summary>
    Private Sub PopulateDataGrid()
        Dim cnAdoXX As SqlConnection
        Dim mySda As SqlDataAdapter
        Dim myDs As DataSet
        Dim myCmd As SqlCommand
        Dim myCount As Integer
        ' --------------------------------------------------------------------
        ' DataGridMitarbeiter füllen
        ' --------------------------------------------------------------------

        If Not bolFormatMitarbeiter Then
            ' TabPage1 als aktiv setzen und DataGridMitarbeiter laden
            TabPage1.Select()
            TabPage1.Controls.Add(DataGridMitarbeiter)

            ' Tabellengrösse
            DataGridMitarbeiter.Width = TabPage1.Width - (2 * LblKurzz.Location.X)
            ' The grid is sized from the label's offset inside the tab page. Example: a tab page
            ' of 800 by 500 with LblKurzz at (10, 12) gives a width of 780, a height of 500 - 24 -
            ' 30 = 446 and a location of (10, 42).
            DataGridMitarbeiter.Height = TabPage1.Height - (2 * LblKurzz.Location.Y) - 30
            ' Tabellenposition bezogen auf Mitarbeiter
            DataGridMitarbeiter.Location = New System.Drawing.Point(LblKurzz.Location.X, LblKurzz.Location.Y + 30)

            UltraGridFormatieren(DataGridMitarbeiter, False)

            AddHandler DataGridMitarbeiter.DoubleClick, AddressOf DataGridMitarbeiter_DoubleClick
            AddHandler DataGridMitarbeiter.AfterSelectChange, AddressOf DataGridMitarbeiter_AfterSelectChange
            AddHandler DataGridMitarbeiter.AfterSortChange, AddressOf DataGridMitarbeiter_AfterSortChange

            ' Any saved sort index outside 1 to 6, for example 0 or 7, is replaced by column 1
            ' ascending before the grid is first filled.
            DataGridMitarbeiter.Show()

            ' Sortieren
            If intSortExpression = 0 Or intSortExpression > 6 Then
                ' Ersatz-Sorting
                intSortExpression = 1
                strSortDirection = "1"
            End If

            bolFormatMitarbeiter = True
        Else
            ' Reads ten columns, so when rows exist the grid must have at least ten columns bound.
            If DataGridMitarbeiter.Rows.Count > 0 Then
                For i As Integer = 0 To 9
                    intSpalten(i) = DataGridMitarbeiter.DisplayLayout.Bands(0).Columns(i).Width
                Next i
            End If
        End If


        ' The cleaned text decides whether the LIKE clause is added and also becomes the parameter
        ' value. Example: "AB" is sent as "AB%", which matches AB and ABC.
        TxtSucheKurzz.Text = FncText(TxtSucheKurzz.Text)
        TxtSucheKurzz.Text = TxtSucheKurzz.Text.Trim

        cnAdoXX = New SqlConnection With {
            .ConnectionString = myConnectionString
        }
        cnAdoXX.Open()

        SqlString = SqlStringMitarbeiter()

        mySda = New SqlDataAdapter()
        myDs = New DataSet()
        ' CommandTimeout is in seconds.
        myCmd = New SqlCommand() With {
                .CommandText = SqlString,
                .Connection = cnAdoXX,
                .CommandType = CommandType.Text,
                .CommandTimeout = 3000
        }
        ' Both parameters are always added. When the query text has no matching placeholder, the
        ' value is simply not referenced.
        myCmd.Parameters.AddWithValue("@Kurzzeichen", TxtSucheKurzz.Text.Trim & "%")
        myCmd.Parameters.AddWithValue("@GJahr", CmbGJahr.Text.Trim)

        Try
            mySda.SelectCommand = myCmd
            ' On a DataException or SqlException the message is shown and the method exits,
            ' leaving the previous data source in the grid. Finally closes the connection in every
            ' case. Other exception types propagate.
            mySda.Fill(myDs, "Auswertung")
        Catch myException As DataException
            MsgBox("Fehler beim Einlesen der Rapporte :" & myException.Message)
            Exit Sub
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & myException.Message)
            Exit Sub
        Finally
            cnAdoXX.Close()
        End Try

        mySda.Dispose()
        myCmd.Dispose()
        cnAdoXX.Close()

        ' The whole DataSet is bound, and it holds the single table Auswertung.
        DataGridMitarbeiter.DataSource = myDs

        ' Example: 0 rows give "Keine Einträge gefunden", 1 row gives "1 Eintrag gefunden" and 5
        ' rows give "5 Einträge gefunden".
        myCount = DataGridMitarbeiter.Rows.Count
        If myCount = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf myCount > 1 Then
            ToolStripStatusLabel2.Text = myCount & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = myCount & " Eintrag gefunden"
        End If

        ' FormatDataGrid runs only when there are rows.
        If myCount > 0 Then FormatDataGrid()

        Text = "Mitarbeiter bearbeiten"
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a UNION of two selects that share the same FROM and WHERE in myString1. mySqlString
    ''' selects the IDs of employees that have a SollIst row for the chosen year. The first half
    ''' returns those rows. The second half returns every other matching employee: one row per
    ''' SollIst row of any other year, or a single row with GJahr '0' and Proz 0 when the left join
    ''' finds none. With an empty year combo, the subquery returns every matching ID, so the second
    ''' half is empty. UNION also removes duplicate rows.
    ''' </summary>
    Private Function SqlStringMitarbeiter() As String
        Dim myString1 As String
        Dim myString2 As String
        Dim mySqlString As String

        mySqlString = "Select mMitarbeiter.MitarbeiterId "
        myString1 = " From mMitarbeiter INNER Join mAdressen On mMitarbeiter.AdressenId = mAdressen.AdressenId " &
                    " Left Join mAbteilung On mMitarbeiter.AbteilungId = mAbteilung.AbteilungId " &
                    " Left Join mMitarbeiterSollIst On mMitarbeiter.MitarbeiterId = mMitarbeiterSollIst.MitarbeiterId "

        myString1 = myString1 & " WHERE mMitarbeiter.FirmaId = " & gFirma

        ' When CbMitGesp is unchecked, only rows with Status '0' are listed.
        If Not CbMitGesp.Checked Then
            myString1 = myString1 & " AND mMitarbeiter.Status = '0'"
        End If

        If TxtSucheKurzz.Text.Trim.Length > 0 Then
            myString1 = myString1 & " AND mMitarbeiter.Kurzzeichen like @Kurzzeichen"
        End If

        mySqlString = mySqlString & myString1

        ' Jahr dazu
        If CmbGJahr.Text.Length > 0 Then
            ' The year filter is appended after the shared WHERE, so it narrows only the ID
            ' subquery here and the first half below.
            mySqlString = mySqlString & " AND mMitarbeiterSollIst.GJahr = @GJahr"
        End If

        ' Erster Teil des Unions
        myString2 = "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.AdressenId, mMitarbeiter.Kurzzeichen, "
        myString2 = myString2 & "ISNULL(mAbteilung.AbteilungName,'') as Abteilung, "
        myString2 = myString2 & "mMitarbeiter.Funktion, mAdressen.VorName, mAdressen.Name, "
        myString2 = myString2 & "ISNULL(mMitarbeiterSollIst.GJahr, '0') As GJahr, "
        myString2 = myString2 & "ISNULL(mMitarbeiterSollIst.Anstellung, 0) as Proz, "
        myString2 = myString2 & "mMitarbeiter.Status "

        myString2 = myString2 & myString1

        ' Jahr dazu
        If CmbGJahr.Text.Length > 0 Then
            myString2 = myString2 & " AND mMitarbeiterSollIst.GJahr = @GJahr"
        End If

        myString2 = myString2 & " union "

        ' Zweiter Teil, Mitarbeiter ohne ein Jahr.
        myString2 = myString2 & "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.AdressenId, mMitarbeiter.Kurzzeichen, "
        myString2 = myString2 & "ISNULL(mAbteilung.AbteilungName,'') as Abteilung, "
        myString2 = myString2 & "mMitarbeiter.Funktion, mAdressen.VorName, mAdressen.Name, "
        myString2 = myString2 & "ISNULL(mMitarbeiterSollIst.GJahr, '0') As GJahr, "
        myString2 = myString2 & "ISNULL(mMitarbeiterSollIst.Anstellung, 0) as Proz, "
        myString2 = myString2 & "mMitarbeiter.Status "
        myString2 = myString2 & myString1
        ' The subquery carries the same company, status and search filters, so an employee appears
        ' in only one half for a given year.
        myString2 = myString2 & " and mMitarbeiter.MitarbeiterId not in (" & mySqlString & ")"

        ' Only the combined statement is returned. mySqlString is used solely as the NOT IN
        ' subquery.
        SqlStringMitarbeiter = myString2

    End Function

    ''' <summary>
    ''' A shared factory that does not depend on any form state. The adapter maps only the
    ''' MitarbeiterID and Kurzzeichen columns of mMitarbeiter. The connection is not opened here,
    ''' because the adapter opens and closes a closed connection itself during Fill and Update.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(connection As SqlConnection) As SqlDataAdapter

        ' Mit den Daten der DataTable "mMitarbeiter" initialisieren

        Dim sqlAdapter As SqlDataAdapter =
            New SqlDataAdapter

        ' AddWithKey makes Fill load the primary key as well, so rows can be found by
        ' MitarbeiterID when changes are written back.
        sqlAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Select-Anweisung
        sqlAdapter.SelectCommand = New SqlCommand(
        "SELECT MitarbeiterID, Kurzzeichen FROM mMitarbeiter",
            connection)

        Dim cmd As SqlCommand

        ' Insert-Kommando
        cmd = New SqlCommand(
        "INSERT INTO mMitarbeiter (MitarbeiterID, Kurzzeichen) VALUES (@MitarbeiterID, @Kurzzeichen)",
            connection)
        ' The fourth argument is the source column, so on Update each parameter takes its value
        ' from that column of the current row.
        cmd.Parameters.Add("@MitarbeiterID", SqlDbType.Int, 4, "MitarbeiterID")
        cmd.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 50, "Kurzzeichen")

        sqlAdapter.InsertCommand = cmd

        ' Update-Kommando
        cmd = New SqlCommand(
        "UPDATE mMitarbeiter SET MitarbeiterID = @MitarbeiterID, Kurzzeichen = @Kurzzeichen WHERE MitarbeiterID = @oldMitarbeiterID",
            connection)
        cmd.Parameters.Add("@MitarbeiterID", SqlDbType.Int, 4, "MitarbeiterID")
        cmd.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 50, "Kurzzeichen")

        ' The Original version makes the WHERE clause target the row as it was loaded. Example: a
        ' row whose MitarbeiterID changes from 5 to 7 runs SET MitarbeiterID = 7 WHERE
        ' MitarbeiterID = 5.
        Dim parameter As SqlParameter = cmd.Parameters.Add("@oldMitarbeiterID", SqlDbType.Int, 4, "MitarbeiterID")
        parameter.SourceVersion = DataRowVersion.Original

        sqlAdapter.UpdateCommand = cmd

        ' Delete-Kommando
        cmd = New SqlCommand(
        "DELETE FROM mMitarbeiter WHERE MitarbeiterID = @MitarbeiterID",
        connection)

        ' A deleted row has only its original values, so the key must be read with
        ' DataRowVersion.Original. Reading the Current version of a deleted row throws.
        parameter = cmd.Parameters.Add("@MitarbeiterID", SqlDbType.Int, 4, "MitarbeiterID")
        parameter.SourceVersion = DataRowVersion.Original

        sqlAdapter.DeleteCommand = cmd

        Return sqlAdapter

    End Function

End Class
