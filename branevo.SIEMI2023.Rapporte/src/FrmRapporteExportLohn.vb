' Exports unflagged report quantities for the chosen employees and period to a comma-separated
' file, as lines that total quantities per personnel number and wage-type key. It then marks the
' exported report rows and stores the period's end date in the firm record. Load restores window
' placement and export folder from the registry and fills the from/to employee combos; FormClosing
' writes placement and folder back. BtnOK_Click opens the file, checks the choices and collects
' employee ids. It runs one grouped query, folds its ordered rows into per-key totals, and only
' after closing the file runs two updates on the same command object, whose date parameters they
' reuse.
Imports branevo.SIEMI2023.Common
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports System

Public Class FrmRapporteExportLohn

    ''' <summary>
    ''' Reads settings in a fixed order: window placement and export folder from the registry, then
    ''' a folder existence check, the employee combos and the default date range. Any error while
    ''' reading the registry jumps to Standardwerte. A missing key or value therefore yields the
    ''' defaults: a normal window at 0,0, 800 by 600, with the main documents folder.
    ''' </summary>
    Private Sub FrmRapporteExportLohn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intLeft As Integer, intTop As Integer, intWidth As Integer, intHeight As Integer, intWindowState As Integer

        Dim mySoftware As String = gSoftware
        Dim myPfadReg As String = gPfadReg

        ' gstrHauptPfad is set on every load and serves both as the default export folder and as
        ' the fallback when the stored folder is gone.
        gstrHauptPfad = LesenPfadDokumente()

        ' Fenstereigenschaften von Registry lesen
        On Error GoTo Standardwerte
        ' When no WindowState entry exists under the SIEMI2023 name, the lookup switches to
        ' gSoftwareVV and gPfadRegVV. If that has none either, control falls through to the
        ' defaults.
        If Not FuncRegistry("CurrentUser", "RapporteExportLohn", "WindowState", "SIEMI2023") Then
            mySoftware = gSoftwareVV
            myPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "RapporteExportLohn", "WindowState", mySoftware) Then
            Dim regFenster As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(myPfadReg & "RapporteExportLohn", True)
            On Error GoTo Standardwerte
            ' GetValue returns Nothing for an absent value, which converts to 0 for these integers
            ' and to an empty folder text. An empty folder fails Directory.Exists below and is
            ' replaced there.
            intLeft = regFenster.GetValue("Left")
            intTop = regFenster.GetValue("Top")
            intWidth = regFenster.GetValue("Width")
            intHeight = regFenster.GetValue("Height")
            intWindowState = regFenster.GetValue("WindowState")
            txtOrdner.Text = regFenster.GetValue("Pfad")
            regFenster = Nothing
            ' Skips the defaults so the values just read are kept.
            GoTo Fortsetzen
        End If
Standardwerte:
        intLeft = 0
        intTop = 0
        intWidth = 800
        intHeight = 600
        intWindowState = 2
        txtOrdner.Text = gstrHauptPfad
Fortsetzen:
        ' Fenstereigenschaften setzen
        Select Case intWindowState
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
        End Select
        ' backcolor für aktuelles Formular setzen
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Parameter prüfen
        If Not Directory.Exists(txtOrdner.Text) Then
            ' A saved folder that no longer exists falls back to the main documents path. Only if
            ' that is missing too is the user warned, and the form still opens.
            txtOrdner.Text = gstrHauptPfad
            If Not Directory.Exists(txtOrdner.Text) Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If

        ' Kurzzeichen füllen
        PopulateMitarbeiter()

        ' The period starts at the business-year start. Its end follows the monthly-wage box, with
        ' the same rule CbMonatslohnSpesen_CheckedChanged applies when the box changes.
        dtpVonDat.Value = gBeginnGeschaeftsJahr
        ' Without monthly wages the end is the last day of the previous month. The text "01." plus
        ' the month plus Str(year), where Str puts a space before the year, is converted by CDate
        ' to the first of the current month, and one day is subtracted. In January this gives the
        ' last day of the previous December.
        If cbMonatsloehne.Checked Then
            'Monatslöhner exportieren
            dtpBisDat.Value = Today
        Else
            'Exportieren bis Vormonat Monatsende
            dtpBisDat.Value = DateAdd(DateInterval.Day, -1, CDate("01." & Month(Today) & Str(Year(Today))))
        End If
        ' Cleared so that BtnDatei has no file name until an export has been started.
        lblExportDatei.Text = ""

        'Kontrolle ob Kurzzeichencombos gefüllt werden konnten
        If cmbVonMit.Items.Count = 0 Then
            ' An empty employee list gets one blank entry in each combo so that both controls
            ' still hold an item.
            MsgBox("Es wurden keine Mitarbeiter als Stunden- oder Monatslöhner deklariert!", MsgBoxStyle.Critical, "SIEMI")
            cmbVonMit.Items.Add("")
            cmbBisMit.Items.Add("")
        End If
    End Sub
    ''' <summary>
    ''' Saves under gPfadReg, the current path, even when Load read from gPfadRegVV. Position and
    ''' size are stored only for a normal window, so after closing maximized or minimized the
    ''' previous normal bounds stay for the next Load. The folder is always stored.
    ''' </summary>
    Private Sub FrmRapporteExportLohn_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Fenstereigenschaften in Registry sichern
        Dim regFenster As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "RapporteExportLohn", True)
        If Me.WindowState = FormWindowState.Maximized Then
            ' Me.Location und Me.Size sollen bei maximiertem Fenster nicht gesichert werden
            regFenster.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            ' Me.Location und Me.Size sollen bei minimiertem Fenster nicht gesichert werden
            regFenster.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            ' die Fenstereigenschaften Me.Location und Me.Size normal sichern
            regFenster.SetValue("WindowState", 2)
            regFenster.SetValue("Top", Me.Top)
            regFenster.SetValue("Left", Me.Left)
            regFenster.SetValue("Width", Me.Width)
            regFenster.SetValue("Height", Me.Height)
        End If
        regFenster.SetValue("Pfad", txtOrdner.Text)
        regFenster = Nothing
    End Sub
    Private Sub BtnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills both employee combos with the codes of the current firm's employees flagged for hourly
    ''' or monthly wage, sorted by code. With gEigeneDaten set, only codes equal to gKurzz after
    ''' trimming are listed.
    ''' </summary>
    Private Sub PopulateMitarbeiter()        'Sub deklariert die variable conn als neue SqlConnection und cmd als neues SqlCommand
        Dim conn As New SqlClient.SqlConnection, cmd As New SqlClient.SqlCommand, dr As SqlClient.SqlDataReader
        Dim SQL As String

        SQL = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SQL = SQL & " AND (Stundenlohn ='1' or Monatslohn ='1') "
        SQL = SQL & " ORDER BY Kurzzeichen"

        conn.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so only errors raised inside it are caught. A
        ' SqlException there is shown, and the combos keep whatever was added so far.
        conn.Open()

        Try
            'Mit Datareader wird conn geöffnet, SQL-Befehl zugewiesen, und da ja nur STRING zurückgegeben werden, muss man cmd.executereader verwenden
            cmd.Connection = conn
            cmd.CommandText = SQL
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            dr = cmd.ExecuteReader()

            cmbVonMit.Items.Clear()
            cmbBisMit.Items.Clear()

            'dr.Read() bedeutet, dass die Werte eingelesen und zugewiesen werden
            While dr.Read()
                If gEigeneDaten Then
                    If dr.GetString(0).Trim() = gKurzz Then
                        cmbVonMit.Items.Add(dr.GetString(0))
                        cmbBisMit.Items.Add(dr.GetString(0))
                    End If
                Else
                    cmbVonMit.Items.Add(dr.GetString(0))
                    cmbBisMit.Items.Add(dr.GetString(0))
                End If
            End While

            dr.Close()

        Catch e As SqlClient.SqlException
            MsgBox(e.Message)
        End Try

        conn.Close()

        ' Defaults the range to all listed codes, first entry as start and last as end.
        ' BtnOK_Click uses the pair as an inclusive code range.
        If cmbVonMit.Items.Count > 0 Then
            cmbVonMit.SelectedIndex = 0
            cmbBisMit.SelectedIndex = cmbBisMit.Items.Count - 1
        End If

    End Sub
    ''' <summary>
    ''' The chosen path gets a trailing backslash because the export file name is appended directly
    ''' to txtOrdner.Text, both in BtnOK_Click and in BtnDatei_Click.
    ''' </summary>
    Private Sub BtnOrdner_Click(sender As Object, e As System.EventArgs) Handles btnOrdner.Click
        Dim objFBD As New FolderBrowserDialog

        objFBD.RootFolder = Environment.SpecialFolder.Desktop
        If objFBD.ShowDialog = DialogResult.OK Then
            txtOrdner.Text = objFBD.SelectedPath & "\"
        End If
    End Sub
    ''' <summary>
    ''' Opens the file named in lblExportDatei with the program the shell associates with it. That
    ''' label is set before the export's checks run, so File.Exists guards against a name whose file
    ''' is absent.
    ''' </summary>
    Private Sub BtnDatei_Click(sender As Object, e As System.EventArgs) Handles btnDatei.Click
        Dim strDatei As String

        strDatei = txtOrdner.Text & lblExportDatei.Text
        If File.Exists(strDatei) Then
            System.Diagnostics.Process.Start(strDatei)
        Else
            MsgBox("Datei " & strDatei & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' Runs the export in this order: folder check, file name and writer, option checks,
    ''' confirmation, employee-id query, main grouped query, CSV lines, then flagging the rows and
    ''' storing the end date. Every exit after the writer is created closes it, so a cancelled run
    ''' leaves the file truncated or empty.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        Dim connMitarbeiter As New SqlClient.SqlConnection, cmdMitarbeiter As New SqlClient.SqlCommand, drMitarbeiter As SqlClient.SqlDataReader
        Dim msg As String, myFirma As String, myFirmaDaten As String, myMitarbeiter As String
        Dim tmpKurzz As String, tmpMDat As String
        Dim sql As String, sqlDat As String, strMitarbeiterId As String, strLeistungId As String
        Dim intLeistungenCode As Integer, intMLeistungenCode As Integer, intMDat As Integer, intLeistungId As Integer, intLohnartenSchluessel As Integer
        Dim myVTotal As Double, myHTotal As Double, dblVEinzel As Double, dblHEinzel As Double
        Dim bolStundenlohn As Boolean, bolMonatslohn As Boolean, bolSSP As Boolean, bolMSSP As Boolean

        Dim sw As StreamWriter

        Dim bolError As Boolean = False

        If txtOrdner.Text = "" Or FncText(txtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        ' The name joins both dates as CStr formats them under the current culture with a number
        ' from DatumZeitStamp(Now). The label shows the name without the folder.
        myFirmaDaten = "ExportLohn_" & CStr(dtpVonDat.Value) & "-" & CStr(dtpBisDat.Value) & "_" & CDbl(DatumZeitStamp(Now)) & ".CSV"
        lblExportDatei.Text = myFirmaDaten

        myFirmaDaten = txtOrdner.Text & myFirmaDaten

        'Write CSV file
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default 'Sprachumgebung hier festgelegt. Default ist am Programmstart aktive Sprache

        ' Both branches create the writer with append False, so a confirmed existing file is
        ' rewritten from the start, while declining leaves it untouched. The writer exists before
        ' the option checks below run.
        If File.Exists(myFirmaDaten) Then
            ' File does exist; overwrite?
            msg = "Wollen Sie die vorhandene Exportdatei '" & myFirmaDaten & "' überschreiben?"
            If MsgBox(msg, MsgBoxStyle.YesNo, "SIEMI") <> vbYes Then
                Exit Sub
            End If
            sw = New StreamWriter(myFirmaDaten, False, encoding)
        Else
            ' File does not exist; create new file
            sw = New StreamWriter(myFirmaDaten, False, encoding)
        End If

        'Kontrolle ob Lohnart ausgewählt
        If cbMonatsloehne.Checked = False And cbStundenloehne.Checked = False Then
            MsgBox("Bitte Monats- und/oder Stundenlöhne auswählen!", MsgBoxStyle.Information, "SIEMI Information")
            sw.Close()
            Exit Sub
        End If
        If cbStunden.Checked = False And cbSpesen.Checked = False Then
            MsgBox("Bitte Stunden- und/oder Spesen auswählen!", MsgBoxStyle.Information, "SIEMI Information")
            sw.Close()
            Exit Sub
        End If

        'Kontrolle ob Mitarbeiter ausgewählt
        myMitarbeiter = "Wollen Sie "
        ' Builds the confirmation text. Only these seven combinations of the four boxes add a
        ' description, so others, such as both wage types with only Stunden, give a question
        ' without one.
        If cbMonatsloehne.Checked = True And cbStundenloehne.Checked = True And cbSpesen.Checked = True And cbStunden.Checked = True Then
            myMitarbeiter = myMitarbeiter & "alle Löhne und Lohnarten der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = True And cbStundenloehne.Checked = False And cbSpesen.Checked = True And cbStunden.Checked = True Then
            myMitarbeiter = myMitarbeiter & "alle Löhne und Lohnarten der Monatslöhne der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = False And cbStundenloehne.Checked = True And cbSpesen.Checked = True And cbStunden.Checked = True Then
            myMitarbeiter = myMitarbeiter & "alle Löhne und Lohnarten der Stundenlöhne der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = True And cbStundenloehne.Checked = False And cbSpesen.Checked = False And cbStunden.Checked = True Then
            myMitarbeiter = myMitarbeiter & "alle Stunden der Monatslöhne der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = True And cbStundenloehne.Checked = False And cbSpesen.Checked = True And cbStunden.Checked = False Then
            myMitarbeiter = myMitarbeiter & "alle Spesen der Monatslöhne der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = False And cbStundenloehne.Checked = True And cbSpesen.Checked = False And cbStunden.Checked = True Then
            myMitarbeiter = myMitarbeiter & "alle Stunden der Stundenlöhne der Mitarbeiter "
        ElseIf cbMonatsloehne.Checked = False And cbStundenloehne.Checked = True And cbSpesen.Checked = True And cbStunden.Checked = False Then
            myMitarbeiter = myMitarbeiter & "alle Spesen der Stundenlöhe der Mitarbeiter "
        End If

        myMitarbeiter = myMitarbeiter & cmbVonMit.Text & " bis " & cmbBisMit.Text & " vom Zeitbereich " & CStr(dtpVonDat.Value) & " bis " & CStr(dtpBisDat.Value) & " an Infoniqa ONE 50 Lohnbuchhaltung übergeben?"

        ' Only Yes starts the export. The info box is cleared and gets a header with period and
        ' choices, and every CSV line is later echoed there as well.
        If MsgBox(myMitarbeiter, MsgBoxStyle.YesNo) = vbYes Then
            rtbInfo.Clear()
            rtbInfo.Text += "Export Lohndaten" & vbCrLf
            rtbInfo.Text += "==============" & vbCrLf
            rtbInfo.Text += "Zeitbereich " & CStr(dtpVonDat.Value) & "-" & CStr(dtpBisDat.Value) & vbCrLf
            ' The Else branches rely on the checks above, which guarantee at least one wage type
            ' and at least one of Stunden or Spesen. An unchecked first box therefore means the
            ' other one is checked.
            If cbMonatsloehne.Checked = True And cbStundenloehne.Checked = True Then
                rtbInfo.Text += "Auswahl: Monats- und Stundenlöhne " & vbCrLf
            ElseIf cbMonatsloehne.Checked = True Then
                rtbInfo.Text += "Auswahl: Monatslöhne " & vbCrLf
            Else
                rtbInfo.Text += "Auswahl: Stundenlöhne " & vbCrLf
            End If
            If cbSpesen.Checked = True And cbStunden.Checked = True Then
                rtbInfo.Text += "Auswahl: Alle Leistungen " & vbCrLf
            ElseIf cbSpesen.Checked = True Then
                rtbInfo.Text += "Auswahl: Alle Spesen " & vbCrLf
            Else
                rtbInfo.Text += "Auswahl: Alle Stunden " & vbCrLf
            End If
            rtbInfo.Text += vbCrLf

            Try
                connMitarbeiter.ConnectionString = myConnectionString
                connMitarbeiter.Open()

                Dim strMitarbeiterIds As String = ""
                Dim cmdMitarbeiter2 As New SqlClient.SqlCommand
                sql = "SELECT MitarbeiterId FROM mMitarbeiter "
                ' Inclusive string comparison of Kurzzeichen under the database collation, so
                ' every code of this company sorting between the two selections is included, not
                ' only the listed ones.
                sql = sql & " WHERE Kurzzeichen >= @vonMit AND  Kurzzeichen <= @bisMit AND FirmaId = @FirmaId "
                ' The wage-type filter follows the boxes. The Else case means only hourly wages
                ' are checked, since at least one box is guaranteed.
                If cbMonatsloehne.Checked = True And cbStundenloehne.Checked = True Then
                    sql = sql & " AND (Monatslohn ='1' OR Stundenlohn ='1') "
                ElseIf cbMonatsloehne.Checked Then
                    sql = sql & " AND Monatslohn ='1' "
                Else
                    sql = sql & " AND Stundenlohn ='1' "
                End If
                Try
                    cmdMitarbeiter2.CommandText = sql
                    cmdMitarbeiter2.Connection = connMitarbeiter
                    cmdMitarbeiter2.CommandType = CommandType.Text
                    cmdMitarbeiter2.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = cmbVonMit.Text.Trim
                    cmdMitarbeiter2.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = cmbBisMit.Text.Trim
                    cmdMitarbeiter2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    Dim drMitarbeiter2 As SqlClient.SqlDataReader
                    drMitarbeiter2 = cmdMitarbeiter2.ExecuteReader()
                    strMitarbeiterIds = ""
                    ' Collects the ids as a comma list such as 12,15,31. The values come from
                    ' GetInt32, so only digits and commas reach the IN clauses built from this
                    ' list below.
                    Do While drMitarbeiter2.Read()
                        If Not drMitarbeiter2.IsDBNull(0) Then
                            strMitarbeiterIds = strMitarbeiterIds & drMitarbeiter2.GetInt32(0) & ","
                        End If
                    Loop
                    If strMitarbeiterIds.Length > 0 Then
                        'letzte "," entfernen
                        strMitarbeiterIds = Microsoft.VisualBasic.Left(strMitarbeiterIds, strMitarbeiterIds.Length - 1)
                    End If
                    cmdMitarbeiter2.Dispose()
                    drMitarbeiter2.Close()

                Catch ero As SqlClient.SqlException
                    MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ero.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    sw.Close()
                    Exit Sub
                End Try

                ' No matching employees means nothing to export, and the file stays empty.
                If strMitarbeiterIds = "" Then
                    MsgBox("Keine Daten zu den gewählten Löhnen!", MsgBoxStyle.Information, "SIEMI Information")
                    sw.Close()
                    Exit Sub
                End If
                Try
                    ' sqlDat applies the period and the unflagged-only filter inside each
                    ' subquery, and the row's factor, which is a group of its own, so that hours
                    ' of one service at two factors are summed once each. It reuses @vonDat and
                    ' @bisDat, which are only added at the date check below, so the command must
                    ' not run without that branch.
                    sqlDat = " and ISNULL(R2.LeistungenFaktor, 0) = ISNULL(R.LeistungenFaktor, 0) and (r2.RapporteDatum >= @vonDat and r2.RapporteDatum <= @bisDat) " & " and (r2.LohnFlag = 0 or r2.LohnFlag is Null) "

                    ' Column indexes used in the loop: 0 code, 1 personnel number, 2 hourly flag,
                    ' 3 monthly flag, 4 service code, 5 service id, 6 key, 7 factor, 8 LohnAnsatz,
                    ' 9 Anzahl, 10 Honorar, 11 Spesen. Each subquery is correlated on employee,
                    ' service and, through sqlDat, factor, so each grouped row carries the sum for
                    ' its own group. Honorar is filled only for codes below 400000 or from 900000,
                    ' and Spesen only for codes from 400000 to below 600000.
                    sql = "Select m.Kurzzeichen As Kurzzeichen, m.Personalnummer, m.Stundenlohn, m.Monatslohn, L.LeistungenCode As Code, l.LeistungenId, L.Lohnartenschluessel as LSchluessel, R.LeistungenFaktor, L.LohnAnsatz, "
                    sql = sql & "(select Sum(R2.Anzahl) from mRapporte as R2 inner join mMitarbeiter as M2 on R2.MitarbeiterId=M2.MitarbeiterId where (R2.MitarbeiterId=M.MitarbeiterId And R2.LeistungenId=L.LeistungenId" & sqlDat & ")) as Anzahl, "
                    sql = sql & "(select Sum(R2.Anzahl*R2.AnsatzBetrag*R2.LeistungenFaktor*R2.ProAnzahl*(100-R2.Rabatt)/100) from mRapporte as R2 inner join mMitarbeiter as M2 on R2.MitarbeiterId=M2.MitarbeiterId where (R2.MitarbeiterId=M.MitarbeiterId And R2.LeistungenId=L.LeistungenId and (L.LeistungenCode < 400000 or L.LeistungenCode>=900000)" & sqlDat & ")) as Honorar, "
                    sql = sql & "(select Sum(R2.Anzahl*R2.LeistungenFaktor*R2.ProAnzahl*(100-R2.Rabatt)/100) from mRapporte as R2 inner join mMitarbeiter as M2 on R2.MitarbeiterId=M2.MitarbeiterId where (R2.MitarbeiterId=M.MitarbeiterId And R2.LeistungenId=L.LeistungenId and L.LeistungenCode >= 400000 and L.LeistungenCode < 600000)" & sqlDat & ") as Spesen "
                    ' The outer rows are limited to the collected ids and to unflagged rows. The
                    ' grouping below makes one row per employee, key, code, service, factor and
                    ' LohnAnsatz, ordered by personnel number, key and code. The loop relies on
                    ' that order to see the rows of one key together.
                    sql = sql & "From mRapporte As r left Join mMitarbeiter As m On m.MitarbeiterId=R.MitarbeiterId "
                    sql = sql & "Left Join mLeistungen as L on L.LeistungenID = R.LeistungenID "
                    sql = sql & "where m.MitarbeiterId in (" & strMitarbeiterIds & ") AND (r.LohnFlag = 0 or r.LohnFlag is Null) "

                    ' Service-code windows: Stunden takes codes below 400000 or from 900000, and
                    ' Spesen takes codes from 400000 to below 700000. Codes from 700000 to below
                    ' 900000 match neither and are never exported. With both boxes checked the
                    ' windows are ORed, which also excludes rows without a service code.
                    If cbSpesen.Checked = True And cbStunden.Checked = True Then
                        sql = sql & " AND ((L.LeistungenCode >= 400000 and L.LeistungenCode < 700000) or (L.LeistungenCode < 400000 or L.LeistungenCode > = 900000))"
                    ElseIf cbSpesen.Checked = True Then
                        sql = sql & " AND (L.LeistungenCode >= 400000 and L.LeistungenCode < 700000) "
                    ElseIf cbStunden.Checked = True Then
                        sql = sql & " AND (L.LeistungenCode < 400000 or L.LeistungenCode > = 900000) "
                    End If

                    ' Comparing a Date with Nothing compares it with the type's minimum value, so
                    ' this check fails only when a picker holds that minimum. The @vonDat and
                    ' @bisDat added here also serve sqlDat and the later LohnFlag update, which
                    ' runs on the same command.
                    If dtpVonDat.Value <> Nothing And dtpBisDat.Value <> Nothing Then
                        sql = sql & " and (r.RapporteDatum >= @vonDat and r.RapporteDatum <= @bisDat) "
                        cmdMitarbeiter.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = dtpVonDat.Value
                        cmdMitarbeiter.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = dtpBisDat.Value
                    Else
                        MsgBox("Bitte Zeitbereich definieren!", MsgBoxStyle.Information, "SIEMI")
                        sw.Close()
                        Exit Sub
                    End If

                    sql = sql & "group by m.Kurzzeichen, m.Personalnummer,l.Lohnartenschluessel, l.LeistungenCode, m.MitarbeiterId, m.Stundenlohn, m.Monatslohn, l.LeistungenId, R.LeistungenFaktor, L.LohnAnsatz "
                    sql = sql & "order by m.Personalnummer, l.Lohnartenschluessel, l.LeistungenCode "
                    cmdMitarbeiter.Connection = connMitarbeiter
                    cmdMitarbeiter.CommandText = sql

                    drMitarbeiter = cmdMitarbeiter.ExecuteReader()

                    ' With no rows, the connection, the reader and the empty file are closed, and
                    ' nothing is flagged.
                    If Not drMitarbeiter.HasRows Then
                        rtbInfo.Text += "Keine Daten im gewählten Zeitbereich vorhanden!" & vbCrLf
                        connMitarbeiter.Close()
                        drMitarbeiter.Close()
                        sw.Close()
                        Exit Sub
                    End If

                    ' Group state for the control break: tmpMDat and intMDat hold the personnel
                    ' number and key of the open group. intMLeistungenCode and bolMSSP hold its
                    ' first row's code and LohnAnsatz, and myVTotal holds its summed Anzahl.
                    ' intMDat = -1 means no group has started yet.
                    myVTotal = 0
                    myHTotal = 0
                    strLeistungId = ""
                    strMitarbeiterId = ""
                    tmpMDat = ""
                    intMLeistungenCode = 0
                    intMDat = -1
                    bolMSSP = False

                    Do While drMitarbeiter.Read()
                        ' strMitarbeiterId receives the personnel number from column 1, not the
                        ' internal id, or 0 when it is null. It is the first field of each CSV
                        ' line.
                        tmpKurzz = drMitarbeiter.GetString(0).Trim
                        If Not drMitarbeiter.IsDBNull(1) Then
                            strMitarbeiterId = drMitarbeiter.GetValue(1).ToString
                        Else
                            strMitarbeiterId = "0"
                        End If
                        If Not drMitarbeiter.IsDBNull(2) Then
                            bolStundenlohn = drMitarbeiter.GetValue(2)
                        Else
                            bolStundenlohn = False
                        End If
                        If Not drMitarbeiter.IsDBNull(3) Then
                            bolMonatslohn = drMitarbeiter.GetValue(3)
                        Else
                            bolMonatslohn = False
                        End If
                        intLeistungenCode = drMitarbeiter.GetValue(4)
                        intLeistungId = drMitarbeiter.GetValue(5)
                        If Not drMitarbeiter.IsDBNull(6) Then
                            intLohnartenSchluessel = drMitarbeiter.GetValue(6)
                        Else
                            intLohnartenSchluessel = 0
                        End If
                        ' Column 8 (LohnAnsatz) decides which CSV field gets the total. The factor
                        ' in column 7 is not read, because it only separates rows in the grouping.
                        If Not drMitarbeiter.IsDBNull(8) Then
                            bolSSP = drMitarbeiter.GetValue(8)
                        Else
                            bolSSP = False
                        End If
                        If Not drMitarbeiter.IsDBNull(9) Then
                            dblVEinzel = drMitarbeiter.GetValue(9)
                        Else
                            dblVEinzel = 0
                        End If
                        ' Rows with a negative key are skipped entirely: they are not totalled,
                        ' not written, and their service is not listed for flagging. Every other
                        ' row's service id is appended, including rows whose key stays 0, so those
                        ' rows get flagged although they are never written.
                        If intLohnartenSchluessel >= 0 Then
                            'wenn Lohnartenschlüssel anstatt Stundenlohn_m Stundenlohn_h ausgewiesen werden soll
                            strLeistungId = strLeistungId & intLeistungId & ","
                            ' For service codes below 400000 the key comes from the firm.
                            ' Monthly-wage employees always get Lohnartenschluessel_m in place of
                            ' the service's own key, while hourly-wage employees get
                            ' Lohnartenschluessel_h only when the service has none. Each such row
                            ' opens its own connection for this lookup.
                            If intLeistungenCode < 400000 Then
                                If bolMonatslohn Then
                                    'Monatsslöhne, Abfrage bei Einführung 6c Darstellung analog ExportLohnBuchDat
                                    intLohnartenSchluessel = LesenLohnartenschluessel(False)
                                ElseIf bolStundenlohn And intLohnartenSchluessel = 0 Then
                                    intLohnartenSchluessel = LesenLohnartenschluessel(True)
                                End If
                                ' A key still 0 here stops the loop with bolError set. The group
                                ' collected so far is still written after the loop, but no rows
                                ' are flagged and the firm date is not stored.
                                If intLohnartenSchluessel = 0 Then
                                    MsgBox("Bitte Lohnartenschlüssel für Firma erfassen!", MsgBoxStyle.Critical, "SIEMI")
                                    bolError = True
                                    Exit Do
                                End If
                            End If

                            ' Control break: a change of key or personnel number closes the open
                            ' group. Only groups with a positive key produce a line, so a group
                            ' with key 0 is dropped. Example: rows (17, 5000, Anzahl 3), (17,
                            ' 5000, 4.5) and (17, 5010, 2) write the line for 17 and 5000 with
                            ' total 7.5 when the third row arrives, then open a group for 5010.
                            If (intLohnartenSchluessel <> intMDat Or strMitarbeiterId <> tmpMDat) And intMDat >= 0 Then
                                If intMDat > 0 Then
                                    ' Either code range gives the same layout here; only the
                                    ' group's LohnAnsatz flag matters. Each line has nine fields:
                                    ' personnel number, key, then the total in the third field
                                    ' when the flag is false and in the fourth when it is true,
                                    ' such as 17,5000,7.5,,,,,, versus 17,5000,,7.5,,,,,.
                                    If intMLeistungenCode < 400000 Or intMLeistungenCode >= 900000 Then
                                        If bolMSSP Then
                                            ' myVTotal is written with the invariant culture's
                                            ' number format, so the decimal separator is a point
                                            ' whatever the user's locale.
                                            myFirma = tmpMDat & "," & intMDat & ",," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,"
                                        Else
                                            myFirma = tmpMDat & "," & intMDat & "," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,,"
                                        End If
                                    Else
                                        If bolMSSP Then
                                            myFirma = tmpMDat & "," & intMDat & ",," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,"
                                        Else
                                            myFirma = tmpMDat & "," & intMDat & "," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,,"
                                        End If

                                    End If
                                    sw.WriteLine(myFirma)
                                    rtbInfo.Text += myFirma & vbCrLf
                                    myVTotal = 0
                                    myHTotal = 0
                                End If
                                ' The new group takes the current row's personnel number, key,
                                ' code and flag. The row itself is then added by the step further
                                ' down, so it is not lost at the break.
                                tmpMDat = strMitarbeiterId
                                intMDat = intLohnartenSchluessel
                                intMLeistungenCode = intLeistungenCode
                                bolMSSP = bolSSP
                            ElseIf intMDat = -1 Then
                                'Start Export
                                myVTotal = 0
                                ' Reached only for the first processed row, because intMDat >= 0
                                ' fails while it is -1. It opens the first group without writing
                                ' anything.
                                myHTotal = 0
                                tmpMDat = strMitarbeiterId
                                intMDat = intLohnartenSchluessel
                                intMLeistungenCode = intLeistungenCode
                                bolMSSP = bolSSP
                            ElseIf intLohnartenSchluessel = 0 Then
                                'Lohnart ausgeschlossen
                                myVTotal = 0
                                ' Reached when the key is 0 and unchanged, so an excluded group
                                ' keeps a zero total.
                                myHTotal = 0
                            End If
                            ' Only positive keys add their Anzahl to myVTotal; a key of 0 clears
                            ' the totals instead.
                            If intLohnartenSchluessel > 0 Then
                                'LohnArt inkludiert
                                If Not drMitarbeiter.IsDBNull(11) Then
                                    dblHEinzel = drMitarbeiter.GetValue(11)
                                Else
                                    dblHEinzel = 0
                                End If
                                myVTotal += dblVEinzel
                                myHTotal += dblHEinzel
                            Else
                                dblVEinzel = 0
                                dblHEinzel = 0
                                myVTotal = 0
                                myHTotal = 0
                            End If
                        End If
                    Loop
                    ' After the last row, the open group has met no break, so it is written here
                    ' with the same layout rules if its key is positive. This also runs after an
                    ' Exit Do on a missing firm key.
                    If intMDat > 0 Then
                        'letzten Datensatz exportieren
                        If intMLeistungenCode < 400000 Or intMLeistungenCode >= 900000 Then
                            If bolMSSP Then
                                myFirma = tmpMDat & "," & intMDat & ",," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,"
                            Else
                                myFirma = tmpMDat & "," & intMDat & "," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,,"
                            End If
                        Else
                            If bolMSSP Then
                                myFirma = tmpMDat & "," & intMDat & ",," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,"
                            Else
                                myFirma = tmpMDat & "," & intMDat & "," & myVTotal.ToString(Globalization.CultureInfo.InvariantCulture) & ",,,,,,"
                            End If

                        End If
                        sw.WriteLine(myFirma)
                        rtbInfo.Text += myFirma & vbCrLf
                    End If
                    ' The file is complete and closed before any flagging. If the update then
                    ' fails, the file stays written but the rows stay unflagged, and the same
                    ' filter selects them again next time.
                    drMitarbeiter.Close()
                    sw.Close()

                    'Markieren dass Datensatz exportiert wurde
                    If Not bolError Then
                        Try
                            If strLeistungId.Length > 0 Then
                                'letzte "," entfernen
                                strLeistungId = Microsoft.VisualBasic.Left(strLeistungId, strLeistungId.Length - 1)
                            End If

                            ' Flags every report row of the selected employees whose service id
                            ' was seen and whose date lies in the period. The match is by service
                            ' only, not by factor or key. The date filter uses the @vonDat and
                            ' @bisDat still attached to cmdMitarbeiter from the main query.
                            sql = "UPDATE mRapporte Set LohnFlag = '1' "
                            sql = sql & "where MitarbeiterId in (" & strMitarbeiterIds & ") "
                            sql = sql & " AND LeistungenId in (" & strLeistungId & ") "
                            sql = sql & " AND (RapporteDatum >= @vonDat and RapporteDatum <= @bisDat) "

                            Try
                                cmdMitarbeiter.Connection = connMitarbeiter
                                cmdMitarbeiter.CommandText = sql
                                cmdMitarbeiter.ExecuteNonQuery()
                                cmdMitarbeiter.Dispose()
                            Catch ex As SqlClient.SqlException
                                MsgBox("Fehler beim Setzen der Kennzeichnungen (Flags) für exportierte Rapporte! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                            End Try
                        Catch ex As SqlClient.SqlException
                            MsgBox("Fehler beim Setzen der Kennzeichnungen (Flags) für exportierte Rapporte!" & ex.Message, MsgBoxStyle.Information, "SIEMI")
                        End Try

                        'Transfer der Lohndaten vermerken in Firma
                        Try
                            ' Stores the period end as LohnDatumAbrechnung for the firm row with
                            ' version gVersionDB. The command still carries the earlier
                            ' parameters, and @FirmaId is newly added to it here.
                            sql = "UPDATE mFirma2012 Set LohnDatumAbrechnung = @LohnDatum "
                            sql = sql & "where Version = @Version AND FirmaId = @FirmaId"

                            Try
                                cmdMitarbeiter.Connection = connMitarbeiter
                                cmdMitarbeiter.CommandText = sql
                                cmdMitarbeiter.Parameters.AddWithValue("@LohnDatum", dtpBisDat.Value)
                                cmdMitarbeiter.Parameters.AddWithValue("@Version", gVersionDB)
                                cmdMitarbeiter.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                cmdMitarbeiter.ExecuteNonQuery()
                                cmdMitarbeiter.Dispose()
                            Catch ex As SqlClient.SqlException
                                MsgBox("Fehler beim Schreiben des Transferdatums in den Firmastamm! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                            End Try
                        Catch ex As SqlClient.SqlException
                            MsgBox("Fehler beim Schreiben des Transferdatums in den Firmastamm!" & ex.Message, MsgBoxStyle.Information, "SIEMI")
                        End Try

                        Me.rtbInfo.Text += vbCrLf
                        Me.rtbInfo.Text += ">> Export abgeschlossen!" & vbCrLf
                    Else
                        Me.rtbInfo.Text += vbCrLf
                        Me.rtbInfo.Text += ">> Export mit Fehler beendet!" & vbCrLf
                    End If

                    connMitarbeiter.Close()

                Catch ex As SqlClient.SqlException
                    MsgBox(ex.Message)
                    sw.Close()
                End Try
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
                sw.Close()
            End Try
        Else
            sw.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns a firm-level key from mFirma2012 for gFirma: Lohnartenschluessel_h for hourly wages,
    ''' _m for monthly ones. The query uses a fixed Version value, not gVersionDB. If several rows
    ''' match, the last non-null value read wins. No row, a null value or a SqlException (after its
    ''' message) gives 0, which BtnOK_Click treats as missing.
    ''' </summary>
    Private Function LesenLohnartenschluessel(ByVal bolStdLohn As Boolean) As Integer
        Dim Result As Integer = 0
        Dim cmdFirma As New SqlClient.SqlCommand, drFirma As SqlClient.SqlDataReader
        Dim connFirma As New SqlClient.SqlConnection
        Dim sql As String

        If bolStdLohn Then
            sql = "SELECT Lohnartenschluessel_h from mFirma2012 where FirmaId = @FirmaId AND Version = 2020 "
        Else
            sql = "SELECT Lohnartenschluessel_m from mFirma2012 where FirmaId = @FirmaId AND Version = 2020 "
        End If

        'Firmen einlesen
        connFirma.ConnectionString = myConnectionString
        connFirma.Open()
        Try
            cmdFirma.Connection = connFirma
            cmdFirma.CommandText = sql
            cmdFirma.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drFirma = cmdFirma.ExecuteReader()
            Do While drFirma.Read()
                If Not drFirma.IsDBNull(0) Then
                    Result = drFirma.GetValue(0)
                End If
            Loop
            drFirma.Close()
        Catch e As SqlClient.SqlException
            MsgBox(e.Message)
        End Try
        connFirma.Close()
        cmdFirma.Dispose()
        LesenLohnartenschluessel = Result
    End Function
    ''' <summary>
    ''' Keeps the end date in step with the monthly-wage box, using the same rule as Load: today
    ''' with monthly wages, otherwise the last day of the previous month.
    ''' </summary>
    Private Sub CbMonatslohnSpesen_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbMonatsloehne.CheckedChanged
        If cbMonatsloehne.Checked Then
            'Monatslöhner exportieren
            dtpBisDat.Value = Today
        Else
            'Exportieren bis Vormonat Monatsende
            dtpBisDat.Value = DateAdd(DateInterval.Day, -1, CDate("01." & Month(Today) & Str(Year(Today))))
        End If
    End Sub
    ''' <summary>
    ''' sender is typed Object, so selectAll is bound late to whichever of these controls raised the
    ''' event, selecting all its text when editing starts. dtpVonDat is not wired to this handler.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As System.EventArgs) Handles cmbVonMit.AfterEnterEditMode, cmbBisMit.AfterEnterEditMode, dtpBisDat.AfterEnterEditMode
        ' Textmarkierung repositionieren
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Passes this form's title to the MDI parent found by GetMIDParent. Only a
    ''' NotImplementedException from that call is caught, and it is shown as information.
    ''' </summary>
    Private Sub FrmRapporteExportLohn_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As System.NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Each level replaces its own match with its parent's
    ''' result, so the value is the outermost ancestor if that implements IFormAction, and Nothing
    ''' otherwise. For a form without a Parent, that is the form itself when it implements the
    ''' interface.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim Result As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            Result = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then
            Result = GetMIDParent(ctrl.Parent)
        End If
        Return Result
    End Function

End Class
