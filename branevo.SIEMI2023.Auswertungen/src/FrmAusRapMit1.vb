' Drives a report-options dialog that restores its last choices from the current user's registry,
' fills its employee, project, service and department pickers from the database, and writes the
' choices back when it closes. The Load handler reads the saved settings, falling back to fixed
' defaults if none are found or any read fails. It then clamps the window position, applies
' restrictions that depend on gStatus, and calls the Populate methods, each of which filters by
' gFirma. The project populators need strSortPro to be set first, because it decides which of the
' paired code and number combos drives the first selection. The Closing handler turns the radio
' buttons into the same integer codes that Load decodes, so both mappings must change together.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common
Imports Microsoft.Win32

Partial Public Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters here. strSortPro must be restored, and possibly forced to "pro",
    ''' before the project populators run. PopulateMitarbeiter must also run before RapporteNrLesen
    ''' and LesenVisum1Ende, which read CmbVonMit.Text.
    ''' </summary>
    Private Sub FrmAusRapMit1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        Dim x As Short
        Dim y As Short
        Dim monitorOne As Integer
        Dim eintrag As String
        Dim Software As String = gSoftware
        Dim PfadReg As String = gPfadReg

        PopulateInstalledPrintersCombo()

        RbOhneBetr.Text = "Rapport ohne " & gLeitWaehrung
        RbOhneBetrProTag.Text = "Rapport ohne " & gLeitWaehrung & " pro Tag"
        RbMitBetr.Text = "Rapport mit " & gLeitWaehrung
        RbMitBetrProTag.Text = "Rapport mit " & gLeitWaehrung & " pro Tag"


        ' Any runtime error from here until On Error GoTo 0 jumps to errRegistry. A value that is
        ' missing or cannot be converted therefore leaves the form on its defaults instead of
        ' raising an error.
        On Error GoTo errRegistry

        ' When FuncRegistry reports False for the primary name, the read below uses gSoftwareVV
        ' and gPfadRegVV instead. Software and PfadReg start out with the primary values.
        If FuncRegistry("CurrentUser", "AuswertungenRapporteMitarbeiter", "Liste", "SIEMI2023") = False Then
            Software = gSoftwareVV
            PfadReg = gPfadRegVV
        End If

        ' Settings may be read from the alternate path held in PfadReg. Closing, however, always
        ' writes them under gPfadReg.
        If FuncRegistry("CurrentUser", "AuswertungenRapporteMitarbeiter", "Liste", Software) = True Then
            With Registry.CurrentUser.OpenSubKey(PfadReg & "AuswertungenRapporteMitarbeiter", True)
                ' The stored "Left" goes into monitorOne. It is clamped against the parent's width
                ' further down before it is applied to Left.
                monitorOne = .GetValue("Left")
                y = .GetValue("Top")
                ' This default is set before decoding, so an unknown Liste code such as 0 or 8
                ' still leaves one list type checked.
                RbOhneBetr.Checked = True
                x = CInt(.GetValue("Liste"))
                ' Codes 3 to 6 take effect only while gStatus is below 7; otherwise the RbOhneBetr
                ' default from above stays checked. These codes must match the ones written in the
                ' Closing handler.
                Select Case x
                    Case 1
                        RbOhneBetr.Checked = True
                    Case 2
                        RbohneBetrProTag.Checked = True
                    Case 3
                        If gStatus < 7 Then RbMitBetr.Checked = True
                    Case 4
                        If gStatus < 7 Then RbMitBetrProTag.Checked = True
                    Case 5
                        If gStatus < 7 Then RbMitZeit.Checked = True
                    Case 6
                        If gStatus < 7 Then RbTagesübersicht.Checked = True
                    Case 7
                        RbIstzeitenvergleich.Checked = True
                End Select
                ' Leistungen codes run from 1 to 5. Any other value leaves the radio group as the
                ' designer set it.
                x = CInt(.GetValue("Leistungen"))
                Select Case x
                    Case 1
                        RbAlle.Checked = True
                    Case 2
                        RbOffene.Checked = True
                    Case 3
                        RbFakturierte.Checked = True
                    Case 4
                        RbAufgaben.Checked = True
                    Case 5
                        RbBudget.Checked = True
                End Select
                ' Only code 2 selects the time range. Every other value, including 0 for a missing
                ' entry, selects the report-number mode.
                x = CInt(.GetValue("Zeitbereich"))
                If x = 2 Then
                    RbZeitbereich.Checked = True
                Else
                    RbRapNr.Checked = True
                End If
                ' Only codes 1 and 2 are handled. Closing only ever writes these two values.
                x = CInt(.GetValue("Sortierung"))
                Select Case x
                    Case 1
                        RbRapDat.Checked = True
                    Case 2
                        RbErfassung.Checked = True
                End Select
                x = CInt(.GetValue("DetailQuer"))
                If x = 1 Then
                    CbDetailQuer.Checked = True
                Else
                    CbDetailQuer.Checked = False
                End If
                ' Closing stores MitBemerkungIntern as 0 or 1, in the same way as DetailQuer.
                If .GetValue("MitBemerkungIntern") = 1 Then
                    CbMitBemIntern.Checked = True
                Else
                    CbMitBemIntern.Checked = False
                End If
                ' The second argument is returned when the value does not exist. Settings without
                ' SortPro therefore fall back to "pro", and settings without Export fall back to
                ' an empty entry.
                strSortPro = .GetValue("SortPro", "pro")
                eintrag = .GetValue("Export", "")
                .Close()
            End With

            ' After a successful read, this skips the defaults block.
            GoTo bearbeiten

' This block is reached from the error handler or from the Else branch below, so both failure
' paths end with the same defaults.
errRegistry:
            monitorOne = 0
            y = 0
            RbOhneBetr.Checked = True
            RbAlle.Checked = True
            RbRapNr.Checked = True
            CbDetailQuer.Checked = False
            CbMitBemIntern.Checked = False
            strSortPro = "pro"
            eintrag = ""
        Else
            ' No stored settings were found, so control jumps into the defaults block inside the
            ' If branch.
            GoTo errRegistry
        End If

bearbeiten:
        ' The handler is switched off so that errors in the rest of Load surface normally.
        On Error GoTo 0

        ' A position must keep the window at least 100 pixels inside the parent. For example, Top
        ' = 900 with a parent height of 800 is over the limit of 700 and is reset to 0.
        If y < 0 Or y > Parent.Height - 100 Then
            y = 0
        End If
        If monitorOne < 0 Or monitorOne > Parent.Width - 100 Then
            monitorOne = 0
        End If
        Left = monitorOne
        Top = y

        ' The leading empty entry allows no export choice. The loop stops at UBound - 1, so with a
        ' UBound of 3 it adds indices 0 to 2.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For x = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(x))
        Next
        CmbExport.Text = eintrag
        ' The colour array is read in the order alpha, red, green, blue, which is the order
        ' Color.FromArgb expects.
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' With gStatus at 7 or above, these three options are unchecked and disabled. This
        ' overrides any choice restored from the registry, and intAbteilungId is set to 0.
        If gStatus >= 7 Then
            RbMitBetr.Checked = False
            RbMitBetr.Enabled = False
            RbMitBetrProTag.Checked = False
            RbMitBetrProTag.Enabled = False
            RbTagesübersicht.Checked = False
            RbTagesübersicht.Enabled = False
            intAbteilungId = 0
        ElseIf gStatus = 4 Then
            intAbteilungId = AbteilungIdLesenMitarbeiter(gUserId)
        Else
            intAbteilungId = 0
        End If

        If gVisum1 Then
            CbNurNichtAbgegeben.Visible = True
        Else
            CbNurNichtAbgegeben.Visible = False
        End If

        ' This is called after the time-range and report-number radio buttons have been restored.
        AnzeigeZeitbereich()
        Dim datum As Date = Date.Today()
        ' The default date range runs from gBeginnGeschaeftsJahr to today.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = datum

        ' The employees are filled first, which sets CmbVonMit.Text to gKurzz. RapporteNrLesen and
        ' LesenVisum1Ende below use that text.
        PopulateMitarbeiter()
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateLeistungen()
        PopulateAbteilungen()

        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        RbRapDat.Text = "Rapportdatum, " & gProjektBezeichnungEZ & ", Leistung"

        ' When project numbers are inactive, the number combos are hidden and strSortPro is forced
        ' to "pro". The code combos then drive the selection, and "pro" is what Closing saves.
        If gProjektNrAktiv Then
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True
        Else
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False
            strSortPro = "pro"
        End If

        ' The combo pair that drives the selection gets tab stops 3 and 4. Its "von" label is
        ' coloured with myArrColorMarkierung3.
        If strSortPro = "pronr" Then
            CmbVonPro.TabIndex = 5
            CmbBisPro.TabIndex = 6
            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 4

            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbVonPro.TabIndex = 3
            CmbBisPro.TabIndex = 4
            CmbVonProNr.TabIndex = 5
            CmbBisProNr.TabIndex = 6

            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        UneRapNr.Text = RapporteNrLesen(CmbVonMit.Text, "0", "1")
        CbVisum1.Text = "Rapport(e) als abgegeben markieren"

        ' The label is rewritten only in time-range mode. A value that is not a date, or a date
        ' with a year of 1900 or earlier, gets the plain text.
        If RbZeitbereich.Checked = True Then
            dtVisum1Ende = LesenVisum1Ende(CmbVonMit.Text, 0)
            If IsDate(dtVisum1Ende) Then
                If Year(dtVisum1Ende) > 1900 Then
                    CbVisum1.Text = "Rapport abgeben (bereits abgegeben bis " & dtVisum1Ende & ")"
                Else
                    CbVisum1.Text = "Rapport abgeben"
                End If
            Else
                CbVisum1.Text = "Rapport abgeben"
            End If
        End If

        ' gWoher is cleared so the hand-over from the calling form applies only once. It overrides
        ' the employee preset by PopulateMitarbeiter. When coming from FrmRapporteUebersicht, it
        ' also overrides the report number read above.
        If gWoher = "FrmRapporteUebersicht" Then
            CmbVonMit.Text = gUeKurzz
            CmbBisMit.Text = gUeKurzz
            UneRapNr.Text = gUeRapNr
            gWoher = ""
        ElseIf gWoher = "FrmMitarbeiter" Then
            CmbVonMit.Text = gUeKurzz
            CmbBisMit.Text = gUeKurzz
            gWoher = ""
        End If

        CmbVonMit.Focus()

    End Sub
    ''' <summary>
    ''' Each radio group is encoded into the integer codes that Load decodes. If no button in a
    ''' group is checked, its variable stays 0 and 0 is saved.
    ''' </summary>
    Private Sub FrmAusRapMit1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles Me.Closing
        Dim liste, sortieren, zeitbereich, leistungen As Integer

        If RbOhneBetr.Checked = True Then
            liste = 1
        ElseIf RbohneBetrProTag.Checked = True Then
            liste = 2
        ElseIf RbMitBetr.Checked = True Then
            liste = 3
        ElseIf RbMitBetrProTag.Checked = True Then
            liste = 4
        ElseIf RbMitZeit.Checked = True Then
            liste = 5
        ElseIf RbTagesübersicht.Checked = True Then
            liste = 6
        ElseIf RbIstzeitenvergleich.Checked = True Then
            liste = 7
        End If

        If RbAlle.Checked = True Then
            leistungen = 1
        ElseIf RbOffene.Checked = True Then
            leistungen = 2
        ElseIf RbFakturierte.Checked = True Then
            leistungen = 3
        ElseIf RbAufgaben.Checked = True Then
            leistungen = 4
        ElseIf RbBudget.Checked = True Then
            leistungen = 5
        End If

        If RbZeitbereich.Checked = True Then
            zeitbereich = 2
        Else
            zeitbereich = 1
        End If


        If RbErfassung.Checked = True Then
            sortieren = 2
        Else
            sortieren = 1
        End If

        ' The key is opened for writing under gPfadReg, whichever path Load read from.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenRapporteMitarbeiter", True)
        With key
            ' Top and Left are stored as they are; Load clamps them on the next open.
            .SetValue("Top", Top)
            .SetValue("Left", Left)
            .SetValue("Liste", liste)
            .SetValue("Leistungen", leistungen)
            .SetValue("Zeitbereich", zeitbereich)
            .SetValue("Sortierung", sortieren)
            If CbDetailQuer.Checked = True Then
                .SetValue("DetailQuer", 1)
            Else
                .SetValue("DetailQuer", 0)
            End If

            If CbMitBemIntern.Checked = True Then
                .SetValue("MitBemerkungIntern", 1)
            Else
                .SetValue("MitBemerkungIntern", 0)
            End If
            .SetValue("SortPro", strSortPro)
            .SetValue("Export", CmbExport.Text)
            .Close()
        End With

    End Sub
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BtnQuit.Click
        Close()
    End Sub
    ''' <summary>
    ''' Kurzzeichen values for gFirma are loaded in sorted order into both employee combos. With
    ''' gEigeneDaten, only the row matching gKurzz is added. Either way, both combos are then set to
    ''' gKurzz.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim MySqlConnection As New SqlConnection()
        Dim MySqlCommand As New SqlCommand()
        Dim MySqlDataReader As SqlDataReader
        Dim Kurzzeichen As String

        'SQL-String:
        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId"
        ' SqlString is not local, so every populator that uses it overwrites it.
        SqlString += " ORDER BY Kurzzeichen"

        'Verbindung zur Datenbank herstellen
        MySqlConnection.ConnectionString = myConnectionString
        MySqlConnection.Open()

        Try
            'SQL-Command:
            MySqlCommand.Connection = MySqlConnection
            MySqlCommand.CommandText = SqlString
            MySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            MySqlDataReader = MySqlCommand.ExecuteReader

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            Do While MySqlDataReader.Read()
                If gEigeneDaten = True Then
                    Kurzzeichen = MySqlDataReader.GetString(0)
                    ' Trim lets a value with trailing spaces still match gKurzz.
                    If Kurzzeichen.Trim = gKurzz Then
                        CmbVonMit.Items.Add(MySqlDataReader.GetString(0))
                        CmbBisMit.Items.Add(MySqlDataReader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(MySqlDataReader.GetString(0))
                    CmbBisMit.Items.Add(MySqlDataReader.GetString(0))
                End If
            Loop
            MySqlDataReader.Close()
        Catch MyDataException As DataException
            MsgBox(MyDataException.Message)
        Catch MySqlException As SqlException
            MsgBox(MySqlException.Message)
        End Try

        MySqlConnection.Close()

        CmbVonMit.Text = gKurzz
        CmbBisMit.Text = gKurzz

    End Sub
    ''' <summary>
    ''' Below gStatus 6, every project of gFirma is listed. At 6 or above, the left join keeps only
    ''' projects that have no assignment or are assigned to the employee found by
    ''' MitarbeiterIdLesen(gKurzz); projects assigned only to others are left out.
    ''' </summary>
    Public Sub PopulateVonProjekteCode()
        'Füllt die ComboBox CmbVonPro mit Werten

        Dim SelectString As String
        Dim Id As Integer

        Try

            Id = MitarbeiterIdLesen(gKurzz)

            If gStatus < 6 Then
                SelectString = "SELECT ProjekteCode" & ", " & "ProjekteNummer" & ", " & "ProjekteId" & ", " & "FirmaId" & " FROM " & "mProjekte" & " WHERE"
                SelectString += " " & "FirmaId" & "= @FirmaId "
            Else
                SelectString = "Select mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId from mProjekte left outer join mProjekteMitarbeiter On mProjekte.ProjekteId = mProjekteMitarbeiter.ProjekteID "
                SelectString += "where (mProjekteMitarbeiter.MitarbeiterId Is null Or mProjekteMitarbeiter.MitarbeiterId = @MitarbeiterId) "
                SelectString += " AND mProjekte.FirmaId= @FirmaId "
            End If

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = SelectString
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If gStatus >= 6 Then
                SqlDataAdapter1.SelectCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = Id
            End If
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            DsVonProjekt1.Clear()
            ' The connection is closed before Fill, and Fill opens and closes a closed connection
            ' on its own.
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsVonProjekt1)
            ' Both combos are bound to the same dataset. That gives each row the same DataValue in
            ' both lists, which the sync loop below depends on.
            Me.CmbVonPro.DataSource = DsVonProjekt1
            Me.CmbVonProNr.DataSource = DsVonProjekt1

            ' The driving combo (number combo for "pronr", otherwise code combo) selects its first
            ' item. Its DataValue is then searched for in the other combo and selected there. For
            ' example, if that value is 42, the scan moves forward until it finds the item holding
            ' 42. The scan has no upper limit and relies on the shared DataSource to contain the
            ' value.
            If CmbVonPro.Items.Count > 0 Then
                Dim position As Integer = 0
                Dim PositionProNr As Integer
                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0
                    PositionProNr = CmbVonProNr.SelectedItem.DataValue
                    Do Until CmbVonPro.Items(position).DataValue = PositionProNr
                        position = position + 1
                    Loop
                    CmbVonPro.SelectedItem = CmbVonPro.Items(position)
                Else
                    CmbVonPro.SelectedIndex = 0
                    PositionProNr = CmbVonPro.SelectedItem.DataValue
                    Do Until CmbVonProNr.Items(position).DataValue = PositionProNr
                        position = position + 1
                    Loop
                    CmbVonProNr.SelectedItem = CmbVonProNr.Items(position)
                End If

            End If

        Catch MySqlException As SqlException
            ' On an SQL error the connection is closed and a message is shown. The combos keep
            ' whatever they held before.
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & MySqlException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' This mirrors PopulateVonProjekteCode but uses its own adapter and dataset. It selects the
    ''' last item instead of the first, so by default the range spans the whole list.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        'Füllt die ComboBox CmbBisPro mit Werten

        Dim SelectString As String
        Dim position As Integer
        Dim PositionProNr As Integer
        Dim Id As Integer

        Try

            Id = MitarbeiterIdLesen(gKurzz)

            If gStatus < 6 Then
                SelectString = "SELECT ProjekteCode" & ", " & "ProjekteNummer" & ", " & "ProjekteId" & ", " & "FirmaId" & " FROM " & "mProjekte" & " WHERE"
                SelectString += " " & "FirmaId" & "= @FirmaId "
            Else
                SelectString = "Select mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId from mProjekte left outer join mProjekteMitarbeiter On mProjekte.ProjekteId = mProjekteMitarbeiter.ProjekteID "
                SelectString += "where (mProjekteMitarbeiter.MitarbeiterId Is null Or mProjekteMitarbeiter.MitarbeiterId = @MitarbeiterId) "
                SelectString += " AND mProjekte.FirmaId= @FirmaId "
            End If
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = SelectString
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If gStatus >= 6 Then
                SqlDataAdapter2.SelectCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = Id
            End If
            SqlDataAdapter2.SelectCommand.ExecuteReader()
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            Me.CmbBisPro.DataSource = Me.DsBisProjekt1
            Me.CmbBisProNr.DataSource = Me.DsBisProjekt1

            If CmbBisPro.Items.Count > 0 Then
                position = 0
                If strSortPro = "pronr" Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    PositionProNr = CmbBisProNr.SelectedItem.DataValue
                    Do Until CmbBisPro.Items(position).DataValue = PositionProNr
                        position = position + 1
                    Loop
                    CmbBisPro.SelectedItem = CmbBisPro.Items(position)
                Else
                    CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
                    PositionProNr = CmbBisPro.SelectedItem.DataValue
                    Do Until CmbBisProNr.Items(position).DataValue = PositionProNr
                        position = position + 1
                    Loop
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(position)
                End If
            End If

        Catch MySqlException As SqlException
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & MySqlException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub
    ''' <summary>
    ''' Each entry is built as "code - name", and the same entries fill both service combos. The
    ''' counter i counts the added entries, so the Bis combo can start on the last one.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim MySqlConnection As New SqlConnection
        Dim MySqlCommand As New SqlCommand
        Dim MySqlDataReader As SqlDataReader
        Dim strEintrag As String
        Dim i As Integer = 0


        MySqlConnection.ConnectionString = myConnectionString
        MySqlConnection.Open()

        'SQL-String:
        SqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId ORDER BY LeistungenCode asc"

        Try
            'SQL-Command:
            MySqlCommand.Connection = MySqlConnection
            MySqlCommand.CommandText = SqlString
            MySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            MySqlDataReader = MySqlCommand.ExecuteReader

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()

            Do While MySqlDataReader.Read()
                If MySqlDataReader.IsDBNull(0) = True Then
                    strEintrag = "0000" & " - "
                Else
                    ' A numeric code is shown without padding, so code 5 becomes "5 - ". A null
                    ' code becomes "0000 - ".
                    strEintrag = CStr(MySqlDataReader.GetInt32(0)) & " - "
                End If
                If MySqlDataReader.IsDBNull(1) = False Then
                    strEintrag += MySqlDataReader.GetString(1)
                End If
                If strEintrag.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strEintrag)
                    CmbBisLst.Items.Add(strEintrag)
                    i = i + 1
                End If
            Loop
            MySqlDataReader.Close()
        Catch MyDataException As DataException
            MsgBox("Fehler beim Einlesen der Leistungen: " & MyDataException.Message)
        Catch MySqlException As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & MySqlException.Message)
        End Try

        MySqlConnection.Close()

        ' With 12 entries, the Von combo selects index 0 and the Bis combo selects index 11.
        If CmbVonLst.Items.Count > 0 Then
            CmbVonLst.SelectedIndex = 0
            CmbBisLst.SelectedIndex = i - 1
        End If
    End Sub
    ''' <summary>
    ''' The department names of gFirma follow a blank first entry, and that blank entry is the one
    ''' selected. Rows with a null name are skipped. Only DataException is caught here.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim MySqlConnection As New SqlConnection
        Dim MySqlCommand As New SqlCommand
        Dim MySqlDataReader As SqlDataReader

        'SQL-String:
        SqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
        SqlString += " ORDER BY AbteilungName asc"

        'Verbindung zur Datenbank herstellen
        MySqlConnection.ConnectionString = myConnectionString
        MySqlConnection.Open()

        Try
            'SQL-Command:
            MySqlCommand.Connection = MySqlConnection
            MySqlCommand.CommandText = SqlString
            MySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            MySqlDataReader = MySqlCommand.ExecuteReader

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")

            Do While MySqlDataReader.Read()
                If MySqlDataReader.IsDBNull(0) = False Then
                    CmbAbteilung.Items.Add(MySqlDataReader.GetString(0))
                End If
            Loop

            MySqlDataReader.Close()
        Catch MyDataException As DataException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & MyDataException.Message)
        End Try

        MySqlConnection.Close()

        If CmbAbteilung.Items.Count > 0 Then
            CmbAbteilung.SelectedIndex = 0
        End If
    End Sub
End Class
