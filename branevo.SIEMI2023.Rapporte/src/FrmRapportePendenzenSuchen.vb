' Shows a search dialog for Pendenzen (task list entries) with filters for project code or number,
' employee code, kind, status, deadline range, year and text. The dialog returns the chosen row's
' id and employee code through public fields, with DialogResult OK. On Load it reads window
' bounds, column widths, sort and column visibility flags from the current user's registry;
' Closing writes them back. The filter lists come from SQL Server, and each search builds a
' parameterized query in SqlStringPendenzenListe. That query fills an UltraGrid created in code,
' which FormatDataGridPendenzenListe then captions, sizes, hides and colours by column position.
' bolChange gates the project-code selection handler, the Leave handlers and column-width capture,
' and bolFormatDataGrid decides whether the next fill sets the grid up again.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports UltraWinGrid = Infragistics.Win.UltraWinGrid
Imports HAlign = Infragistics.Win.HAlign
Imports VAlign = Infragistics.Win.VAlign
Imports DefaultableBoolean = Infragistics.Win.DefaultableBoolean
Public Class FrmRapportePendenzenSuchen
    ''' <summary>
    ''' Loaded from the registry value "Kurzzeichen" to preselect CmbKurzzeichen. After a row is
    ''' chosen it holds that row's cell 3 (M.Kurzzeichen) for the caller.
    ''' </summary>
    Public strKurzzeichen As String
    ''' <summary>
    ''' Written to and read from the registry value "SortPro". LblProjektNr_Click switches it to
    ''' "pronr". Nothing in this class reads it while building the query.
    ''' </summary>
    Public strSortPro As String
    ''' <summary>
    ''' Set to cell 0 (L.PendenzenListeId) of the active row just before DialogResult becomes OK, so
    ''' callers should read it only after an OK result.
    ''' </summary>
    Public intPendId As Integer
    ''' <summary>
    ''' The declared upper bound 27 gives 28 slots, but only indices 0 to 26 are filled, applied and
    ''' saved, one per SELECT column. These are the widths FormatDataGridPendenzenListe applies and
    ''' Closing persists as Spalte0w to Spalte26w.
    ''' </summary>
    Private ReadOnly intSpalten(27) As Integer
    ''' <summary>
    ''' Index of the sorted grid column. It is restored from the registry, reset to 0 on first grid
    ''' setup when it lies outside 0 to 17, and taken from the first sorted column on Closing.
    ''' </summary>
    Private intSortExpression As Short
    ''' <summary>
    ''' "1" means ascending and "2" means descending. Any other value is reset to "2" on first grid
    ''' setup.
    ''' </summary>
    Private strSortDirection As String
    ''' <summary>
    ''' Shared text buffer for the queries in PopulateMitarbeiter, PopulatePendenzArten and
    ''' SqlStringPendenzenListe. PopulateProjekte uses its own local of the same name instead.
    ''' </summary>
    Private SqlString As String
    ''' <summary>
    ''' While False, CmbProjekteCode_SelectionChanged, both Leave handlers that check it and the
    ''' column-width capture do nothing. Load, btnSuchen_Click and FormatDataGridPendenzenListe turn
    ''' it off around work that changes selections or layout.
    ''' </summary>
    Private bolChange As Boolean = False
    ''' <summary>
    ''' Tab index of the project combo that was left last, recorded by the Leave handlers through
    ''' late binding on sender.
    ''' </summary>
    Private intLastField As Integer = 0
    Private strAktion As String = ""
    ''' <summary>
    ''' First grid row, made active after each search so BtnWahl and a double click have a row to
    ''' take.
    ''' </summary>
    Private objRow As UltraWinGrid.UltraGridRow
    Private ScrollRegion As UltraWinGrid.RowScrollRegion
    ''' <summary>
    ''' Column visibility flags, one per optional grid column, each mirrored into a context-menu
    ''' item by AnzeigeAnpassen. A False flag hides its column in FormatDataGridPendenzenListe. The
    ''' flags are stored in the registry under their names with a leading underscore.
    ''' </summary>
    Private bolVerantwortlich As Boolean = True
    Private bolAbteilung As Boolean = True
    Private bolKommentar As Boolean = True
    Private bolBemerkungen As Boolean = True
    Private bolJahr As Boolean = True
    Private bolFallNummer As Boolean = True
    Private bolDatumEingang As Boolean = True
    Private bolDatumNeu As Boolean = True
    Private bolDatumErfasst As Boolean = True
    Private bolDatumFristIntern As Boolean = True
    Private bolDauer As Boolean = True
    Private bolProzentErledigt As Boolean = True
    Private bolPrioritaet As Boolean = True
    Private bolMonat1 As Boolean = True
    Private bolMonat2 As Boolean = True
    Private bolWiederholungAnzMte As Boolean = True
    Private bolAnzeigeTageVorher As Boolean = True
    Private bolAusblendenNachTage As Boolean = True
    Private bolGeaendert As Boolean = True

    ''' <summary>
    ''' Built in code rather than on the form. PopulateDataGridPendenzen adds it to PanelSuche on
    ''' first setup, and Closing disposes it after reading its layout.
    ''' </summary>
    Private ReadOnly DataGridPendenzen As New UltraWinGrid.UltraGrid
    ''' <summary>
    ''' False makes the next PopulateDataGridPendenzen repeat grid setup: panel placement,
    ''' formatting, event wiring and sort clamping. Load and every column toggle clear it.
    ''' </summary>
    Private bolFormatDataGrid As Boolean = False
    ''' <summary>
    ''' Rebuilt on every search by SqlStringPendenzenListe and copied into the select command. It
    ''' holds at most one parameter per name.
    ''' </summary>
    Private ReadOnly SqlParameterListe As New List(Of SqlParameter)

    ''' <summary>
    ''' Restores layout and settings, fills the three lookup combos, prepares the status combo and
    ''' syncs the menu checks before enabling selection-driven searching.
    ''' </summary>
    Private Sub FrmRapportePendenzenSuchen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim Top As Integer
        Dim Left As Integer
        Dim Height As Integer
        Dim Width As Integer
        Dim intRegWindowState As Integer
        ' Start with the current registry location. The next check switches to the alternate
        ' location when the current one has no stored layout yet.
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim regKey As Microsoft.Win32.RegistryKey

        ' A runtime error here, for example a registry value that cannot be converted, jumps to
        ' L0. The defaults below are then applied and loading continues from there.
        On Error GoTo L0
        If Not FuncRegistry("CurrentUser", "PendenzenSuchen", "Left", "SIEMI2023") Then 'das Programm hat noch keinen Registry-Einträge für geladene Daten (Kopie der aktuell gleichnamigen Option)(gespiegelte Funktionalität wie unter "Sachbearbeiter Online")
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' GetValue without a default returns Nothing for a missing value, and VB turns that into 0
        ' for the widths and False for the flags. A stored layout with a missing "_Kommentar"
        ' therefore hides the Kommentar column.
        If FuncRegistry("CurrentUser", "PendenzenSuchen", "Left", strSoftware) Then 'das Programm hat einen Registry-Eintrag
            ' When values were read from the alternate path, Closing still writes them under
            ' gPfadReg, so the next start finds them in the current location.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "PendenzenSuchen", True)
            Left = regKey.GetValue("Left")
            Top = regKey.GetValue("Top")
            Width = regKey.GetValue("Width")
            Height = regKey.GetValue("Height")
            intRegWindowState = regKey.GetValue("WindowState")
            intSpalten(0) = regKey.GetValue("Spalte0w")
            intSpalten(1) = regKey.GetValue("Spalte1w")
            intSpalten(2) = regKey.GetValue("Spalte2w")
            intSpalten(3) = regKey.GetValue("Spalte3w")
            intSpalten(4) = regKey.GetValue("Spalte4w")
            intSpalten(5) = regKey.GetValue("Spalte5w")
            intSpalten(6) = regKey.GetValue("Spalte6w")
            intSpalten(7) = regKey.GetValue("Spalte7w")
            intSpalten(8) = regKey.GetValue("Spalte8w")
            intSpalten(9) = regKey.GetValue("Spalte9w")
            intSpalten(10) = regKey.GetValue("Spalte10w")
            intSpalten(11) = regKey.GetValue("Spalte11w")
            intSpalten(12) = regKey.GetValue("Spalte12w")
            intSpalten(13) = regKey.GetValue("Spalte13w")
            intSpalten(14) = regKey.GetValue("Spalte14w")
            intSpalten(15) = regKey.GetValue("Spalte15w")
            intSpalten(16) = regKey.GetValue("Spalte16w")
            intSpalten(17) = regKey.GetValue("Spalte17w")
            intSpalten(18) = regKey.GetValue("Spalte18w")
            intSpalten(19) = regKey.GetValue("Spalte19w")
            intSpalten(20) = regKey.GetValue("Spalte20w")
            intSpalten(21) = regKey.GetValue("Spalte21w")
            intSpalten(22) = regKey.GetValue("Spalte22w")
            intSpalten(23) = regKey.GetValue("Spalte23w")
            intSpalten(24) = regKey.GetValue("Spalte24w")
            intSpalten(25) = regKey.GetValue("Spalte25w")
            intSpalten(26) = regKey.GetValue("Spalte26w")
            ' Unlike the widths and flags, the sort and employee settings have defaults: column 0,
            ' descending ("2"), "pro" and an empty code.
            intSortExpression = regKey.GetValue("SortExpression", 0)
            strSortDirection = regKey.GetValue("SortDirection", "2")
            strSortPro = regKey.GetValue("SortPro", "pro")
            strKurzzeichen = regKey.GetValue("Kurzzeichen", "")
            bolVerantwortlich = regKey.GetValue("_Verantwortlich")
            bolAbteilung = regKey.GetValue("_Abteilung")
            bolKommentar = regKey.GetValue("_Kommentar")
            bolBemerkungen = regKey.GetValue("_Bemerkungen")
            bolJahr = regKey.GetValue("_Jahr")
            bolFallNummer = regKey.GetValue("_FallNummer")
            bolDatumEingang = regKey.GetValue("_DatumEingang")
            bolDatumNeu = regKey.GetValue("_DatumNeu")
            bolDatumErfasst = regKey.GetValue("_DatumErfasst")
            bolDatumFristIntern = regKey.GetValue("_DatumFristIntern")
            bolDauer = regKey.GetValue("_Dauer")
            bolProzentErledigt = regKey.GetValue("_ProzentErledigt")
            bolPrioritaet = regKey.GetValue("_Prioritaet")
            bolMonat1 = regKey.GetValue("_Monat1")
            bolMonat2 = regKey.GetValue("_Monat2")
            bolWiederholungAnzMte = regKey.GetValue("_WiederholungAnzMte")
            bolAnzeigeTageVorher = regKey.GetValue("_AnzeigeTageVorher")
            bolAusblendenNachTage = regKey.GetValue("_AusblendenNachTage")
            bolGeaendert = regKey.GetValue("_Geaendert")
            regKey.Close()
            regKey = Nothing
        Else  'Fenster in die Mitte vom Desktop, unabhängig von der gespeicherten Grösse
' The defaults are used both for a first start without stored values and as the error target of On
' Error above.
L0:
            Left = 0
            Top = 0
            Width = 800
            Height = 600
            ' These are the positions saved as LeftRB and TopRB on Closing, reset here together
            ' with the form's own bounds.
            gxRapporteBearbeiten = 0
            gyRapporteBearbeiten = 0
            ' 2 stands for a normal window here, because only 0 maximizes the form below.
            intRegWindowState = 2
            Left = 0
            Top = 0
            Width = 800
            Height = 600
            ' Default widths by SELECT position: ID 50, project code 200, number 80, employee
            ' codes, department and kind 100, comment and remark 200, the date and number columns
            ' 65, and the last-change column 75.
            intSpalten(0) = 50
            intSpalten(1) = 200
            intSpalten(2) = 80
            intSpalten(3) = 100
            intSpalten(4) = 100
            intSpalten(5) = 100
            intSpalten(6) = 100
            intSpalten(7) = 200
            intSpalten(8) = 200
            intSpalten(9) = 65
            intSpalten(10) = 65
            intSpalten(11) = 65
            intSpalten(12) = 65
            intSpalten(13) = 65
            intSpalten(14) = 65
            intSpalten(15) = 65
            intSpalten(16) = 65
            intSpalten(17) = 65
            intSpalten(18) = 65
            intSpalten(19) = 65
            intSpalten(20) = 65
            intSpalten(21) = 65
            intSpalten(22) = 65
            intSpalten(23) = 65
            intSpalten(24) = 65
            intSpalten(25) = 65
            intSpalten(26) = 75
            strSortPro = "Pro"
            strSortDirection = "2"
            strKurzzeichen = ""
            bolVerantwortlich = True
            bolAbteilung = True
            bolKommentar = True
            bolBemerkungen = True
            bolJahr = True
            bolFallNummer = True
            bolDatumEingang = True
            bolDatumNeu = True
            bolDatumErfasst = True
            bolDatumFristIntern = True
            bolDauer = True
            bolProzentErledigt = True
            bolPrioritaet = True
            bolMonat1 = True
            bolMonat2 = True
            bolWiederholungAnzMte = True
            bolAnzeigeTageVorher = True
            bolAusblendenNachTage = True
            bolGeaendert = True
        End If
        ' Positions beyond twice the screen size are treated as stale, for example from a removed
        ' second monitor. With a width of 1920, a stored Left of 4000 becomes 0 while 3000 is
        ' kept. Negative positions pass unchanged.
        If Left > 2 * gScreen_Width Then
            Left = 0
        End If
        If Top > 2 * gScreen_Height Then
            Top = 0
        End If
        Me.Left = Left
        Me.Top = Top
        Me.Width = Width
        Me.Height = Height
        ' The stored value 0 maximizes the form, and any other value restores the saved bounds.
        If intRegWindowState = 0 Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If
        ' The four entries of the colour array feed Color.FromArgb as alpha, red, green and blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblProjekt.Text = gProjektBezeichnungEZ
        LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."

        ToolTip1.SetToolTip(BtnProSuchen, gProjektBezeichnungEZ & " suchen")
        ' With project numbers active, the number combo comes first in tab order and its label is
        ' highlighted. Otherwise the number combo and label are hidden, pushed to tab index 105,
        ' and the search button moves into the label's place.
        If gProjektNrAktiv = True Then 'Einstellung aktiv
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
            BtnProSuchen.Left = LblProjektNr.Left
        End If
        ' Turned off so that filling the combos below does not start searches through
        ' CmbProjekteCode_SelectionChanged.
        bolChange = False
        PopulatePendenzArten()
        PopulateMitarbeiter()
        PopulateProjekte()
        ' The item order matters. SqlStringPendenzenListe adds status clauses only for index 1 and
        ' index 2, so the empty entry and "alle offene und erledigte Pendenzen" add no status
        ' condition.
        CmbWelchePendenzen.Items.Clear()
        CmbWelchePendenzen.Items.Add("")
        CmbWelchePendenzen.Items.Add("alle offene Pendenzen")
        CmbWelchePendenzen.Items.Add("offene Pendenzen gemäss Anzeigekriterien")
        CmbWelchePendenzen.Items.Add("alle offene und erledigte Pendenzen")
        Me.DialogResult = DialogResult.None
        ' Empty pickers leave the deadline range off, because the query adds date clauses only
        ' when IsDate accepts a picker's value.
        DtpVonDat.Value = Nothing
        DtpBisDat.Value = Nothing
        If gProjektNrAktiv = True Then 'Einstellung aktiv
            CmbProjekteNummer.Focus()
        Else
            CmbProjekteCode.Focus()
        End If
        If strKurzzeichen.Trim.Length > 0 Then
            CmbKurzzeichen.Text = strKurzzeichen
        End If
        ' Forces the first search to add and set up the grid.
        bolFormatDataGrid = False
        ' Must come after the flags are final, so the menu checks start out matching the columns
        ' that will be shown.
        AnzeigeAnpassen()
        bolChange = True
        CmbKurzzeichen.SelectionLength = 0
        ' Focus ends on the project-code combo in both settings, after the earlier focus call.
        CmbProjekteCode.Focus()

    End Sub

    ''' <summary>
    ''' Abort tells the caller that no Pendenz was chosen. The Closing handler still saves the
    ''' layout.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves layout to gPfadReg: widths and sort are taken from the grid first, then window,
    ''' employee code and the guarded layout block are written.
    ''' </summary>
    Private Sub FrmRapportePendenzenSuchen_Closing(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim i As Integer
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim bolAllesOK As Boolean = True
        'zuerst Sortierung speichern, Spaltenbreiten speichern
        Try
            ' Widths are read only when the grid holds rows. Columns(0) to Columns(26) exist only
            ' once the 27-column query result has been bound.
            If DataGridPendenzen.Rows.Count > 0 Then
                For i = 0 To 26
                    intSpalten(i) = DataGridPendenzen.DisplayLayout.Bands(0).Columns(i).Width
                Next
                'Sortierung (aktuell gültige Sortierung) speichern
                If DataGridPendenzen.DisplayLayout.Bands(0).HasSortedColumns Then
                    Dim SortedColumns As UltraWinGrid.SortedColumnsCollection = DataGridPendenzen.DisplayLayout.Bands(0).SortedColumns
                    If SortedColumns.Count > 0 Then
                        ' Only the first sorted column is kept, so a multi-column sort comes back
                        ' as a sort on its leading column.
                        intSortExpression = SortedColumns(0).Index
                        'mit SortedColumns(0).SortIndicator geht es nicht funktioniert nicht
                        If DataGridPendenzen.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = UltraWinGrid.SortIndicator.Ascending Then
                            strSortDirection = "1"
                        Else
                            strSortDirection = "2"
                        End If
                    End If
                Else
                    ' With no sort set, the next start sorts by column 0 (ID) ascending.
                    intSortExpression = 0
                    strSortDirection = "1"
                End If
            End If
        Catch myException As DataException
            bolAllesOK = False
        End Try
        'danach alle anderen Registry-Einträge speichern
        regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(gPfadReg & "PendenzenSuchen")
        ' When maximized, only WindowState 0 is written. Position, size, LeftRB and TopRB keep
        ' their earlier values, so the next normal-state start uses the last non-maximized bounds.
        If WindowState = FormWindowState.Maximized Then
            regKey.SetValue("WindowState", 0)
        Else
            regKey.SetValue("WindowState", 2)
            regKey.SetValue("Top", Me.Top)
            regKey.SetValue("Left", Me.Left)
            regKey.SetValue("Width", Me.Width)
            regKey.SetValue("Height", Me.Height)
            regKey.SetValue("LeftRB", gxRapporteBearbeiten)
            regKey.SetValue("TopRB", gyRapporteBearbeiten)
        End If
        ' The employee code is written whether or not the layout block below runs. An empty combo
        ' stores an empty string, which Load treats as no preselection.
        If CmbKurzzeichen.Text.Trim.Length > 0 Then
            regKey.SetValue("Kurzzeichen", CmbKurzzeichen.Text.Trim)
        Else
            regKey.SetValue("Kurzzeichen", "")
        End If

        ' Widths, sort and column on/off flags are written only if no exception occurred and
        ' either the grid held rows or no widths are stored yet. Otherwise the earlier registry
        ' values stay, so column toggles made while the result was empty are not kept.
        If bolAllesOK And (DataGridPendenzen.Rows.Count > 0 Or regKey.GetValue("Spalte0w") Is Nothing) Then
            regKey.SetValue("Spalte0w", intSpalten(0))
            regKey.SetValue("Spalte1w", intSpalten(1))
            regKey.SetValue("Spalte2w", intSpalten(2))
            regKey.SetValue("Spalte3w", intSpalten(3))
            regKey.SetValue("Spalte4w", intSpalten(4))
            regKey.SetValue("Spalte5w", intSpalten(5))
            regKey.SetValue("Spalte6w", intSpalten(6))
            regKey.SetValue("Spalte7w", intSpalten(7))
            regKey.SetValue("Spalte8w", intSpalten(8))
            regKey.SetValue("Spalte9w", intSpalten(9))
            regKey.SetValue("Spalte10w", intSpalten(10))
            regKey.SetValue("Spalte11w", intSpalten(11))
            regKey.SetValue("Spalte12w", intSpalten(12))
            regKey.SetValue("Spalte13w", intSpalten(13))
            regKey.SetValue("Spalte14w", intSpalten(14))
            regKey.SetValue("Spalte15w", intSpalten(15))
            regKey.SetValue("Spalte16w", intSpalten(16))
            regKey.SetValue("Spalte17w", intSpalten(17))
            regKey.SetValue("Spalte18w", intSpalten(18))
            regKey.SetValue("Spalte19w", intSpalten(19))
            regKey.SetValue("Spalte20w", intSpalten(20))
            regKey.SetValue("Spalte21w", intSpalten(21))
            regKey.SetValue("Spalte22w", intSpalten(22))
            regKey.SetValue("Spalte23w", intSpalten(23))
            regKey.SetValue("Spalte24w", intSpalten(24))
            regKey.SetValue("Spalte25w", intSpalten(25))
            regKey.SetValue("Spalte26w", intSpalten(26))
            regKey.SetValue("SortExpression", intSortExpression)
            regKey.SetValue("SortDirection", strSortDirection)
            regKey.SetValue("SortPro", strSortPro)
            regKey.SetValue("_Verantwortlich", bolVerantwortlich)
            regKey.SetValue("_Abteilung", bolAbteilung)
            regKey.SetValue("_Kommentar", bolKommentar)
            regKey.SetValue("_Bemerkungen", bolBemerkungen)
            regKey.SetValue("_Jahr", bolJahr)
            regKey.SetValue("_FallNummer", bolFallNummer)
            regKey.SetValue("_DatumEingang", bolDatumEingang)
            regKey.SetValue("_DatumNeu", bolDatumNeu)
            regKey.SetValue("_DatumErfasst", bolDatumErfasst)
            regKey.SetValue("_DatumFristIntern", bolDatumFristIntern)
            regKey.SetValue("_Dauer", bolDauer)
            regKey.SetValue("_ProzentErledigt", bolProzentErledigt)
            regKey.SetValue("_Prioritaet", bolPrioritaet)
            regKey.SetValue("_Monat1", bolMonat1)
            regKey.SetValue("_Monat2", bolMonat2)
            regKey.SetValue("_WiederholungAnzMte", bolWiederholungAnzMte)
            regKey.SetValue("_AnzeigeTageVorher", bolAnzeigeTageVorher)
            regKey.SetValue("_AusblendenNachTage", bolAusblendenNachTage)
            regKey.SetValue("_Geaendert", bolGeaendert)
        End If
        ' The grid is disposed here after its layout has been read, as it is not part of the
        ' designer-managed controls.
        regKey.Close()
        DataGridPendenzen.Dispose()
    End Sub

    ''' <summary>
    ''' Fills CmbKurzzeichen with the active codes (Status '0') of firm gFirma in alphabetical
    ''' order, after an empty entry that means no employee filter. With gEigeneDaten set, only the
    ''' user's own code gKurzz is added, compared after trimming.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim MyConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim objReader As SqlDataReader
        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SqlString += " AND Status='0'"
        SqlString += " ORDER BY Kurzzeichen"
        MyConnection.ConnectionString = myConnectionString
        ' The connection opens before the Try, so a failure to connect leaves this method as an
        ' exception instead of showing the SqlException message.
        MyConnection.Open()
        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = SqlString
            ' The size and source column are kept from adapter-style usage. With ExecuteReader
            ' only the value gFirma matters.
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            objReader = myCommand.ExecuteReader()
            CmbKurzzeichen.Items.Clear()
            CmbKurzzeichen.Items.Add("")
            While objReader.Read
                ' Each read value is tested when own data is set, so a trimmed match on gKurzz is
                ' added with its original spacing.
                If gEigeneDaten Then
                    If objReader.GetString(0).Trim = gKurzz Then
                        CmbKurzzeichen.Items.Add(objReader.GetString(0))
                    End If
                Else
                    CmbKurzzeichen.Items.Add(objReader.GetString(0))
                End If
            End While
            objReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose() : MyConnection.Close() : MyConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Fills CmbArt with the active kinds (Status '0') in alphabetical order, after an empty entry
    ''' that means no kind filter. Kinds are global, as no firm parameter is used.
    ''' </summary>
    Private Sub PopulatePendenzArten()
        Dim MyConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim objReader As SqlDataReader
        SqlString = "SELECT Art from mPendenzArten where "
        SqlString += " Status='0'"
        SqlString += " ORDER BY Art"
        MyConnection.ConnectionString = myConnectionString
        MyConnection.Open()
        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = SqlString
            objReader = myCommand.ExecuteReader()
            CmbArt.Items.Clear()
            CmbArt.Items.Add("")
            While objReader.Read
                CmbArt.Items.Add(objReader.GetString(0))
            End While
            objReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        MyConnection.Close() : MyConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the two project combos with the unlocked projects of firm gFirma, each item keyed by
    ''' ProjekteId, so that code and number can be matched by id in SetProjekteCodeItem and
    ''' SetProjekteNummerItem.
    ''' </summary>
    Private Sub PopulateProjekte()
        Dim SqlString As String
        ' Looked up before the query. It is used only when gStatus is 6 or higher.
        Dim intMitarbeiterId As Integer = MitarbeiterIdLesen(gKurzz) 'Mitarbeiter des Sachbearbeiters holen

        Dim MyConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        ' Below status 6 every unlocked project of the firm is listed.
        If gStatus < 6 Then 'keine Überprüfung auf Mitarbeiter in der Beteiligungstabelle
            SqlString = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            SqlString += " FirmaId= @FirmaId "
            SqlString += " AND Gesperrt = '0'"
        Else  'mit Überprüfung auf Mitarbeiter in der Beteiligungstabelle
            ' From status 6 upward, the left join keeps projects without any mProjekteMitarbeiter
            ' row and projects that list this employee. A project whose only participants are
            ' other employees drops out, because all its joined rows carry a different
            ' MitarbeiterId.
            SqlString = "Select mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId from mProjekte left outer join mProjekteMitarbeiter On mProjekte.ProjekteId = mProjekteMitarbeiter.ProjekteID "
            SqlString += "where (mProjekteMitarbeiter.MitarbeiterId Is null Or mProjekteMitarbeiter.MitarbeiterId = @MitarbeiterId) "
            SqlString += " AND mProjekte.FirmaId= @FirmaId "
            SqlString += " AND mProjekte.Gesperrt = '0'"
        End If
        MyConnection.ConnectionString = myConnectionString
        MyConnection.Open()
        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If gStatus >= 6 Then
                myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            End If
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            CmbProjekteCode.Items.Clear()
            CmbProjekteNummer.Items.Clear()
            ' Both combos are cleared even when no row comes back, so stale projects never remain.
            If myReader.HasRows Then
                While myReader.Read()
                    ' A code item is added only for a non-NULL code, but a number item is added
                    ' for every row, with empty text when the number is NULL. The lists can
                    ' therefore differ in length and position and are matched by DataValue, never
                    ' by index.
                    If Not myReader.IsDBNull(0) Then
                        CmbProjekteCode.Items.Add(myReader.GetValue(2), myReader.GetString(0))

                    End If
                    If Not myReader.IsDBNull(1) Then
                        CmbProjekteNummer.Items.Add(myReader.GetValue(2), myReader.GetString(1))
                    Else
                        CmbProjekteNummer.Items.Add(myReader.GetValue(2), "")
                    End If
                End While
            End If
            myReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose() : MyConnection.Close() : MyConnection.Dispose()  'alles Gemanagte aufräumen
    End Sub

    ''' <summary>
    ''' Checks a typed project code on leaving. Text that matches no item is rejected with a message
    ''' and focus returns. A valid entry is redisplayed and the number combo is synced to the same
    ''' ProjekteId. CmbProjekteCode_Leave further down handles the same event.
    ''' </summary>
    Private Sub CmbPro_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteCode.Leave
        If CmbProjekteCode.Text Is "" Then
            SetProjekteNummerItem()
        Else
            CmbProjekteCode.Refresh()
            If CmbProjekteCode.SelectedIndex < 0 And CmbProjekteCode.Text.Trim.Length > 0 Then
                MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteCode.Focus()
            Else
                ' With an empty text but a selected item, the item's display text is written back
                ' into the combo.
                If CmbProjekteCode.Text.Length = 0 Then
                    CmbProjekteCode.Text = CmbProjekteCode.Items.Item(CmbProjekteCode.SelectedIndex).DisplayText
                End If
                CmbProjekteCode.Refresh()
                SetProjekteNummerItem()
            End If
        End If
        ' Stores the tab index of the combo left, through late binding on sender.
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same check for the number combo. An unknown number is rejected, and a valid one has its
    ''' display text restored before the code combo is synced to its ProjekteId.
    ''' CmbProjekteNummer_Leave further down handles the same event.
    ''' </summary>
    Private Sub CmbProNr_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteNummer.Leave
        If CmbProjekteNummer.Text Is "" Then
            SetProjekteCodeItem()
        Else
            If CmbProjekteNummer.Text.Length > 0 Then
                If CmbProjekteNummer.SelectedIndex < 0 Then
                    MsgBox(gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    CmbProjekteNummer.Focus()
                Else
                    CmbProjekteNummer.Text = CmbProjekteNummer.Items.Item(CmbProjekteNummer.SelectedIndex).DisplayText
                    CmbProjekteNummer.Refresh()
                    SetProjekteCodeItem()
                End If
            Else
                SetProjekteCodeItem()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' The number combo is synced only when the code combo has focus. When SetProjekteCodeItem sets
    ''' the code from the number side, focus is elsewhere, so the two combos do not keep setting
    ''' each other. A search then runs, and focus moves on to the employee filter.
    ''' </summary>
    Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteCode.SelectionChanged
        If bolChange Then
            If CmbProjekteCode.Focused And gProjektNrAktiv Then
                SetProjekteNummerItem()
            End If
            btnSuchen_Click(sender, e)
            CmbKurzzeichen.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Moves the highlight from the project label to the number label and gives the number combo
    ''' tab index 4. It only acts while the number label has the default text colour, and nothing
    ''' here switches back.
    ''' </summary>
    Private Sub LblProjektNr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LblProjektNr.Click
        If LblProjektNr.ForeColor = SystemColors.ControlText Then
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblProjekt.ForeColor = SystemColors.ControlText
            CmbProjekteNummer.TabIndex = 4
            strSortPro = "pronr"
        End If
    End Sub

    ''' <summary>
    ''' Called from the number combo's Leave handlers so the code filter, which the query reads,
    ''' follows a chosen project number.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        Dim intI As Integer
        Dim intProjekteNr As Integer
        ' Selects the code item with the same ProjekteId as the selected number, or clears the
        ' code selection if there is no usable number or the project has no code item.
        If Not IsNothing(CmbProjekteNummer.SelectedItem) Then
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
                intProjekteNr = CType(CmbProjekteNummer.SelectedItem.DataValue, Integer)
                intI = 0
                ' The loop stops at the end of CmbProjekteCode when the ProjekteId has no code
                ' item there.
                While intI < CmbProjekteCode.Items.Count AndAlso CmbProjekteCode.Items.Item(intI).DataValue <> intProjekteNr
                    intI += 1
                End While
                If intI < CmbProjekteCode.Items.Count Then
                    ' Setting SelectedItem raises CmbProjekteCode_SelectionChanged, which searches
                    ' with the new code while bolChange is on.
                    CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(intI)
                Else
                    CmbProjekteCode.Text = ""
                    CmbProjekteCode.SelectedIndex = -1
                End If
            Else
                CmbProjekteCode.Text = ""
                CmbProjekteCode.SelectedIndex = -1
            End If
        Else
            CmbProjekteCode.Text = ""
            CmbProjekteCode.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Selects the number item whose DataValue equals the ProjekteId of the selected code. Every
    ''' project row adds a number item while code items are only added for non-NULL codes, so a code
    ''' selected from the same fill has a matching number. The loop has no bound and relies on that.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        Dim intI As Integer
        Dim intProjekteNr As Integer
        If Not IsNothing(CmbProjekteCode.SelectedItem) Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
                intProjekteNr = CType(CmbProjekteCode.SelectedItem.DataValue, Integer)
                intI = 0
                While CmbProjekteNummer.Items.Item(intI).DataValue <> intProjekteNr
                    intI += 1
                End While
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(intI)
            Else
                ' Without a usable code, the first entry of the number list is selected. That
                ' entry is the first project from the query, since this combo has no empty item,
                ' so the list must not be empty here.
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
            End If
        Else
            CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Runs a search. bolChange is off during the fill so width capture and the project selection
    ''' handler stay quiet. The first row is then made active, so BtnWahl and a double click have a
    ''' row.
    ''' </summary>
    Private Sub btnSuchen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSuchen.Click
        Windows.Forms.Cursor.Current = Cursors.AppStarting
        bolChange = False
        PopulateDataGridPendenzen()
        DataGridPendenzen.Focus()
        If DataGridPendenzen.Rows.Count > 0 Then
            objRow = DataGridPendenzen.Rows(0)
            DataGridPendenzen.ActiveRow = objRow
        End If
        bolChange = True

    End Sub

    ''' <summary>
    ''' Builds the query from the filter controls and fills the grid, setting the grid up again
    ''' first when bolFormatDataGrid is False. The status bar shows the count, and formatting and
    ''' colouring run only when rows came back.
    ''' </summary>
    Private Sub PopulateDataGridPendenzen()
        Windows.Forms.Cursor.Current = Cursors.AppStarting
        ' Setup runs on the first search and again after each column toggle, because the toggles
        ' clear bolFormatDataGrid.
        If Not bolFormatDataGrid Then
            PanelSuche.Select()
            PanelSuche.Controls.Add(DataGridPendenzen)
            ' The first size comes from the form. The Resize handler later sizes the grid from
            ' PanelSuche.
            DataGridPendenzen.Width = Me.Width - 4
            DataGridPendenzen.Height = Me.Height - 4
            DataGridPendenzen.Location = New Point(2, 2)
            UltraGridFormatieren(DataGridPendenzen, True)
            ' Removing before adding keeps exactly one subscription per event, even though this
            ' setup runs again after every column toggle.
            RemoveHandler DataGridPendenzen.DoubleClick, AddressOf DataGridPendenzen_DoubleClick
            AddHandler DataGridPendenzen.DoubleClick, AddressOf DataGridPendenzen_DoubleClick
            ' The width-capture handler is attached to AfterColPosChanged, not to a dedicated
            ' resize event.
            RemoveHandler DataGridPendenzen.AfterColPosChanged, AddressOf DataGridPendenzen_AfterSizeColumnsChange
            AddHandler DataGridPendenzen.AfterColPosChanged, AddressOf DataGridPendenzen_AfterSizeColumnsChange
            DataGridPendenzen.Show()
            bolFormatDataGrid = True
            ' A stored sort column outside 0 to 17 is reset to the ID column. A saved index of 20,
            ' for example, becomes 0.
            If intSortExpression < 0 Or intSortExpression > 17 Then
                intSortExpression = 0
            End If
            If Not (strSortDirection = "1" Or strSortDirection = "2") Then
                strSortDirection = "2"
            End If
        End If
        Dim myConnection As New SqlConnection
        Dim myDataset As DataTable
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        ' Also rebuilds SqlParameterListe with new SqlParameter objects. A SqlParameter can belong
        ' to only one command's collection, and each search builds a new adapter and command.
        SqlString = SqlStringPendenzenListe()
        Dim MyDataAdapter As New SqlDataAdapter
        ' The adapter's built-in SELECT is replaced by the filter query before the parameters are
        ' attached.
        Dim SqlDataAdapter1 As SqlDataAdapter = CreateSqlDataAdapter(myConnection)
        SqlDataAdapter1.SelectCommand.CommandText = SqlString
        For Each objParameter As SqlParameter In SqlParameterListe
            SqlDataAdapter1.SelectCommand.Parameters.Add(objParameter)
        Next
        SqlDataAdapter1.SelectCommand.ExecuteReader()
        SqlDataAdapter1.SelectCommand.Connection.Close()

        myDataset = New DataTable
        ' InvariantCulture keeps the table's string comparisons and sorting independent of the
        ' user's regional settings.
        myDataset.Locale = System.Globalization.CultureInfo.InvariantCulture

        ' The grid is bound to the empty table before Fill, so it shows the columns and rows that
        ' Fill adds.
        DataGridPendenzen.DataSource = myDataset
        ' Fill opens the closed connection itself and closes it again, because it found the
        ' connection closed.
        Dim Reccount As Integer = SqlDataAdapter1.Fill(myDataset)
        ' The status bar uses the plural for 0 and for more than one entry, for example "5
        ' Einträge gefunden", and the singular for exactly one.
        If Reccount = 0 Then
            StatusBarPanel2.Text = "Keine Einträge gefunden"
        ElseIf Reccount > 1 Then
            StatusBarPanel2.Text = CStr(Reccount) & " Einträge gefunden"
        Else
            StatusBarPanel2.Text = CStr(Reccount) & " Eintrag gefunden"
        End If
        myConnection.Close()
        ' With no rows, captions, widths, visibility, sort and colours are not applied at all.
        If Reccount > 0 Then
            FormatDataGridPendenzenListe()
        End If
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    'schreiben der aktuellen Spaltenbreite, die der User mit der Maus geändert hat in ein Array intSpalten
    Private Sub DataGridPendenzen_AfterSizeColumnsChange(ByVal sender As Object, ByVal e As UltraWinGrid.AfterColPosChangedEventArgs)
        Dim i As Integer
        ' Widths are taken only while bolChange is on, so layout changes made during a fill or
        ' during formatting are not stored.
        If bolChange Then
            For i = 0 To 26
                intSpalten(i) = DataGridPendenzen.DisplayLayout.Bands(0).Columns(i).Width
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a parameter unless one with the same name is already in the list, so the first value
    ''' given for a name wins. The query text may then refer to that name several times.
    ''' </summary>
    Private Sub SqlParameterHinzufuegen(ByVal strName As String, ByVal objWert As Object)
        For Each objParameter As SqlParameter In SqlParameterListe
            If objParameter.ParameterName = strName Then
                Exit Sub
            End If
        Next
        ' Nothing is turned into an empty string, so the parameter is sent as '' rather than as a
        ' missing value.
        If objWert Is Nothing Then
            objWert = ""
        End If
        ' The SqlParameter(name, value) constructor infers the SQL type from the value, NVarChar
        ' for strings and DateTime for the picker dates.
        SqlParameterListe.Add(New SqlParameter(strName, objWert))
    End Sub

    ''' <summary>
    ''' Returns the search SELECT and refills SqlParameterListe to match it. Every value typed by
    ''' the user goes in as a parameter. Only fixed text and loop indices are joined into the SQL
    ''' string.
    ''' </summary>
    Private Function SqlStringPendenzenListe() As String
        Dim intI As Int16
        Dim intJ As Int16
        Dim strKommentar As String() = Nothing
        Dim strBemerkung As String() = Nothing
        SqlParameterListe.Clear()
        ' The 27 SELECT columns, indices 0 to 26, are read by position elsewhere.
        ' FormatDataGridPendenzenListe captions them by index, the colouring reads cells 12, 14
        ' and 21, BtnWahl reads cells 0 and 3, and intSpalten stores one width per position.
        ' Reordering columns here means updating all of these.
        SqlString = "SELECT L.PendenzenListeId, P.ProjekteCode, P.ProjekteNummer, M.Kurzzeichen, M2.Kurzzeichen, T.AbteilungName, A.Art, L.Kommentar, L.Bemerkung, L.Jahr, L.FallNr , "
        SqlString += " L.DatumEingang, L.DatumNeu, L.DatumErfassung, L.DatumFrist, L.FristIntern, L.DatumErledigt, L.Dauer, L.ProzentErledigt, "
        SqlString += " L.Prioritaet, L.Monat1, L.Monat2, L.WiederholungAnzMte, L.AnzeigeTageVorher, L.AusblendenNachTage, L.gelesen, L.UpdatedDate "
        ' Only the kind join is inner, so a Pendenz without a matching kind never shows. Missing
        ' employees, projects or departments just leave NULL cells.
        SqlString += " from mPendenzenListe L inner Join mPendenzArten as A on L.PendenzArtenId = A.PendenzArtenId "
        SqlString += " left outer join mMitarbeiter M on L.MitarbeiterId = M.MitarbeiterId "
        SqlString += " Left outer join mMitarbeiter M2 on L.VerantwortlicherId = M2.MitarbeiterId  "
        SqlString += " left outer join mProjekte P on L.ProjekteId = P.ProjekteId "
        SqlString += " left outer join mAbteilung T on L.AbteilungId = T.AbteilungId "
        ' Filters on M, the employee linked by MitarbeiterId, not on the responsible employee M2.
        If CmbKurzzeichen.Text.Trim.Length > 0 Then 'Kurzzeichen ist angegeben
            SqlString += " Where M.Kurzzeichen = @Kurzzeichen"
            SqlParameterHinzufuegen("@Kurzzeichen", CmbKurzzeichen.Text.Trim)
            If CmbWelchePendenzen.SelectedIndex = 1 Then
                ' With status index 1 this clause matches open rows and rows done no more than
                ' AusblendenNachTage days ago.
                SqlString += " AND (L.DatumErledigt Is Null "
                ' Example with index 1: DatumErledigt 1 March and AusblendenNachTage 7 give 8
                ' March, so the row shows up to and including 8 March. When AusblendenNachTage is
                ' NULL, DATEADD yields NULL and a completed row is left out.
                SqlString += " OR (L.DatumErledigt Is Not Null AND  @Heute <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"
                SqlParameterHinzufuegen("@Heute", Date.Today)
            ElseIf CmbWelchePendenzen.SelectedIndex = 2 Then
                SqlString += " AND (L.DatumErledigt Is Null "
                SqlString += " OR (L.DatumErledigt Is Not Null AND  @Heute <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"
                ' Index 2 also limits by deadline. With today 10 May and AnzeigeTageVorher 14,
                ' deadlines up to 24 May are shown, including overdue ones, plus rows without a
                ' deadline.
                SqlString += " And ((DATEADD (Day, CONVERT(INT, L.AnzeigeTageVorher), @Heute) >= L.DatumFrist) or L.DatumFrist is Null) "
                SqlParameterHinzufuegen("@Heute", Date.Today)
            End If
        Else
            ' This condition holds for normal ids. It gives the query a WHERE so that every later
            ' clause can start with AND.
            SqlString += " Where L.PendenzenListeId > 0 "
            If CmbWelchePendenzen.SelectedIndex = 1 Then
                SqlString += " AND (L.DatumErledigt Is Null "
                SqlString += " OR (L.DatumErledigt Is Not Null AND  @Heute <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"
                SqlParameterHinzufuegen("@Heute", Date.Today)
            ElseIf CmbWelchePendenzen.SelectedIndex = 2 Then
                SqlString += " AND (L.DatumErledigt Is Null "
                ' Without an employee code, index 2 keeps only rows with no DatumErledigt that
                ' fall inside the deadline window. It has no grace period after completion.
                SqlString += " And ((DATEADD (Day, CONVERT(INT, L.AnzeigeTageVorher), @Heute) >= L.DatumFrist) or L.DatumFrist is Null)) "
                SqlParameterHinzufuegen("@Heute", Date.Today)
            End If
        End If
        If CmbArt.Text.Trim.Length > 0 Then
            SqlString += " AND A.Art = @Art"
            SqlParameterHinzufuegen("@Art", CmbArt.Text.Trim)
        End If
        If CmbProjekteCode.Text.Trim.Length > 0 Then
            SqlString += " AND P.ProjekteCode = @ProjekteCode"
            SqlParameterHinzufuegen("@ProjekteCode", CmbProjekteCode.Text.Trim)
        End If
        'Selektionskriterium gEigeneDaten = True Sachbearbeiter sieht nur seine eigenen Pendenzen
        'bei CmbKurzzeichen wird nur MitarbeiterId (Herkunft) verglichen, nicht VerantwortlicherId
        If gEigeneDaten Then
            SqlString += " AND M.Kurzzeichen = @EigenesKurzzeichen"
            SqlParameterHinzufuegen("@EigenesKurzzeichen", gKurzz)
        End If
        ' Both dates give an inclusive DatumFrist range. An empty picker fails IsDate and adds no
        ' bound, so either end can be left open.
        If IsDate(DtpVonDat.Value) And IsDate(DtpBisDat.Value) Then
            SqlString += " AND (L.DatumFrist >= @VonDat and L.DatumFrist <= @BisDat) "
            SqlParameterHinzufuegen("@VonDat", DtpVonDat.Value)
            SqlParameterHinzufuegen("@BisDat", DtpBisDat.Value)
        ElseIf IsDate(DtpVonDat.Value) Then
            SqlString += " AND (L.DatumFrist >= @VonDat) "
            SqlParameterHinzufuegen("@VonDat", DtpVonDat.Value)
        ElseIf IsDate(DtpBisDat.Value) Then
            SqlString += " AND (L.DatumFrist <= @BisDat) "
            SqlParameterHinzufuegen("@BisDat", DtpBisDat.Value)
        End If
        If TxtJahr.Text.Trim.Length > 0 Then 'Jahr ist angegeben
            SqlString += " AND L.Jahr = @Jahr"
            ' The year is passed as the trimmed text, so SQL Server converts it when comparing
            ' with L.Jahr.
            SqlParameterHinzufuegen("@Jahr", TxtJahr.Text.Trim)
        End If
        ' Only rows with Status '0' are listed, whatever else is chosen.
        SqlString += " AND L.Status = '0'"

        If TxtBeschreibung.Text.Trim.Length > 0 Then 'Beschreibung ist angegeben
            ' The description is split at each %. Every part must occur somewhere in Kommentar, in
            ' any order. "Miete%Mai" yields @Kommentar0 = "Miete" and @Kommentar1 = "Mai". A
            ' leading % gives an empty first part that matches any non-NULL text, and a NULL
            ' Kommentar never matches.
            strKommentar = Split(TxtBeschreibung.Text.Trim, "%")
            If strKommentar.Length > 0 Then
                SqlString += " AND (L.Kommentar like '%' + @Kommentar0 + '%'"
                SqlParameterHinzufuegen("@Kommentar0", strKommentar(0))
                If strKommentar.Length > 1 Then
                    For intJ = 0 To strKommentar.Length - 1
                        ' The loop starts at 0 again, so @Kommentar0 appears twice in the text.
                        ' SqlParameterHinzufuegen keeps one parameter per name, so the values stay
                        ' paired with their names.
                        SqlString += " AND L.Kommentar like '%' + @Kommentar" & intJ & " + '%'"
                        SqlParameterHinzufuegen("@Kommentar" & intJ, strKommentar(intJ))
                    Next
                End If
                SqlString += ")"
            End If
        End If

        If TxtBemerkung.Text.Trim.Length > 0 Then 'Bemerkung ist angegeben
            ' Same %-split matching for Bemerkung, with parameters @Bemerkung0 onward.
            strBemerkung = Split(TxtBemerkung.Text.Trim, "%")
            If strBemerkung.Length > 0 Then
                SqlString += " AND (L.Bemerkung like '%' + @Bemerkung0 + '%'"
                SqlParameterHinzufuegen("@Bemerkung0", strBemerkung(0))
                If strBemerkung.Length > 1 Then
                    For intI = 0 To strBemerkung.Length - 1
                        SqlString += " AND L.Bemerkung like '%' + @Bemerkung" & intI & " + '%'"
                        SqlParameterHinzufuegen("@Bemerkung" & intI, strBemerkung(intI))
                    Next
                End If
                SqlString += ")"
            End If
        End If

        ' Index 0 is the empty entry. If the typed code already added @Kurzzeichen above, this
        ' second call keeps the existing parameter.
        If CmbKurzzeichen.SelectedIndex > 0 Then   'Kurzzeichen ist angegeben
            SqlString += " AND M.Kurzzeichen = @Kurzzeichen"
            SqlParameterHinzufuegen("@Kurzzeichen", CmbKurzzeichen.Text.Trim)
        Else
            If gEigeneDaten Then
                SqlString += " AND M.Kurzzeichen = @EigenesKurzzeichen"
                SqlParameterHinzufuegen("@EigenesKurzzeichen", gKurzz)
            End If
        End If
        ' The code combo has no empty entry, so any selection filters. The parameter reuses
        ' @ProjekteCode when the text clause above already added it.
        If CmbProjekteCode.SelectedIndex >= 0 Then
            SqlString += " AND P.ProjekteCode = @ProjekteCode"
            SqlParameterHinzufuegen("@ProjekteCode", CmbProjekteCode.Text.Trim)
        End If
        Return SqlString
    End Function

    'Prozeduren für das Datagrid
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

        Dim adapter As New SqlDataAdapter
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        adapter.SelectCommand = New SqlCommand( _
            "SELECT PendenzenListeId FROM mPendenzenListe", _
            connection)

        adapter.InsertCommand = New SqlCommand( _
            "INSERT INTO mPendenzenListe (PendenzenListeId, PendenzArtenId) " & _
            "VALUES (@PendenzenListeId, @PendenzArtenId)", _
            connection)

        adapter.UpdateCommand = New SqlCommand( _
            "UPDATE mPendenzenListe SET PendenzArtenId = @PendenzenListeId, PendenzArtenId = @PendenzArtenId " & _
            "WHERE ID = @oldPendenzenListeId", _
            connection)

        adapter.DeleteCommand = New SqlCommand( _
            "DELETE FROM mPendenzenListe WHERE PendenzenListeId = @PendenzenListeId", _
            connection)

        adapter.InsertCommand.Parameters.Add( _
            "@PendenzenListeId", SqlDbType.Int, 4, _
            "PendenzenListeId")
        adapter.InsertCommand.Parameters.Add( _
            "@PendenzArtenId", SqlDbType.Int, 4, _
            "PendenzArtenId")

        adapter.UpdateCommand.Parameters.Add( _
            "@PendenzenListeId", SqlDbType.Int, 4, _
            "PendenzenListeId")
        adapter.UpdateCommand.Parameters.Add( _
            "@PendenzArtenId", SqlDbType.Int, 30, _
            "PendenzArtenId")
        adapter.UpdateCommand.Parameters.Add( _
            "@oldPendenzenListeId", SqlDbType.Int, 4, _
            "PendenzenListeId").SourceVersion = DataRowVersion.Original

        adapter.DeleteCommand.Parameters.Add( _
            "@PendenzenListeId", SqlDbType.Int, 4, _
            "PendenzenListeId").SourceVersion = DataRowVersion.Original
        Return adapter
    End Function

    ''' <summary>
    ''' Same choice as BtnWahl. The active row's cells 0 and 3 go into intPendId and strKurzzeichen,
    ''' and DialogResult OK closes the modal dialog. Without an active row a message appears and the
    ''' dialog stays open.
    ''' </summary>
    Private Sub DataGridPendenzen_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer = -1
        Dim myMax As Integer = DataGridPendenzen.Rows.Count

        If myMax > 0 AndAlso Not IsNothing(DataGridPendenzen.ActiveRow) Then
            i = DataGridPendenzen.ActiveRow.Index
        End If
        If i >= 0 And i < myMax Then
            intPendId = DataGridPendenzen.DisplayLayout.Rows(i).Cells(0).Value
            ' Convert.ToString turns a DBNull employee code into an empty string.
            strKurzzeichen = Convert.ToString(DataGridPendenzen.DisplayLayout.Rows(i).Cells(3).Value)
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
            Me.DialogResult = DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' Applies captions, alignment, widths, edit mode and visibility by SELECT position, then the
    ''' saved sort and the row colours. The caller's bolChange is saved in bolSave and restored at
    ''' the end.
    ''' </summary>
    Private Sub FormatDataGridPendenzenListe()
        Dim bolSave As Boolean = bolChange, bolAktiv As Boolean
        Dim dtmDatumDB As Date
        Dim objGrid As UltraWinGrid.UltraGrid = DataGridPendenzen
        bolChange = False
        ' The column setup needs bound columns, and the caller only calls this when the fill
        ' returned rows.
        If DataGridPendenzen.Rows.Count > 0 Then
            objGrid.DisplayLayout.Bands(0).Columns(0).Header.Caption = "ID"
            objGrid.DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = HAlign.Left
            ' Each column takes its saved width from intSpalten at the same index that Closing and
            ' the width handler write.
            objGrid.DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
            objGrid.DisplayLayout.Bands(0).Columns(0).Hidden = False
            ' Disabled cells cannot be entered. Only columns 25 (gelesen) and 26 (UpdatedDate) are
            ' set to AllowEdit.
            objGrid.DisplayLayout.Bands(0).Columns(0).CellActivation = UltraWinGrid.Activation.Disabled

            objGrid.DisplayLayout.Bands(0).Columns(1).Header.Caption = gProjektBezeichnungEZ
            objGrid.DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
            objGrid.DisplayLayout.Bands(0).Columns(1).CellActivation = UltraWinGrid.Activation.Disabled

            objGrid.DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEZ & "-Nr."
            objGrid.DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
            objGrid.DisplayLayout.Bands(0).Columns(2).CellActivation = UltraWinGrid.Activation.Disabled
            ' The number column is hidden whenever project numbers are turned off, independent of
            ' the flags.
            If gProjektNrAktiv = False Then 'Einstellung aktiv
                objGrid.DisplayLayout.Bands(0).Columns(2).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(3).Header.Caption = "Mitarbeiter"
            objGrid.DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
            objGrid.DisplayLayout.Bands(0).Columns(3).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(4).Header.Caption = "Verantwortlich"
            objGrid.DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
            objGrid.DisplayLayout.Bands(0).Columns(4).CellActivation = UltraWinGrid.Activation.Disabled
            ' The flags only ever hide columns. Columns 0 and 6 are set visible explicitly, and
            ' columns 1, 3, 14, 16 and 25 have no flag.
            If Not bolVerantwortlich Then
                objGrid.DisplayLayout.Bands(0).Columns(4).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(5).Header.Caption = "Abteilung"
            objGrid.DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)
            objGrid.DisplayLayout.Bands(0).Columns(5).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolAbteilung Then
                objGrid.DisplayLayout.Bands(0).Columns(5).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(6).Header.Caption = "Art"
            objGrid.DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)
            objGrid.DisplayLayout.Bands(0).Columns(6).Hidden = False
            objGrid.DisplayLayout.Bands(0).Columns(6).CellActivation = UltraWinGrid.Activation.Disabled

            objGrid.DisplayLayout.Bands(0).Columns(7).Header.Caption = "Kommentar"
            objGrid.DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(7).CellAppearance.TextVAlign = VAlign.Middle
            objGrid.DisplayLayout.Bands(0).Columns(7).CellMultiLine = DefaultableBoolean.[True]
            objGrid.DisplayLayout.Bands(0).Columns(7).Style = 39 'ColumnStyle.RichText
            objGrid.DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)
            objGrid.DisplayLayout.Bands(0).Columns(7).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolKommentar Then
                objGrid.DisplayLayout.Bands(0).Columns(7).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(8).Header.Caption = "Bemerkungen"
            objGrid.DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(8).CellAppearance.TextVAlign = VAlign.Middle
            objGrid.DisplayLayout.Bands(0).Columns(8).CellMultiLine = DefaultableBoolean.[True]
            objGrid.DisplayLayout.Bands(0).Columns(8).Style = 39 'ColumnStyle.RichText
            objGrid.DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8)
            objGrid.DisplayLayout.Bands(0).Columns(8).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolBemerkungen Then
                objGrid.DisplayLayout.Bands(0).Columns(8).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(9).Header.Caption = "Jahr"
            objGrid.DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(9).Width = intSpalten(9)
            objGrid.DisplayLayout.Bands(0).Columns(9).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolJahr Then
                objGrid.DisplayLayout.Bands(0).Columns(9).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(10).Header.Caption = "Fall-Nr."
            objGrid.DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(10).Width = intSpalten(10)
            objGrid.DisplayLayout.Bands(0).Columns(10).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolFallNummer Then
                objGrid.DisplayLayout.Bands(0).Columns(10).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(11).Header.Caption = "Eingang Unt. kompl."
            objGrid.DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(11).Width = intSpalten(11)
            objGrid.DisplayLayout.Bands(0).Columns(11).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolDatumEingang Then
                objGrid.DisplayLayout.Bands(0).Columns(11).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(12).Header.Caption = "neu erstellt am"
            objGrid.DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(12).Width = intSpalten(12)
            objGrid.DisplayLayout.Bands(0).Columns(12).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolDatumNeu Then
                objGrid.DisplayLayout.Bands(0).Columns(12).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(13).Header.Caption = "erfasst bis"
            objGrid.DisplayLayout.Bands(0).Columns(13).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(13).Width = intSpalten(13)
            objGrid.DisplayLayout.Bands(0).Columns(13).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolDatumErfasst Then
                objGrid.DisplayLayout.Bands(0).Columns(13).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(14).Header.Caption = "Frist"
            objGrid.DisplayLayout.Bands(0).Columns(14).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(14).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(14).Width = intSpalten(14)
            objGrid.DisplayLayout.Bands(0).Columns(14).CellActivation = UltraWinGrid.Activation.Disabled

            objGrid.DisplayLayout.Bands(0).Columns(15).Header.Caption = "First intern"
            objGrid.DisplayLayout.Bands(0).Columns(15).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(15).Width = intSpalten(15)
            objGrid.DisplayLayout.Bands(0).Columns(15).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolDatumFristIntern Then
                objGrid.DisplayLayout.Bands(0).Columns(15).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(16).Header.Caption = "erledigt am"
            objGrid.DisplayLayout.Bands(0).Columns(16).Header.Appearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(16).CellAppearance.TextHAlign = HAlign.Left
            objGrid.DisplayLayout.Bands(0).Columns(16).Width = intSpalten(16)
            objGrid.DisplayLayout.Bands(0).Columns(16).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(17).Header.Caption = "Dauer"
            objGrid.DisplayLayout.Bands(0).Columns(17).Header.Appearance.TextHAlign = HAlign.Right
            objGrid.DisplayLayout.Bands(0).Columns(17).CellAppearance.TextHAlign = HAlign.Right
            objGrid.DisplayLayout.Bands(0).Columns(17).Style = 20 'ColumnStyle.MaskedEdit MaskedText 
            objGrid.DisplayLayout.Bands(0).Columns(17).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(17).Width = intSpalten(17)
            If Not bolDauer Then
                objGrid.DisplayLayout.Bands(0).Columns(17).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(18).Header.Caption = "% erledigt"
            objGrid.DisplayLayout.Bands(0).Columns(18).Header.Appearance.TextHAlign = HAlign.Right
            objGrid.DisplayLayout.Bands(0).Columns(18).CellAppearance.TextHAlign = HAlign.Right
            objGrid.DisplayLayout.Bands(0).Columns(18).Style = 20 'ColumnStyle.MaskedEdit MaskedText 
            objGrid.DisplayLayout.Bands(0).Columns(18).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(18).Width = intSpalten(18)
            If Not bolProzentErledigt Then
                objGrid.DisplayLayout.Bands(0).Columns(18).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(19).Header.Caption = "Priorität"
            objGrid.DisplayLayout.Bands(0).Columns(19).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(19).Width = intSpalten(19)
            objGrid.DisplayLayout.Bands(0).Columns(19).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolPrioritaet Then
                objGrid.DisplayLayout.Bands(0).Columns(19).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(20).Header.Caption = "Monat 1"
            objGrid.DisplayLayout.Bands(0).Columns(20).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(20).Width = intSpalten(20)
            objGrid.DisplayLayout.Bands(0).Columns(20).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolMonat1 Then
                objGrid.DisplayLayout.Bands(0).Columns(20).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(21).Header.Caption = "Monat 2"
            objGrid.DisplayLayout.Bands(0).Columns(21).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(21).Width = intSpalten(21)
            objGrid.DisplayLayout.Bands(0).Columns(21).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolMonat2 Then
                objGrid.DisplayLayout.Bands(0).Columns(21).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(22).Header.Caption = "Wiederholung Anz. Mte"
            objGrid.DisplayLayout.Bands(0).Columns(22).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(22).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(22).Width = intSpalten(22)
            objGrid.DisplayLayout.Bands(0).Columns(22).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolWiederholungAnzMte Then
                objGrid.DisplayLayout.Bands(0).Columns(22).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(23).Header.Caption = "Anzeige Tage vorher"
            objGrid.DisplayLayout.Bands(0).Columns(23).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(23).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(23).Width = intSpalten(23)
            objGrid.DisplayLayout.Bands(0).Columns(23).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolAnzeigeTageVorher Then
                objGrid.DisplayLayout.Bands(0).Columns(23).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(24).Header.Caption = "Ausblenden nach"
            objGrid.DisplayLayout.Bands(0).Columns(24).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(24).CellActivation = UltraWinGrid.Activation.Disabled
            objGrid.DisplayLayout.Bands(0).Columns(24).Width = intSpalten(24)
            objGrid.DisplayLayout.Bands(0).Columns(24).CellActivation = UltraWinGrid.Activation.Disabled
            If Not bolAusblendenNachTage Then
                objGrid.DisplayLayout.Bands(0).Columns(24).Hidden = True
            End If
            objGrid.DisplayLayout.Bands(0).Columns(25).Header.Caption = "gelesen"
            objGrid.DisplayLayout.Bands(0).Columns(25).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(25).Width = intSpalten(25)
            objGrid.DisplayLayout.Bands(0).Columns(25).CellActivation = UltraWinGrid.Activation.AllowEdit
            objGrid.DisplayLayout.Bands(0).Columns(26).Header.Caption = "geändert am"
            objGrid.DisplayLayout.Bands(0).Columns(26).Header.Appearance.TextHAlign = HAlign.Center
            objGrid.DisplayLayout.Bands(0).Columns(26).Width = intSpalten(26)
            objGrid.DisplayLayout.Bands(0).Columns(26).CellActivation = UltraWinGrid.Activation.AllowEdit
            If Not bolGeaendert Then
                objGrid.DisplayLayout.Bands(0).Columns(26).Hidden = True
            End If
        End If
        'Sortierung herstellen
        If intSortExpression < 0 Then
            intSortExpression = 0
        End If
        If intSortExpression < 0 Then
            intSortExpression = 0
        End If

        ' "1" gives an ascending sort indicator and any other value a descending one, on the saved
        ' column only.
        If strSortDirection = "1" Then
            DataGridPendenzen.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = UltraWinGrid.SortIndicator.Ascending
        Else
            DataGridPendenzen.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = UltraWinGrid.SortIndicator.Descending
        End If

        objGrid = Nothing
        ' Row colours go by SELECT position. Cell 14 (L.DatumFrist) is used as a date if it parses
        ' as one, otherwise today. Cell 12 (L.DatumNeu) counts as active when it holds a date. A
        ' Monat2 cell (21) that is missing, empty or "False" gets the Markierung2 colour.
        ' Otherwise a row whose cell-14 date lies before today and has no cell-12 date gets
        ' Markierung1, and all other rows keep the default colour.
        For i As Integer = 0 To DataGridPendenzen.Rows.Count - 1
            If IsDate(DataGridPendenzen.DisplayLayout.Rows(i).Cells(14).Value) Then
                dtmDatumDB = DataGridPendenzen.DisplayLayout.Rows(i).Cells(14).Value
            Else
                ' A missing or invalid deadline counts as today, so Date.Compare below gives 0 and
                ' the row is not marked overdue.
                dtmDatumDB = Date.Today
            End If
            If IsDate(DataGridPendenzen.DisplayLayout.Rows(i).Cells(12).Value) Then
                bolAktiv = True
            Else
                bolAktiv = False
            End If
            If DataGridPendenzen.DisplayLayout.Rows(i).Cells(21).Value Is Nothing Then
                DataGridPendenzen.DisplayLayout.Rows(i).Appearance.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
            ElseIf DataGridPendenzen.DisplayLayout.Rows(i).Cells(21).Text Is "" Then
                DataGridPendenzen.DisplayLayout.Rows(i).Appearance.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
            ElseIf DataGridPendenzen.DisplayLayout.Rows(i).Cells(21).Text = "False" Then
                DataGridPendenzen.DisplayLayout.Rows(i).Appearance.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
            ElseIf Date.Compare(Date.Today, dtmDatumDB) > 0 And Not bolAktiv Then
                DataGridPendenzen.DisplayLayout.Rows(i).Appearance.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
            End If
        Next
        ' Restores the caller's setting rather than forcing True, so btnSuchen_Click's own
        ' switch-off stays in force until it ends.
        bolChange = bolSave
    End Sub
    ''' <summary>
    ''' Second Leave handler for the code combo. With bolChange on, a selected code moves the number
    ''' combo to the same ProjekteId. Otherwise code text and both selections are cleared, so no
    ''' stale project filter remains.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteCode.Leave
        If bolChange Then
            If CmbProjekteCode.SelectedIndex >= 0 Then
                SetProjekteNummerItem() 'Projektenr selektieren
            Else
                CmbProjekteCode.Text = ""
                CmbProjekteCode.SelectedIndex = -1
                CmbProjekteNummer.SelectedIndex = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles Checked itself and then copies it into the flag. bolFormatDataGrid is cleared so the
    ''' grid is set up again, and the search is repeated so column 4 (Verantwortlich) is shown or
    ''' hidden.
    ''' </summary>
    Private Sub CmVerantwortlich_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmVerantwortlich.Click
        If CmVerantwortlich.Checked = True Then
            CmVerantwortlich.Checked = False
        Else
            CmVerantwortlich.Checked = True
        End If
        bolFormatDataGrid = False
        bolVerantwortlich = CmVerantwortlich.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 5, Abteilung.
    ''' </summary>
    Private Sub CmAbteilung_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmAbteilung.Click
        If CmAbteilung.Checked = True Then
            CmAbteilung.Checked = False
        Else
            CmAbteilung.Checked = True
        End If
        bolFormatDataGrid = False
        bolAbteilung = CmAbteilung.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 7, Kommentar.
    ''' </summary>
    Private Sub CmKommentar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmKommentar.Click
        If CmKommentar.Checked = True Then
            CmKommentar.Checked = False
        Else
            CmKommentar.Checked = True
        End If
        bolFormatDataGrid = False
        bolKommentar = CmKommentar.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 8, Bemerkungen.
    ''' </summary>
    Private Sub CmBemerkungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmBemerkungen.Click
        If CmBemerkungen.Checked = True Then
            CmBemerkungen.Checked = False
        Else
            CmBemerkungen.Checked = True
        End If
        bolFormatDataGrid = False
        bolBemerkungen = CmBemerkungen.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Second Leave handler for the number combo. With bolChange on, a selected number moves the
    ''' code combo to its ProjekteId. Otherwise both texts are emptied, which removes the project
    ''' filter that the query reads from the code combo.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteNummer.Leave
        If bolChange Then
            If CmbProjekteNummer.SelectedIndex >= 0 Then
                SetProjekteCodeItem() 'ProjektenrCode selektieren
            Else
                CmbProjekteNummer.Text = ""
                CmbProjekteCode.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 10, Fall-Nr.
    ''' </summary>
    Private Sub CmFallNummer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmFallNummer.Click
        If CmFallNummer.Checked = True Then
            CmFallNummer.Checked = False
        Else
            CmFallNummer.Checked = True
        End If
        bolFormatDataGrid = False
        bolFallNummer = CmFallNummer.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 9, Jahr.
    ''' </summary>
    Private Sub CmJahr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmJahr.Click
        If CmJahr.Checked = True Then
            CmJahr.Checked = False
        Else
            CmJahr.Checked = True
        End If
        bolFormatDataGrid = False
        bolJahr = CmJahr.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 11, Eingang.
    ''' </summary>
    Private Sub CmDatumEingang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmDatumEingang.Click
        If CmDatumEingang.Checked = True Then
            CmDatumEingang.Checked = False
        Else
            CmDatumEingang.Checked = True
        End If
        bolFormatDataGrid = False
        bolDatumEingang = CmDatumEingang.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 12. Hiding it does not change row colours, which read cell
    ''' 12's value.
    ''' </summary>
    Private Sub CmDatumNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmDatumNeu.Click
        If CmDatumNeu.Checked = True Then
            CmDatumNeu.Checked = False
        Else
            CmDatumNeu.Checked = True
        End If
        bolFormatDataGrid = False
        bolDatumNeu = CmDatumNeu.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 13, erfasst bis.
    ''' </summary>
    Private Sub CmDatumErfasst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmDatumErfasst.Click
        If CmDatumErfasst.Checked = True Then
            CmDatumErfasst.Checked = False
        Else
            CmDatumErfasst.Checked = True
        End If
        bolFormatDataGrid = False
        bolDatumErfasst = CmDatumErfasst.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 15, internal deadline, stored as the flag
    ''' bolDatumFristIntern.
    ''' </summary>
    Private Sub CmFristIntern_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmFristIntern.Click
        If CmFristIntern.Checked = True Then
            CmFristIntern.Checked = False
        Else
            CmFristIntern.Checked = True
        End If
        bolFormatDataGrid = False
        bolDatumFristIntern = CmFristIntern.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 17, Dauer.
    ''' </summary>
    Private Sub CmDauer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmDauer.Click
        If CmDauer.Checked = True Then
            CmDauer.Checked = False
        Else
            CmDauer.Checked = True
        End If
        bolFormatDataGrid = False
        bolDauer = CmDauer.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 18, % erledigt.
    ''' </summary>
    Private Sub CmProzentErledigt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmProzentErledigt.Click
        If CmProzentErledigt.Checked = True Then
            CmProzentErledigt.Checked = False
        Else
            CmProzentErledigt.Checked = True
        End If
        bolFormatDataGrid = False
        bolProzentErledigt = CmProzentErledigt.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 19, Priorität.
    ''' </summary>
    Private Sub CmPrioritaet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmPrioritaet.Click
        If CmPrioritaet.Checked = True Then
            CmPrioritaet.Checked = False
        Else
            CmPrioritaet.Checked = True
        End If
        bolFormatDataGrid = False
        bolPrioritaet = CmPrioritaet.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 20, Monat 1.
    ''' </summary>
    Private Sub CmMonat1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmMonat1.Click
        If CmMonat1.Checked = True Then
            CmMonat1.Checked = False
        Else
            CmMonat1.Checked = True
        End If
        bolFormatDataGrid = False
        bolMonat1 = CmMonat1.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 21. The Markierung2 colouring still reads cell 21 when the
    ''' column is hidden.
    ''' </summary>
    Private Sub CmMonat2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmMonat2.Click
        If CmMonat2.Checked = True Then
            CmMonat2.Checked = False
        Else
            CmMonat2.Checked = True
        End If
        bolFormatDataGrid = False
        bolMonat2 = CmMonat2.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 22, Wiederholung.
    ''' </summary>
    Private Sub CmWiederholungAnzMte_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmWiederholungAnzMte.Click
        If CmWiederholungAnzMte.Checked = True Then
            CmWiederholungAnzMte.Checked = False
        Else
            CmWiederholungAnzMte.Checked = True
        End If
        bolFormatDataGrid = False
        bolWiederholungAnzMte = CmWiederholungAnzMte.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 23, Anzeige Tage vorher.
    ''' </summary>
    Private Sub CmAnzeigeTageVorher_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmAnzeigeTageVorher.Click
        If CmAnzeigeTageVorher.Checked = True Then
            CmAnzeigeTageVorher.Checked = False
        Else
            CmAnzeigeTageVorher.Checked = True
        End If
        bolFormatDataGrid = False
        bolAnzeigeTageVorher = CmAnzeigeTageVorher.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 24, Ausblenden nach.
    ''' </summary>
    Private Sub CmAusblendenNachTage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmAusblendenNachTage.Click
        If CmAusblendenNachTage.Checked = True Then
            CmAusblendenNachTage.Checked = False
        Else
            CmAusblendenNachTage.Checked = True
        End If
        bolFormatDataGrid = False
        bolAusblendenNachTage = CmAusblendenNachTage.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' Same toggle pattern for column 26, geändert am. Column 25 has no toggle.
    ''' </summary>
    Private Sub CmGeaendert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmGeaendert.Click
        If CmGeaendert.Checked = True Then
            CmGeaendert.Checked = False
        Else
            CmGeaendert.Checked = True
        End If
        bolFormatDataGrid = False
        bolGeaendert = CmGeaendert.Checked
        PopulateDataGridPendenzen()
    End Sub

    ''' <summary>
    ''' This handler and the other selection handlers below do not check bolChange. Each reruns the
    ''' search and then moves focus to the next filter, from status to kind to the start date.
    ''' </summary>
    Private Sub CmbWelchePendenzen_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbWelchePendenzen.SelectionChanged
        btnSuchen_Click(sender, e)
        CmbArt.Focus()
    End Sub

    Private Sub CmbArt_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbArt.SelectionChanged
        btnSuchen_Click(sender, e)
        DtpVonDat.Focus()
    End Sub

    ''' <summary>
    ''' A new employee code searches at once and moves focus to the status combo.
    ''' </summary>
    Private Sub CmbKurzzeichen_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbKurzzeichen.SelectionChanged
        btnSuchen_Click(sender, e)
        CmbWelchePendenzen.Focus()
    End Sub

    ''' <summary>
    ''' The query reads only the code combo, so a new number narrows the results only after a Leave
    ''' handler has synced the code combo.
    ''' </summary>
    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteNummer.SelectionChanged
        btnSuchen_Click(sender, e)
        CmbKurzzeichen.Focus()
    End Sub

    ''' <summary>
    ''' Takes the active row as the result. Cell 0 goes into intPendId, cell 3 into strKurzzeichen,
    ''' and DialogResult OK closes the modal dialog. Without a row the user is asked to choose and
    ''' the dialog stays open.
    ''' </summary>
    Private Sub BtnWahl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnWahl.Click
        Dim i As Integer = -1
        Dim myMax As Integer = DataGridPendenzen.Rows.Count
        If myMax > 0 AndAlso Not IsNothing(DataGridPendenzen.ActiveRow) Then
            i = DataGridPendenzen.ActiveRow.Index
        End If
        If i >= 0 And i < myMax Then
            intPendId = DataGridPendenzen.DisplayLayout.Rows(i).Cells(0).Value
            strKurzzeichen = Convert.ToString(DataGridPendenzen.DisplayLayout.Rows(i).Cells(3).Value)
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
            Me.DialogResult = DialogResult.None
        End If
    End Sub
    ''' <summary>
    ''' Keeps the grid two pixels inside PanelSuche on each side, following the panel's size after
    ''' the form resizes.
    ''' </summary>
    Private Sub FrmRapportePendenzenSuchen_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        With PanelSuche
            DataGridPendenzen.Width = .Width - 4
            DataGridPendenzen.Height = .Height - 4
            DataGridPendenzen.Location = New Point(2, 2)
        End With
    End Sub

    ''' <summary>
    ''' Copies each column flag into its menu item's Checked state. The Click handlers toggle
    ''' Checked and copy it back, so both must agree before the first click. Load calls this once
    ''' after the flags are final.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        If bolVerantwortlich Then
            CmVerantwortlich.Checked = True
        Else
            CmVerantwortlich.Checked = False
        End If
        If bolAbteilung Then
            CmAbteilung.Checked = True
        Else
            CmAbteilung.Checked = False
        End If
        If bolKommentar Then
            CmKommentar.Checked = True
        Else
            CmKommentar.Checked = False
        End If
        If bolBemerkungen Then
            CmBemerkungen.Checked = True
        Else
            CmBemerkungen.Checked = False
        End If
        If bolJahr Then
            CmJahr.Checked = True
        Else
            CmJahr.Checked = False
        End If
        If bolFallNummer Then
            CmFallNummer.Checked = True
        Else
            CmFallNummer.Checked = False
        End If
        If bolDatumEingang Then
            CmDatumEingang.Checked = True
        Else
            CmDatumEingang.Checked = False
        End If
        If bolDatumNeu Then
            CmDatumNeu.Checked = True
        Else
            CmDatumNeu.Checked = False
        End If
        If bolDatumErfasst Then
            CmDatumErfasst.Checked = True
        Else
            CmDatumErfasst.Checked = False
        End If
        If bolDatumFristIntern Then
            CmFristIntern.Checked = True
        Else
            CmFristIntern.Checked = False
        End If
        If bolDauer Then
            CmDauer.Checked = True
        Else
            CmDauer.Checked = False
        End If
        If bolProzentErledigt Then
            CmProzentErledigt.Checked = True
        Else
            CmProzentErledigt.Checked = False
        End If
        If bolPrioritaet Then
            CmPrioritaet.Checked = True
        Else
            CmPrioritaet.Checked = False
        End If
        If bolMonat1 Then
            CmMonat1.Checked = True
        Else
            CmMonat1.Checked = False
        End If
        If bolMonat2 Then
            CmMonat2.Checked = True
        Else
            CmMonat2.Checked = False
        End If
        If bolWiederholungAnzMte Then
            CmWiederholungAnzMte.Checked = True
        Else
            CmWiederholungAnzMte.Checked = False
        End If
        If bolAnzeigeTageVorher Then
            CmAnzeigeTageVorher.Checked = True
        Else
            CmAnzeigeTageVorher.Checked = False
        End If
        If bolAusblendenNachTage Then
            CmAusblendenNachTage.Checked = True
        Else
            CmAusblendenNachTage.Checked = False
        End If
        If bolGeaendert Then
            CmGeaendert.Checked = True
        Else
            CmGeaendert.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the project search modally. On OK the chosen code is put into the code combo and the
    ''' number combo is synced. SetProjekteNummerItem reads SelectedItem, so it uses the first
    ''' number item when setting the text selected no item.
    ''' </summary>
    Private Sub BtnProSuchen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnProSuchen.Click
        Dim frmProSuchen As Stammdaten.FrmProjekteSuchen
        Windows.Forms.Cursor.Current = Cursors.AppStarting
        frmProSuchen = New Stammdaten.FrmProjekteSuchen
        If frmProSuchen.ShowDialog(Me) = DialogResult.OK Then
            CmbProjekteCode.Text = frmProSuchen.strProjekteCode
            SetProjekteNummerItem() 'ProjektenrCode selektieren
            CmbProjekteCode.Focus()
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here after its result has been read.
        frmProSuchen.Dispose()
    End Sub
End Class
