' Shows the dialog for the employee master-data report and remembers its settings per user in the
' registry. On load it restores the saved list type, the locked-employee filter, the export format
' and the window position, then fills the printer, export, employee-code and department combos. OK
' builds one SQL query over employees, addresses, language, department, target/actual hours and
' time model, filtered by company, code range, up to five departments and status. It passes the
' filled DataSet and nine header fields to a list-and-label layout, either in design mode or
' through a viewer MDI child. Closing writes the settings back and closes that form's result
' windows.
Imports branevo.SIEMI2023.Common
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class FrmAusStaMit

    ''' <summary>
    ''' Viewer created by the most recent OK click; it is replaced on each run and only kept so the
    ''' form holds a reference to it.
    ''' </summary>
    Private viewForm As Common.FrmViewControlLL
    ''' <summary>
    ''' Shared scratch field for the SQL text of the two populate methods; each overwrites it before
    ''' use, so no value carries over between them.
    ''' </summary>
    Private SqlString As String

    ''' <summary>
    ''' Reads the settings under the AuswertungenStammdatenMitarbeiter subkey, clamps the position,
    ''' and only then loads the combos, because the export text must be set after the export list
    ''' exists.
    ''' </summary>
    Private Sub FrmAusStaMit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim x, y As Integer
        Dim bListe As Short
        Dim sOLSupporter As String
        Dim Reg As String
        Dim sExport As String

        ' füllen der Combo-boxen
        PopulateInstalledPrintersCombo()

        '   gSoftware enthält den Key für die Reg-Werte
        '   default ist SIEMI
        Reg = gSoftware
        ' Registry path prefix that goes with Reg; both switch to the VV globals together when the
        ' first FuncRegistry check returns False.
        sOLSupporter = gPfadReg

        'erst in SIEMI holen
        ' testen
        On Error GoTo L0
        If Not FuncRegistry("CurrentUser", "AuswertungenStammdatenMitarbeiter", "Liste", "SIEMI2023") Then
            ' hier hat der OL SIEMI was frisiert
            Reg = gSoftwareVV
            sOLSupporter = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenStammdatenMitarbeiter", "Liste", Reg) Then
            ' OpenSubKey returns Nothing when the key is missing; the following GetValue then
            ' raises an error and control lands in L0 with default values.
            Dim Key As RegistryKey = Registry.CurrentUser.OpenSubKey(sOLSupporter & "AuswertungenStammdatenMitarbeiter", True)
            On Error GoTo L0
            ' Stored value 1 selects the overview list and 2 the detail list; any other value
            ' leaves both radio buttons as the designer set them.
            bListe = Key.GetValue("Liste")
            Select Case bListe
                Case 1
                    RbUeber.Checked = True
                Case 2
                    RbDetail.Checked = True
            End Select

            ' GetValue has no default here, so a missing value becomes Nothing, which compares as
            ' not equal to 1 and clears the check box.
            If Key.GetValue("Gesperrt") = 1 Then
                CbGesperrt.Checked = True
            Else
                CbGesperrt.Checked = False
            End If

            ' Defaults to empty text and position 0,0 when these values do not exist yet, for
            ' example on the first run after the key was created.
            sExport = Key.GetValue("Export", "")
            y = Key.GetValue("Top", 0)
            x = Key.GetValue("Left", 0)
            Key.Close()
            Key = Nothing
        Else
' Target of the error handler as well as the plain Else branch: both the failed registry check and
' a read error end with the same defaults.
L0:
            y = 0
            x = 0
            RbUeber.Checked = True
            CbGesperrt.Checked = False
            sExport = ""
        End If

        ' Rejects positions that would put the form off the parent, with a 100-pixel margin; for
        ' example, with a parent 800 high a saved Top of 750 exceeds 700 and becomes 0.
        If (y < 0 Or y > Parent.Height - 100) Then
            y = 0
        End If

        If (x < 0 Or x > Parent.Width - 100) Then
            x = 0
        End If

        Left = x
        Top = y

        ' Index 0 is a blank entry meaning no export; the loop adds gaExport(0) through
        ' gaExport(UBound - 1), so for an upper bound of 3 it adds three entries.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next

        ' Restores the saved export choice by text; an empty saved value selects the blank entry.
        CmbExport.Text = sExport

        ' The four array values are used in FromArgb order: alpha, red, green, blue.
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateMitarbeiter()

        PopulateAbteilungen()

        CmbVonMit.Focus()
    End Sub

    ''' <summary>
    ''' Saves the current choices under gPfadReg (not the VV path chosen in Load), then closes this
    ''' form's result windows and clears its temporary folder.
    ''' </summary>
    Private Sub FrmAusStaMit_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Dim bListe As Integer

        ' bListe stays 0 when neither radio button is checked, and Load then leaves the buttons
        ' unchanged on the next start.
        If RbUeber.Checked Then
            bListe = 1
        ElseIf RbDetail.Checked Then
            bListe = 2
        End If

        ' The key is opened writable; the values written here are the same ones Load reads, so
        ' their names must stay in step with it.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStammdatenMitarbeiter", True)
        key.SetValue("Liste", bListe)
        key.SetValue("Top", Top)
        key.SetValue("Left", Left)
        If CbGesperrt.Checked Then
            key.SetValue("Gesperrt", 1)
        Else
            key.SetValue("Gesperrt", 0)
        End If
        key.SetValue("Export", CmbExport.Text)
        key.Close()
        ' Closes every MDI child whose Name does not start with this form's Name but whose Text
        ' does, so the form itself is skipped while windows titled after it are closed.
        If MdiParent.MdiChildren.Length > 0 Then
            '        Beendet nach einem Klick auf das X für die activeMdiChild alle gefüllten Childs
            For Each MDIChild As Form In MdiParent.MdiChildren
                If Not Mid(MDIChild.Name, 1, Name.Length) = Name Then
                    If Mid(MDIChild.Text, 1, Name.Length) = Name Then
                        MDIChild.Close()
                    End If
                End If
            Next
        End If

        ' Runs after the result windows are closed, so the files under this form's Name are
        ' released first.
        Call DelUserTempPath(Name)
    End Sub

    ''' <summary>
    ''' Loads the employee short codes of company gFirma in sorted order into both range combos and
    ''' preselects the full range.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim connection As New SqlClient.SqlConnection()
        Dim command As New SqlClient.SqlCommand()

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"
        connection.ConnectionString = myConnectionString
        connection.Open()

        Try
            command.Connection = connection
            command.CommandText = SqlString
            ' The company id is passed as a parameter, so this query text stays fixed whatever
            ' gFirma holds.
            command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader
            reader = command.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            While reader.Read

                ' With gEigeneDaten set, only the row whose trimmed code equals gKurzz is added,
                ' so both combos hold at most that one code.
                If gEigeneDaten Then
                    If reader.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(reader.GetString(0))
                        CmbBisMit.Items.Add(reader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(reader.GetString(0))
                    CmbBisMit.Items.Add(reader.GetString(0))
                End If

            End While

            reader.Close()

        Catch e As SqlException
            MsgBox(e.Message)
        End Try
        connection.Close()

        ' Von starts on the first code and Bis on the last, so the range covers every listed code;
        ' BtnOK_Click treats exactly this pair of indexes as an unrestricted selection.
        CmbVonMit.SelectedIndex = 0
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Fills the five department combos with "Alle" at index 0 followed by the company's department
    ''' names, and selects "Alle" in each.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim connection As New SqlClient.SqlConnection()
        Dim command As New SqlClient.SqlCommand()

        SqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId Order BY AbteilungName"
        connection.ConnectionString = myConnectionString
        connection.Open()

        Try
            command.Connection = connection
            command.CommandText = SqlString
            command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader
            reader = command.ExecuteReader()

            ' Only the first combo is cleared before filling; the other four only receive items,
            ' so each call adds to them.
            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("Alle")
            CmbAbteilung2.Items.Add("Alle")
            CmbAbteilung3.Items.Add("Alle")
            CmbAbteilung4.Items.Add("Alle")
            CmbAbteilung5.Items.Add("Alle")
            While reader.Read
                ' Rows with a NULL name are skipped so every combo gets the same entries at the
                ' same indexes.
                If Not reader.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(reader.GetString(0))
                    CmbAbteilung2.Items.Add(reader.GetString(0))
                    CmbAbteilung3.Items.Add(reader.GetString(0))
                    CmbAbteilung4.Items.Add(reader.GetString(0))
                    CmbAbteilung5.Items.Add(reader.GetString(0))
                End If
            End While

            reader.Close()

        Catch e As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & e.Message)
        End Try
        connection.Close()

        CmbAbteilung.SelectedIndex = 0
        CmbAbteilung2.SelectedIndex = 0
        CmbAbteilung3.SelectedIndex = 0
        CmbAbteilung4.SelectedIndex = 0
        CmbAbteilung5.SelectedIndex = 0
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the report query from the form's filters, counts the distinct employees, fills the
    ''' nine header fields and hands everything to the layout, either in the designer or in a viewer
    ''' window.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strSQL1 As String
        Dim strSQL2 As String
        Dim strKriterien As String

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        Dim Adapter As SqlDataAdapter = New SqlDataAdapter
        Dim Ds As DataSet = New DataSet
        Dim Connection As SqlConnection = New SqlConnection
        Dim bDesignModus As Boolean

        ' Holding Ctrl while clicking OK opens the layout designer instead of the viewer.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information + _
                   MsgBoxStyle.OkOnly, "Beispiel AG")
            bDesignModus = True
        Else
            bDesignModus = False
        End If
        strKriterien = ""
        Connection.ConnectionString = myConnectionString
        ' The connection is opened here, before the department lookups, and is closed on both the
        ' error path and the success path after the fill.
        Connection.Open()

        ' Each department combo left on "Alle" keeps id 0, and each other one gets its id from
        ' AbteilungIdLesen. Its name is also added to the criteria text in combo order, for
        ' example "Bau, IT" for combos 1 and 3.
        Dim idAbteilung, idAbteilung2, idAbteilung3, idAbteilung4, idAbteilung5 As Integer
        If CmbAbteilung.Text.Trim <> "Alle" Then
            idAbteilung = AbteilungIdLesen(CmbAbteilung.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & CmbAbteilung.Text
            Else
                strKriterien = CmbAbteilung.Text
            End If
        Else
            idAbteilung = 0
        End If
        If CmbAbteilung2.Text.Trim <> "Alle" Then
            idAbteilung2 = AbteilungIdLesen(CmbAbteilung2.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & CmbAbteilung2.Text
            Else
                strKriterien = CmbAbteilung2.Text
            End If
        Else
            idAbteilung2 = 0
        End If
        If CmbAbteilung3.Text.Trim <> "Alle" Then
            idAbteilung3 = AbteilungIdLesen(CmbAbteilung3.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & CmbAbteilung3.Text
            Else
                strKriterien = CmbAbteilung3.Text
            End If
        Else
            idAbteilung3 = 0
        End If
        If CmbAbteilung4.Text.Trim <> "Alle" Then
            idAbteilung4 = AbteilungIdLesen(CmbAbteilung4.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & CmbAbteilung4.Text
            Else
                strKriterien = CmbAbteilung4.Text
            End If
        Else
            idAbteilung4 = 0
        End If
        If CmbAbteilung5.Text.Trim <> "Alle" Then
            idAbteilung5 = AbteilungIdLesen(CmbAbteilung5.Text.Trim)
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & CmbAbteilung5.Text
            Else
                strKriterien = CmbAbteilung5.Text
            End If
        Else
            idAbteilung5 = 0
        End If
        ' The prefix is added once at the end, giving for example "Auswahl: Abteilung(en): Bau,
        ' IT".
        If strKriterien.Length > 0 Then
            strKriterien = "Auswahl: Abteilung(en): " & strKriterien
        End If

        Dim strAbteilung As String
        If CmbAbteilung.Text <> "Alle" Or CmbAbteilung2.Text <> "Alle" Or CmbAbteilung3.Text <> "Alle" Or CmbAbteilung4.Text <> "Alle" Or CmbAbteilung5.Text <> "Alle" Then
            strAbteilung = idAbteilung & " or m.AbteilungId = " & idAbteilung2 & " or m.AbteilungId = " & idAbteilung3 & _
                                      " or m.AbteilungId = " & idAbteilung4 & " or m.AbteilungId = " & idAbteilung5 & ")"
        Else
            strAbteilung = ""
        End If

        ' Any range other than first to last, as preset by PopulateMitarbeiter, is noted in the
        ' criteria text.
        If CmbVonMit.SelectedIndex <> 0 Or CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1 Then
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & "Mitarbeiterauswahl eingeschränkt"
            Else
                strKriterien = strKriterien & "Auswahl: Mitarbeiterauswahl eingeschränkt"
            End If
        End If

        ' Every alias used in these columns is defined in the FROM part below, and the report
        ' layouts read the columns by these names.
        strSQL1 = " SELECT m.Kurzzeichen,m.Funktion,m.Status,sz.Anstellung,m.Bemerkungen1,m.Bemerkungen2,m.Bemerkungen3,m.Bemerkungen4,m.Status," & _
                  " m.Stundenansatz1,m.Stundenansatz2,m.Stundenansatz3,m.Stundenansatz4,m.Stundenansatz5,m.Stundenansatz6,m.Stundenansatz7,m.Stundenansatz8,sz.Ferien,sz.FerienVJ,sz.Vorjahr,sz.Frei1,sz.Frei2," & _
                  " a.Suchschluessel,a.Strasse,a.Hausnummer,a.PLZ,a.Ort,a.Geburtstag,a.AHV,a.AdressenGruppen," & _
                  " s.SpracheName,mSollZeit.SollZeitCode,f1.AbteilungName,sz.GJahr "

        ' The LEFT JOINs keep employees without a department, target/actual row or time model, and
        ' give one row per matching target/actual row, for example one per GJahr.
        strSQL2 = " FROM (mMitarbeiter m inner join mAdressen a on m.AdressenId = a.AdressenId" & _
                  " INNER JOIN mSprache s on a.SpracheId = s.SpracheId" & _
                  " LEFT OUTER JOIN mAbteilung f1 ON f1.AbteilungId = m.AbteilungId" & _
                  " LEFT OUTER JOIN mMitarbeiterSollIst sz ON sz.MitarbeiterId = m.MitarbeiterId" & _
                  " LEFT OUTER JOIN mSollZeit ON sz.SollZeitId = mSollZeit.SollZeitId)"

        strSQL2 = strSQL2 & " WHERE m.FirmaID = " & gFirma
        ' The code range is inclusive at both ends and is compared as text through parameters,
        ' under the database collation.
        strSQL2 = strSQL2 & " AND ((m.Kurzzeichen >= @VonMit) AND (m.Kurzzeichen <= @BisMit))"

        If strAbteilung <> "" Then
            strSQL2 = strSQL2 & " AND (m.AbteilungId = " & strAbteilung
        End If
        ' A checked box keeps only rows with Status 0, and the criteria text always ends with one
        ' of the two status phrases.
        If CbGesperrt.Checked Then
            strSQL2 = strSQL2 & " and m.Status = 0"
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & "ohne gesperrte Mitarbeiter"
            Else
                strKriterien = strKriterien & "Auswahl: ohne gesperrte Mitarbeiter"
            End If
        Else
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien & ", " & "inkl. gesperrte Mitarbeiter"
            Else
                strKriterien = strKriterien & "Auswahl: inkl. gesperrte Mitarbeiter"
            End If
        End If
        ' Sorting by code and then by year descending puts each employee's rows together with the
        ' newest year first, which the counting loop below relies on.
        strSQL1 = strSQL1 & strSQL2 & " ORDER BY m.Kurzzeichen, sz.GJahr Desc"

        Dim Command1 As SqlCommand = New SqlCommand
        Command1.CommandText = strSQL1
        Command1.Connection = Connection
        Command1.CommandType = CommandType.Text
        Command1.Parameters.Add("@VonMit", SqlDbType.NVarChar).Value = CmbVonMit.Text
        Command1.Parameters.Add("@BisMit", SqlDbType.NVarChar).Value = CmbBisMit.Text
        Try
            Adapter.SelectCommand = Command1
            ' On a SQL error the message is shown and the adapter, command and connection are
            ' released before leaving, so no report is started.
            Adapter.Fill(Ds, "Auswertung")
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter :" & ex.Message)
            Adapter.Dispose()
            Command1.Dispose()
            Connection.Close()
            Exit Sub
        End Try

        Adapter.Dispose()
        Command1.Dispose()
        Connection.Close()

        Dim strKurzzeichen As String = ""
        Dim i As Integer = 0
        Dim iRows As Integer = Ds.Tables(0).Rows.Count

        ' An empty result stops here with a message, so no layout is opened for no data.
        If iRows = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If
        ' Counts employees as changes of code between consecutive rows, which is correct only
        ' because of the ORDER BY; for example rows A, A, B give 2, and rows with a NULL code are
        ' not counted.
        For z As Integer = 0 To iRows - 1
            If Not IsDBNull(Ds.Tables(0).Rows(z).Item(0)) Then
                If CType(Ds.Tables(0).Rows(z).Item(0), String) <> strKurzzeichen Then
                    i = i + 1
                    strKurzzeichen = Ds.Tables(0).Rows(z).Item(0)
                End If
            End If
        Next z

        Dim strLayout As String = ""
        ' Nine name/value pairs, indexes 0 to 8, that are passed together to the report as header
        ' variables; both arrays must keep the same length and order.
        Dim strField(8) As String
        Dim strValue(8) As String

        strField(0) = "strZeile1"
        strValue(0) = gFirmaName
        strField(1) = "strZeile2"
        strValue(1) = "Stammdaten - Mitarbeiter - "
        ' The overview button selects layout Mitarbeiter1.lst and the detail button
        ' Mitarbeiter2.lst; with neither checked the layout path and the title stay empty.
        If RbUeber.Checked Then
            strLayout = GetAuswertung("Mitarbeiter1.lst", False)
            strValue(1) &= RbUeber.Text
        ElseIf RbDetail.Checked Then
            strLayout = GetAuswertung("Mitarbeiter2.lst", False)
            strValue(1) &= RbDetail.Text
        Else
            strLayout = ""
            strValue(1) = ""
        End If
        strField(2) = "Kriterien"
        strValue(2) = strKriterien
        strField(3) = "Anzahl"
        ' The count is stored as text, because every header value is a string.
        strValue(3) = i
        strField(4) = "Abteilung"
        strValue(4) = CmbAbteilung.Text
        strField(5) = "Abt2"
        strValue(5) = CmbAbteilung2.Text
        strField(6) = "Abt3"
        strValue(6) = CmbAbteilung3.Text
        strField(7) = "Abt4"
        strValue(7) = CmbAbteilung4.Text
        strField(8) = "Abt5"
        strValue(8) = CmbAbteilung5.Text

        If bDesignModus Then
            AuswertungLLGo(strLayout, Ds, strField, strValue, bDesignModus, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            ' Stores this form's window state in a global before the viewer is created.
            gWindowsStateParent = WindowState

            viewForm = New Common.FrmViewControlLL(strLayout, Ds, strField, strValue, bDesignModus, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")
            viewForm.MdiParent = Me.MdiParent

            ' With direct print or an export format chosen, the viewer is closed right after it is
            ' built instead of being shown.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()
                Try
                    ' Asks the IFormAction found above this form to arrange its MDI windows for
                    ' the layout.
                    Me.GetMIDParent(Parent).MdiFensterDarstellen(strLayout)
                Catch ex As AccessViolationException
                    MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI")
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lists all installed printers and selects the stored global printer; when it is empty or not
    ''' installed it falls back to the system default and then to the first entry.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()

        Dim installedPrinters As String
        Dim docPrint As New System.Drawing.Printing.PrintDocument
        Dim i As Integer

        ' Add list of installed printers found to the combo box.
        'Drucker zuweisen
        If gDruckerSIEMI Is "" Then
            ' neuen Drucker eintragen
            gDruckerSIEMI = docPrint.PrinterSettings.PrinterName
        End If

        ' Items are only added and never cleared here, so callers that refill the list must clear
        ' it first, as ComboInstalledPrinters_Leave does.
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            installedPrinters = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(installedPrinters)
            If installedPrinters = gDruckerSIEMI Then
                ' gespeicherten Drucker wählen
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next
        ' No stored name matched, so the global is reset to the default printer and matched again;
        ' if that also fails and printers exist, index 0 is chosen.
        If (ComboInstalledPrinters.SelectedIndex < 0) Then
            gDruckerSIEMI = docPrint.PrinterSettings.PrinterName
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                installedPrinters = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
                If installedPrinters = gDruckerSIEMI Then
                    ' gespeicherten Drucker wählen
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next
            If (ComboInstalledPrinters.SelectedIndex < 0) AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the global printer name in step with every selection change, including the ones made
    ''' by PopulateInstalledPrintersCombo.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged

        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' Empty input falls back to "Alle" at index 0; typed text that matches no list entry is
    ''' refused and focus returns to the combo; a match is normalized to the item's display text.
    ''' The next four handlers do the same for departments 2 to 5.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave

        'Add handling for custom text values
        If CmbAbteilung.Text.Trim Is "" Then
            CmbAbteilung.SelectedIndex = 0
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbAbteilung.SelectedIndex < 0 Then
            MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbAbteilung.Focus()
        Else
            'Retrieve text from underlying list item
            CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbAbteilung.Refresh()
        End If
    End Sub

    Private Sub CmbAbteilung2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung2.Leave

        'Add handling for custom text values
        If CmbAbteilung2.Text.Trim Is "" Then
            CmbAbteilung2.SelectedIndex = 0
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbAbteilung2.SelectedIndex < 0 Then
            MsgBox("Abteilung 2 nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbAbteilung2.Focus()
        Else
            'Retrieve text from underlying list item
            CmbAbteilung2.Text = CmbAbteilung2.Items(CmbAbteilung2.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbAbteilung2.Refresh()
        End If
    End Sub

    Private Sub CmbAbteilung3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung3.Leave

        'Add handling for custom text values
        If CmbAbteilung3.Text.Trim Is "" Then
            CmbAbteilung3.SelectedIndex = 0
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbAbteilung3.SelectedIndex < 0 Then
            MsgBox("Abteilung 3 nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbAbteilung3.Focus()
        Else
            'Retrieve text from underlying list item
            CmbAbteilung3.Text = CmbAbteilung3.Items(CmbAbteilung3.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbAbteilung3.Refresh()
        End If
    End Sub

    Private Sub CmbAbteilung4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung4.Leave

        'Add handling for custom text values
        If CmbAbteilung4.Text.Trim Is "" Then
            CmbAbteilung4.SelectedIndex = 0
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbAbteilung4.SelectedIndex < 0 Then
            MsgBox("Abteilung 4 nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbAbteilung4.Focus()
        Else
            'Retrieve text from underlying list item
            CmbAbteilung4.Text = CmbAbteilung4.Items(CmbAbteilung4.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbAbteilung4.Refresh()
        End If
    End Sub

    Private Sub CmbAbteilung5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung5.Leave

        'Add handling for custom text values
        If CmbAbteilung5.Text.Trim Is "" Then
            CmbAbteilung5.SelectedIndex = 0
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbAbteilung5.SelectedIndex < 0 Then
            MsgBox("Abteilung 5 nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbAbteilung5.Focus()
        Else
            'Retrieve text from underlying list item
            CmbAbteilung5.Text = CmbAbteilung5.Items(CmbAbteilung5.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbAbteilung5.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' An empty Von field is reset to the first code with a message when codes exist; unlike the
    ''' department combos, invalid text shows a message but focus is not forced back.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        'Add handling for custom text values
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbVonMit.SelectedIndex < 0 Then
            MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            'Retrieve text from underlying list item
            CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbVonMit.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' An empty Bis field is set to the same index as Von, so the range then holds a single
    ''' employee.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        'Add handling for custom text values
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
            Exit Sub
        End If

        'Only accept values from the internal DropDownList
        If CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            'Retrieve text from underlying list item
            CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            'Force a refresh to show the item text
            CmbBisMit.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Empty input rebuilds the printer list, which selects the stored or default printer again;
    ''' the list is cleared first because the populate method only adds items.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave

        'Add handling for custom text values
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        Else
            'Only accept values from the internal DropDownList
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                'Retrieve text from underlying list item
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole text when a combo enters edit mode, so typing replaces it; sender is
    ''' Object, so these members are resolved at run time.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        ComboInstalledPrinters.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, CmbAbteilung2.AfterEnterEditMode, CmbAbteilung3.AfterEnterEditMode, CmbAbteilung4.AfterEnterEditMode, CmbAbteilung5.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length

    End Sub
    ''' <summary>
    ''' Runs the given SQL text and counts the rows by reading through them; on a SQL error the
    ''' message is shown and the count so far is returned, converted to the String return type.
    ''' </summary>
    Private Function AnzahlMitarbeiterLesen(ByVal strSQL As String) As String
        Dim iErgebnis As Integer = 0
        Dim connection As New SqlClient.SqlConnection()
        Dim command As New SqlClient.SqlCommand()

        connection.ConnectionString = myConnectionString
        connection.Open()

        Try
            command.Connection = connection
            command.CommandText = strSQL

            Dim reader As SqlDataReader
            reader = command.ExecuteReader

            While reader.Read
                iErgebnis = iErgebnis + 1
            End While
            reader.Close()

        Catch e As SqlException
            MsgBox(e.Message)
        End Try
        connection.Close()

        Return (iErgebnis)
    End Function
    ''' <summary>
    ''' Walks up the Parent chain recursively; because each parent's result overwrites the local
    ''' one, the result is the topmost control if it implements IFormAction, otherwise Nothing. ctrl
    ''' itself must not be Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction
        Dim retCtl As Common.IFormAction = Nothing
        If TypeOf (ctrl) Is Common.IFormAction Then
            retCtl = CType(ctrl, Common.IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            retCtl = GetMIDParent(ctrl.Parent)
        End If
        Return (retCtl)
    End Function

    ''' <summary>
    ''' After closing, asks the IFormAction above the MDI parent to arrange its windows by this
    ''' form's title; a NotImplementedException is shown as information.
    ''' </summary>
    Private Sub FrmAusStaMit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' F1 opens the topic named after the form, for example "FrmAusStaMitrpt.htm", in the help file
    ''' HilfeDatei.
    ''' </summary>
    Private Sub FrmAusStaMit_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Dim Url As String = Name & "rpt.htm"
        ' Show Help with F1
        Help.ShowHelp(Parent, HilfeDatei, HelpNavigator.Topic, Url)
    End Sub
End Class
