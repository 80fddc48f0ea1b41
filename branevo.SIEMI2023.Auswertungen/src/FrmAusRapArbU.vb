' Collects a report selection and turns it into a data set plus header fields for a list report.
' The selection covers an employee short-code range, a department, a date range, one of seven
' report kinds, a fiscal year, an export target and a printer. Load restores the chosen kind, form
' position and export entry from the current user's registry, and Closing writes them back. The
' Populate methods fill the combos from the database, filtered by the company in
' ModuleVariablen.gFirma. BtnOK_Click resolves employee IDs, builds and runs the report query, and
' hands the result to a preview form or to AuswertungLLGo. The radio, Leave, KeyUp and MouseClick
' handlers keep the date pickers, the fiscal-year combo and the text selection consistent, sharing
' intLastField.
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinEditors

Public Class FrmAusRapArbU
    ''' <summary>
    ''' Holds the query text for PopulateMitarbeiter, PopulateAbteilungen and PopulateGJahr; each of
    ''' them overwrites it, while BtnOK_Click builds its queries in the local sqlStr instead.
    ''' </summary>
    Private sqlString As String

    ''' <summary>
    ''' Tab index of the control most recently left, set by the Leave handlers; the date MouseClick
    ''' handlers compare it with 2 and 3 so that segment selection only happens on the first click
    ''' after arriving from elsewhere.
    ''' </summary>
    Private intLastField As Integer = 0

    ''' <summary>
    ''' Preview form created in BtnOK_Click when output is not sent directly through AuswertungLLGo.
    ''' </summary>
    Private viewForm As FrmViewControlLL

    ''' <summary>
    ''' The printer list is filled first, then the saved settings are read, and the employee,
    ''' department and fiscal-year combos are loaded last, after the date pickers have their
    ''' starting values.
    ''' </summary>
    Private Sub FrmAusRapArbU_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Alle verfügbaren Drucker einlesen
        PopulateInstalledPrintersCombo()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim intTop As Short
        Dim intLeft As Integer
        Dim inty As Short
        Dim strLeistungen As String

        Dim gSoftware As String = ModuleVariablen.gSoftware
        Dim gPfadReg As String = ModuleVariablen.gPfadReg

        ' Any error while reading the registry, such as a missing key or a value that does not
        ' convert, jumps to the defaults at L0.
        On Error GoTo L0
        ' If the check with the fixed name fails, both the second check and the key path use the
        ' VV variants of the software name and registry path.
        If Not FuncRegistry("CurrentUser", "AuswertungenArbeitsstatistikUebersicht", "Leistungen", "SIEMI2023") Then
            gSoftware = ModuleVariablen.gSoftwareVV
            gPfadReg = ModuleVariablen.gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenArbeitsstatistikUebersicht", "Leistungen", gSoftware) Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenArbeitsstatistikUebersicht", True)
            intLeft = regKey.GetValue("Left")
            intTop = regKey.GetValue("Top")
            inty = regKey.GetValue("Leistungen")
            ' The stored numbers 1 to 7 follow the same radio order as the Closing handler writes
            ' them; any other value leaves the designer's default radio selection unchanged.
            Select Case inty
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
                Case 6
                    RbSollzeit.Checked = True
                Case 7
                    RbMonat.Checked = True
            End Select
            ' A missing Export value reads as an empty string, which later means no export.
            strLeistungen = regKey.GetValue("Export", "")
            regKey.Close()
            regKey = Nothing
            ' Skips the default block, so saved values are not overwritten.
            GoTo L1
        End If
' Reached on a registry error or when no saved settings exist: the form goes to 0,0, "Alle" is
' selected and no export is set.
L0:
        intLeft = 0 : intTop = 0
        RbAlle.Checked = True
        strLeistungen = ""
L1:
        ' Ends the fallback, so errors from here on are raised normally instead of jumping to L0.
        On Error GoTo 0
        ' Keeps the form reachable inside its parent; for example, with a parent height of 800 a
        ' saved top of 750 exceeds 700 and becomes 0. This relies on Me.Parent being set.
        If intTop < 0 Or intTop > Me.Parent.Height - 100 Then
            intTop = 0
        End If
        If intLeft < 0 Or intLeft > Me.Parent.Width - 100 Then
            intLeft = 0
        End If
        Me.Left = intLeft : Me.Top = intTop

        ' The blank first entry stands for "no export"; BtnOK_Click treats a non-empty
        ' CmbExport.Text as an export request.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")

        ' Stops one short of UBound, so the last element of gaExport is not offered; with UBound
        ' 4, indexes 0 to 3 are added.
        For intx As Short = 0 To UBound(ModuleVariablen.gaExport) - 1
            CmbExport.Items.Add(ModuleVariablen.gaExport(intx))
        Next
        CmbExport.Text = strLeistungen

        ' The four array entries are passed to FromArgb as alpha, red, green and blue, in that
        ' order.
        BackColor = Color.FromArgb(ModuleVariablen.myArrColorBackColor(0), ModuleVariablen.myArrColorBackColor(1), ModuleVariablen.myArrColorBackColor(2), ModuleVariablen.myArrColorBackColor(3))
        ' Sets the starting date range for the restored kind: Sollzeit shows the fiscal-year combo
        ' with both dates editable, Monat locks the end date to the last day of the start month,
        ' and every other kind ends at today.
        If RbSollzeit.Checked Then
            LblGJahr.Visible = True
            CmbGJahr.Visible = True
            DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
            DtpVonDat.Enabled = True
            DtpBisDat.Enabled = True
        Else
            DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
            LblGJahr.Visible = False
            CmbGJahr.Visible = False
            If RbMonat.Checked Then
                DtpBisDat.Value = BisDatumSetzen(CDate(DtpVonDat.Value))
                DtpBisDat.Enabled = False
            Else
                DtpBisDat.Value = Date.Today()
                DtpBisDat.Enabled = True
            End If
        End If
        PopulateMitarbeiter()
        PopulateAbteilungen()
        PopulateGJahr()

        CmbVonMit.Focus()

    End Sub
    ''' <summary>
    ''' Translates the checked radio into the same 1 to 7 code that Load reads, then stores it with
    ''' the current position and export entry under the registry path in ModuleVariablen.gPfadReg.
    ''' </summary>
    Private Sub FrmAusRapArbU_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim inty As Integer
        If RbAlle.Checked = True Then
            inty = 1
        ElseIf RbOffene.Checked = True Then
            inty = 2
        ElseIf RbFakturierte.Checked = True Then
            inty = 3
        ElseIf RbAufgaben.Checked = True Then
            inty = 4
        ElseIf RbBudget.Checked = True Then
            inty = 5
        ElseIf RbSollzeit.Checked = True Then
            inty = 6
        ElseIf RbMonat.Checked = True Then
            inty = 7
        End If
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ModuleVariablen.gPfadReg & "AuswertungenArbeitsstatistikUebersicht", True)
        regKey.SetValue("Leistungen", inty)
        regKey.SetValue("Top", Me.Top)
        regKey.SetValue("Left", Me.Left)
        regKey.SetValue("Export", CmbExport.Text)
    End Sub
    ''' <summary>
    ''' Fills both employee combos with the same short codes in ascending order. From is set to the
    ''' first entry and To to the last, so the default range covers everyone. BtnOK_Click relies on
    ''' this to detect a narrowed range.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"
        mySqlConnection.ConnectionString = ModuleVariablen.myConnectionString
        mySqlConnection.Open()
        Try
            myCommand.Connection = mySqlConnection
            myCommand.CommandText = sqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            myReader = myCommand.ExecuteReader()
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            While myReader.Read()
                ' When gEigeneDaten is set, only the row matching the user's own short code is
                ' added, so both combos hold at most that one entry.
                If ModuleVariablen.gEigeneDaten = True Then
                    ' Only the database value is trimmed before comparing; gKurzz is compared as
                    ' it stands.
                    If myReader.GetString(0).Trim() = ModuleVariablen.gKurzz Then
                        CmbVonMit.Items.Add(myReader.GetString(0))
                        CmbBisMit.Items.Add(myReader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(myReader.GetString(0))
                    CmbBisMit.Items.Add(myReader.GetString(0))
                End If
            End While
            myReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message)
        End Try
        mySqlConnection.Close()
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
        End If
        ' With an empty list this sets the index to -1.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub
    ''' <summary>
    ''' Fills the department combo for the company in database order, with a blank first entry
    ''' meaning no department filter; NULL names are skipped.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
        mySqlConnection.ConnectionString = ModuleVariablen.myConnectionString
        mySqlConnection.Open()
        Try
            myCommand.Connection = mySqlConnection
            myCommand.CommandText = sqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            myReader = myCommand.ExecuteReader()
            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")
            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(myReader.GetString(0))
                End If
            End While
            myReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & myException.Message)
        End Try
        mySqlConnection.Close()

    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Holding Ctrl while clicking sets printDirect, which sends the result to AuswertungLLGo
    ''' instead of the preview form. The handler first turns the short-code range into a list of
    ''' employee IDs, then builds the report query for the chosen kind. It fills myDataSet,
    ''' assembles the header fields, and finally starts the output.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim printDirect As Boolean
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Nordlicht Apps")
            printDirect = True
        Else
            printDirect = False
        End If
        Cursor.Current = Cursors.AppStarting
        Dim sqlStr As String
        Dim strArt As String
        Dim strFilter As String

        ' für Objekt einlesen
        Dim mySqlDadapter As New SqlClient.SqlDataAdapter
        Dim myDataSet As New DataSet
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        ' für SollIst abfrage 
        Dim strMonate As String = ""
        strFilter = ""

        ' Sollzeit needs a fiscal year for the @GJahr parameter; strMonate becomes the month
        ' number of the end date, for example "9" for an end date in September, and is passed as
        ' the "Monate" field.
        If RbSollzeit.Checked Then
            If CmbGJahr.Text.Trim.Length = 0 Then
                MsgBox("Bitte zuerst Geschäftsjahr wählen!", MsgBoxStyle.Information, "SIEMI")
                Exit Sub
            End If
            strMonate = DateAndTime.Month(CDate(DtpBisDat.Value))
        End If

        mySqlConnection.ConnectionString = ModuleVariablen.myConnectionString
        mySqlConnection.Open()

        Dim mySqlCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        sqlStr = "SELECT MitarbeiterId FROM mMitarbeiter "
        ' The range bounds are swapped when From sorts after To, so entering "MUE" to "ABC" still
        ' selects ABC..MUE; equal bounds take the Else branch with the same result.
        If CmbVonMit.Text.Trim < CmbBisMit.Text.Trim Then
            sqlStr = sqlStr & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            sqlStr = sqlStr & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "
        End If
        sqlStr = sqlStr & " AND FirmaId = @FirmaId "
        Dim strMitId As String
        Try
            mySqlCommand.CommandText = sqlStr
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandType = CommandType.Text
            mySqlCommand.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
            mySqlCommand.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
            mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            myReader = mySqlCommand.ExecuteReader()
            ' Collects the IDs as "12,15,27,"; the trailing comma is cut off after the loop, and
            ' an empty result ends the click with a message.
            strMitId = ""
            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    strMitId = strMitId & CStr(myReader.GetInt32(0)) & ","
                End If
            End While
            If strMitId.Length = 0 Then
                myReader.Close()
                mySqlConnection.Close()
                MsgBox("Keine Daten vorhanden!")
                Exit Sub
            End If
            strMitId = Strings.Left(strMitId, strMitId.Length - 1)
            mySqlCommand.Dispose()
            myReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            mySqlConnection.Close()
            Exit Sub
        End Try
        Dim lngAbteilung As Integer
        ' Adds a criterion when the range is narrower than the full list, i.e. From is not the
        ' first entry or To is not the last; the first criterion gets the "Auswahl:" prefix and
        ' later ones are appended after a comma.
        If (CmbVonMit.SelectedIndex <> 0) Or (CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1) Then
            If strFilter.Length > 0 Then
                strFilter = strFilter & ", Mitarbeiterauswahl eingeschränkt"
            Else
                strFilter = strFilter & "Auswahl: Mitarbeiterauswahl eingeschränkt"
            End If
        End If
        ' An empty department means 0, which leaves out the department condition below.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            lngAbteilung = AbteilungIdLesen(CmbAbteilung.Text.Trim)
        Else
            lngAbteilung = 0
        End If
        ' The Monat layout gets one row per entry with date, quantity, name and month number.
        If RbMonat.Checked Then
            sqlStr = "Select mMitarbeiter.Kurzzeichen, mRapporte.RapporteDatum, mRapporte.Anzahl, mAdressen.Name, mAdressen.VorName, month(mRapporte.RapporteDatum) as Monat "
            sqlStr = sqlStr & "From mRapporte INNER Join mMitarbeiter On mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId "
            sqlStr = sqlStr & "INNER Join mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId "
            sqlStr = sqlStr & "INNER Join mAdressen On mMitarbeiter.AdressenId = mAdressen.AdressenId "
        Else
            ' Other kinds get amount, factor, service code, per-quantity, discount and name
            ' columns. Sollzeit adds the SI and SZ columns, which is why the FROM part gets an
            ' extra opening parenthesis closed after the outer joins.
            sqlStr = "Select mMitarbeiter.Kurzzeichen, mRapporte.MitarbeiterId, mRapporte.AnsatzBetrag, mRapporte.Anzahl, "
            sqlStr = sqlStr & "mRapporte.LeistungenFaktor, mLeistungen.LeistungenCode, mRapporte.RapporteId, mRapporte.ProAnzahl, mRapporte.Rabatt, mAdressen.Name, mAdressen.VorName, month(mRapporte.RapporteDatum) as Monat "
            If RbSollzeit.Checked Then
                sqlStr = sqlStr & ", SI.Anstellung1, SI.Anstellung2, SI.Anstellung3, SI.Anstellung4, SI.Anstellung5, SI.Anstellung6, SI.Anstellung7, SI.Anstellung8, SI.Anstellung9, SI.Anstellung10, SI.Anstellung11, SI.Anstellung12, SI.Anstellung, SI.Ferien, SI.FerienVJ, SI.Vorjahr, SI.Frei1, SI.Frei2 "
                sqlStr = sqlStr & ", SZ.Month1, SZ.Month2, SZ.Month3, SZ.Month4 , SZ.Month5, SZ.Month6 , SZ.Month7, SZ.Month8 , SZ.Month9, SZ.Month10 , SZ.Month11, SZ.Month12  "
                sqlStr = sqlStr & " FROM ("
            Else
                sqlStr = sqlStr & "FROM "
            End If
            sqlStr = sqlStr & "(mRapporte INNER JOIN mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId "
            sqlStr = sqlStr & "INNER JOIN mMitarbeiter On mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId "
            sqlStr = sqlStr & "INNER Join mAdressen On mMitarbeiter.AdressenId = mAdressen.AdressenId) "
            If RbSollzeit.Checked Then
                sqlStr = sqlStr & " LEFT OUTER JOIN mMitarbeiterSollIst As SI On mMitarbeiter.MitarbeiterId = SI.MitarbeiterId left outer join mSollZeit As SZ On SZ.SollZeitId = SI.SollZeitId)"
            End If
        End If
        ' The IN list holds only numbers, because each ID came from GetInt32.
        sqlStr = sqlStr & "WHERE mRapporte.MitarbeiterId In (" & strMitId & ") "
        If lngAbteilung > 0 Then
            sqlStr = sqlStr & "And mMitarbeiter.AbteilungId In (" & CStr(lngAbteilung) & ") "
            If strFilter.Length > 0 Then
                strFilter = strFilter & ", Abteilung= " & Me.CmbAbteilung.Text
            Else
                strFilter = strFilter & "Auswahl: Abteilung = " & Me.CmbAbteilung.Text
            End If
        End If
        ' Both date bounds are inclusive and come from the picker values.
        sqlStr = sqlStr & " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
        If RbMonat.Checked Then
            ' Monat excludes service codes from 400000 to 899999, compared as text.
            sqlStr = sqlStr & " And (mLeistungen.LeistungenCode < '400000' or mLeistungen.LeistungenCode > '899999')  "
        End If
        ' Alle, Sollzeit and Monat take FakturenArt '0' and '1'; Offene takes '0', Fakturierte
        ' '1', Aufgaben '8' and Budget '9'. strArt is the suffix added to the first header line,
        ' and the last Else is only reached when no radio is checked.
        If RbAlle.Checked = True Or RbSollzeit.Checked = True Or RbMonat.Checked = True Then  'Alle
            sqlStr = sqlStr & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strArt = ""
        ElseIf RbOffene.Checked = True Then
            sqlStr = sqlStr & " and mRapporte.FakturenArt = '0'"
            strArt = " (offene Leistungen Rapporte)"
        ElseIf RbFakturierte.Checked = True Then
            sqlStr = sqlStr & " and mRapporte.FakturenArt = '1'"
            strArt = " (fakturierte Leistungen Rapporte)"
        ElseIf RbAufgaben.Checked = True Then
            sqlStr = sqlStr & " and mRapporte.FakturenArt = '8'"
            strArt = " (Aufgaben)"
        ElseIf RbBudget.Checked = True Then
            sqlStr = sqlStr & " and mRapporte.FakturenArt = '9'"
            strArt = " (Budget)"
        Else 'default Rapporte
            sqlStr = sqlStr & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strArt = " (Rapporte)"
        End If
        If RbSollzeit.Checked Then
            ' Restricts the target-time rows to the chosen fiscal year; the value is bound from
            ' CmbGJahr.Text below.
            sqlStr = sqlStr & " and SI.GJahr = @GJahr"
        End If
        ' Rows arrive grouped by employee short code.
        sqlStr = sqlStr & " Order By mMitarbeiter.Kurzzeichen "

        ' Rapporte einlesen
        Dim mySqlCommand1 As New SqlClient.SqlCommand With {.CommandText = sqlStr, .Connection = mySqlConnection, .CommandType = CommandType.Text}
        If RbSollzeit.Checked Then
            mySqlCommand1.Parameters.AddWithValue("@GJahr", CmbGJahr.Text)
        End If
        Try
            mySqlDadapter.SelectCommand = mySqlCommand1
            ' Both branches fill the same table "Auswertung", so Tables(0) below is that table.
            If RbMonat.Checked Then
                mySqlDadapter.Fill(myDataSet, "Auswertung")
            Else
                mySqlDadapter.Fill(myDataSet, "Auswertung")
            End If
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & myException.Message)
            mySqlDadapter.Dispose()
            mySqlCommand1.Dispose()
            mySqlConnection.Close()
            Exit Sub
        End Try
        ' The connection is closed before output; the layout works only on the filled DataSet.
        mySqlDadapter.Dispose()
        mySqlCommand1.Dispose()
        mySqlConnection.Close()
        If myDataSet.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If
        ' sqlStr is reused to hold what GetAuswertung returns for the layout file of the chosen
        ' kind; that value also goes to MdiFensterDarstellen.
        sqlStr = ""
        ' Parallel arrays with 8 slots (0 to 7): the name at each index pairs with the content at
        ' the same index.
        Dim Feldname(7) As String
        Dim Feldinhalt(7) As String
        Feldname(0) = "strZeile1" : Feldinhalt(0) = ModuleVariablen.gFirmaName & strArt
        Feldname(1) = "strZeile2" : Feldinhalt(1) = "Rapporte - Arbeitszeitkontrolle Übersicht"
        If RbSollzeit.Checked Then
            sqlStr = GetAuswertung("Arbeitszeitkontrolle_Ue_SollZeiten.lst", False)
            Feldinhalt(1) &= " - " & RbSollzeit.Text
        ElseIf RbMonat.Checked Then
            sqlStr = GetAuswertung("Arbeitszeitkontrolle_Ue_proMonat.lst", False)
            Feldinhalt(1) &= " - " & RbMonat.Text
        Else
            sqlStr = GetAuswertung("Arbeitszeitkontrolle_Ue.lst", False)
        End If
        Feldname(2) = "strZeile3"
        ' For Monat the third header line shows the month name and year, and the end date is reset
        ' to the last day of the start month, so that dtbisDatum matches it; for example, a start
        ' of 15.02.2024 gives 29.02.2024.
        If RbMonat.Checked Then
            Dim intStart7 As Short = CShort(DateAndTime.Month(CDate(DtpVonDat.Value)))
            Feldinhalt(2) = FncMonat(intStart7, "D") & " " & DateAndTime.Year(CDate(DtpVonDat.Value))
            DtpBisDat.Value = BisDatumSetzen(CDate(DtpVonDat.Value))
        Else
            Feldinhalt(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
        End If
        Feldname(3) = "Kriterien"
        Feldinhalt(3) = strFilter
        Feldname(4) = "Monate"
        Feldinhalt(4) = strMonate
        Feldname(5) = "Waehrung"
        Feldinhalt(5) = ModuleVariablen.gLeitWaehrung
        Feldname(6) = "dtvonDatum"
        Feldinhalt(6) = DtpVonDat.Value
        Feldname(7) = "dtbisDatum"
        Feldinhalt(7) = DtpBisDat.Value
        ' Monat adds 31 fields T1 to T31 at indexes 8 to 38. Each day that exists in the start
        ' month gets "SO" for Sunday, "SA" for Saturday or its day number; days that do not exist
        ' get "". For February 2023: T1 is "1", T4 is "SA", T5 is "SO", and T29 to T31 are empty.
        If RbMonat.Checked Then
            Dim intmax As Integer = 7
            ReDim Preserve Feldname(intmax + 31)
            ReDim Preserve Feldinhalt(intmax + 31)
            Dim intx As Integer
            Dim strDat As String
            For intx = 1 To 31
                ' Testen ob Datum ok
                strDat = intx & "." & DateAndTime.Month(CDate(DtpVonDat.Value)) & "." & DateAndTime.Year(CDate(DtpVonDat.Value))
                If IsDate(strDat) Then
                    ' With FirstDayOfWeek.Sunday, Weekday returns 1 for Sunday and 7 for Saturday.
                    If DateAndTime.Weekday(CDate(strDat), FirstDayOfWeek.Sunday) = 1 Then
                        Feldname(intmax + intx) = "T" & intx
                        Feldinhalt(intmax + intx) = "SO"
                    ElseIf DateAndTime.Weekday(CDate(strDat), FirstDayOfWeek.Sunday) = 7 Then
                        Feldname(intmax + intx) = "T" & intx
                        Feldinhalt(intmax + intx) = "SA"
                    Else
                        Feldname(intmax + intx) = "T" & intx
                        Feldinhalt(intmax + intx) = intx
                    End If
                Else ' kein Datum
                    Feldname(intmax + intx) = "T" & intx
                    Feldinhalt(intmax + intx) = ""
                End If
            Next intx
        End If
        ' In design mode the data goes straight to AuswertungLLGo with the "List" option.
        ' Otherwise the preview form is created with the same data. It is closed again without
        ' being shown when direct output or an export is chosen; when shown, the parent is told
        ' through MdiFensterDarstellen.
        If printDirect Then
            AuswertungLLGo(sqlStr, myDataSet, Feldname, Feldinhalt, printDirect, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            ModuleVariablen.gWindowsStateParent = Me.WindowState
            viewForm = New FrmViewControlLL(sqlStr, myDataSet, Feldname, Feldinhalt, printDirect, CbDirekt.Checked, Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            If (CbDirekt.Checked Or CmbExport.Text <> "") Then
                viewForm.Close()
            Else
                viewForm.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(sqlStr)
                Catch myex As AccessViolationException
                    MsgBox(myex.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Makes sure gDruckerSIEMI names an installed printer. An empty value becomes the system
    ''' default printer, which a new PrintDocument reports. If the stored name matches no installed
    ''' printer, it is reset to the default and the list is refilled. If that still matches nothing,
    ''' the first printer is selected when any exist.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        ' The pkInstalledPrinters string will contain the actual
        ' name of the printer belonging to the item.
        Dim pkInstalledPrinters As String
        Dim i As Integer
        Dim myPrinter As New PrintDocument
        ' Verhindern dass kein Drucker gewählt
        If ModuleVariablen.gDruckerSIEMI Is "" Then
            ModuleVariablen.gDruckerSIEMI = myPrinter.PrinterSettings.PrinterName
        End If
        ComboInstalledPrinters.Items.Clear()
        ' The combo is cleared and filled in the same order as InstalledPrinters, so index i is
        ' the same in both.
        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(pkInstalledPrinters)
            If pkInstalledPrinters = ModuleVariablen.gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next i
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ModuleVariablen.gDruckerSIEMI = myPrinter.PrinterSettings.PrinterName
            ComboInstalledPrinters.Items.Clear()
            For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
                pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
                ComboInstalledPrinters.Items.Add(pkInstalledPrinters)
                If pkInstalledPrinters = ModuleVariablen.gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next i
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the distinct fiscal years that have a target-time set with Status '0' for the company,
    ''' newest first, after a blank entry. Index 1 is selected, so rows 2024 and 2023 give "",
    ''' "2024", "2023" with "2024" selected. When none exist, the current year is added and
    ''' selected.
    ''' </summary>
    Private Sub PopulateGJahr()
        Dim mySqlConnection As New System.Data.SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        sqlString = "Select distinct gJahr from mMitarbeiterSollist inner join mSollZeit on mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId where mMitarbeiterSollIst.FirmaId = @FirmaId and mSollZeit.Status='0' Order By gJahr desc"
        mySqlConnection.ConnectionString = ModuleVariablen.myConnectionString
        mySqlConnection.Open()
        Try
            myCommand.Connection = mySqlConnection
            myCommand.CommandText = sqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            myReader = myCommand.ExecuteReader()
            CmbGJahr.Items.Clear()
            CmbGJahr.Items.Add("")

            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    CmbGJahr.Items.Add(myReader.GetString(0))
                End If

            End While
            myReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & myException.Message)
        End Try
        mySqlConnection.Close()

        If CmbGJahr.Items.Count > 1 Then
            CmbGJahr.SelectedIndex = 1
        Else
            CmbGJahr.Items.Add(CStr(DateAndTime.Year(Date.Today)))
            CmbGJahr.SelectedIndex = CmbGJahr.Items.Count - 1
        End If
    End Sub
    ''' <summary>
    ''' Every selection change is stored in the module-wide gDruckerSIEMI, trimmed.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' Gewählten Drucker als Standard hinterlegen
        ModuleVariablen.gDruckerSIEMI = ComboInstalledPrinters.Text.Trim

    End Sub
    ''' <summary>
    ''' Only records the tab index of CbDirekt, so the next date click counts as coming from another
    ''' field.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CbDirekt.Leave
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Starts editing on the day part of the DD.MM.YYYY text.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' An invalid start date is reset to the fiscal-year start with focus and a beep. On_click_rb
    ''' then runs so that in Monat mode the end date follows the new start.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
        On_click_rb(sender, e)
    End Sub
    ''' <summary>
    ''' Moves the selection between the day (0), month (3) and year (6) segments of DD.MM.YYYY. Left
    ''' at the start jumps to the year, and Right at the end wraps to the day. After typing, a caret
    ''' at 2 or 5 advances to the next segment once the preceding digit is numeric.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
            'DD.MM.YYYY
        Else
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub
    ''' <summary>
    ''' On the first click after coming from another field, the segment under the caret is selected:
    ''' positions 0 to 2 select the day, 3 to 4 the month, and 5 or more the year. Setting
    ''' intLastField to 2 lets later clicks keep the caret where it is.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> 2 Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or _
            DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or _
            DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = 2
        End If
    End Sub
    ''' <summary>
    ''' Same as for the start date: editing starts on the day part.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' An invalid end date is reset to today; On_click_rb then reapplies the month-end rule when
    ''' Monat is checked.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today()
            DtpBisDat.Focus()
            Beep()
        End If
        On_click_rb(sender, e)
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp, applied to the end date.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
            'DD.MM.YYYY
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors DtpVonDat_MouseClick, using 3 as the marker for the end date.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> 3 Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or _
            DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or _
            DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = 3
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text when a combo enters edit mode, so typing replaces the entry; sender
    ''' is used late-bound.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ComboInstalledPrinters.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    ''' <summary>
    ''' An empty From entry is reset to the first employee with a message. A typed name not in the
    ''' list only produces a message. A listed one has its text normalized to the item's display
    ''' text.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CmbVonMit.Leave
        ' testen ob Wert vorhanden
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            ' jetzt testen ob Wert in Liste vorhanden
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' An empty To entry takes the same index as From, which makes the range a single employee.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        ' testen ob Wert vorhanden
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            ' jetzt testen ob Wert in Liste vorhanden
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' A blank department is allowed and means no filter; text matching no item triggers a message,
    ''' a beep and refocus.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
        ' testen ob Wert vorhanden
        If CmbAbteilung.Text.Trim.Length > 0 Then
            ' jetzt testen ob Wert in Liste vorhanden
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' An empty printer entry re-runs PopulateInstalledPrintersCombo, which selects the stored or
    ''' default printer again.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            PopulateInstalledPrintersCombo()
        Else
            ' jetzt testen ob Wert in Liste vorhanden
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same check as for the department: an unknown fiscal year keeps the focus in the combo.
    ''' </summary>
    Private Sub CmbGJahr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbGJahr.Leave
        ' testen ob Wert vorhanden
        If CmbGJahr.Text.Trim.Length > 0 Then
            ' jetzt testen ob Wert in Liste vorhanden
            If CmbGJahr.SelectedIndex < 0 Then
                If CmbGJahr.Items.Count >= 0 Then
                    MsgBox("Geschäftsjahr nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbGJahr.Focus()
                End If
            Else
                CmbGJahr.Text = CmbGJahr.Items(CmbGJahr.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Handles clicks on all seven radios and is also called from both date Leave handlers.
    ''' Sollzeit shows the fiscal-year combo with both dates editable. Monat hides it and locks the
    ''' end date to the last day of the start month. The remaining kinds hide it and leave both
    ''' dates editable.
    ''' </summary>
    Private Sub On_click_rb(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles RbFakturierte.Click, RbAufgaben.Click, RbAlle.Click, RbOffene.Click, RbSollzeit.Click, RbBudget.Click, RbMonat.Click
        If RbSollzeit.Checked = True Then
            LblGJahr.Visible = True
            CmbGJahr.Visible = True
            Dim Intyear As Short = DateAndTime.Year(CDate(DtpBisDat.Value))
            DtpVonDat.Enabled = True
            DtpBisDat.Enabled = True
        Else
            LblGJahr.Visible = False
            CmbGJahr.Visible = False
            DtpVonDat.Enabled = True
            If RbMonat.Checked = True Then
                DtpBisDat.Value = BisDatumSetzen(CDate(DtpVonDat.Value))
                DtpBisDat.Enabled = False
            Else
                DtpBisDat.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Computes the last day of the month of dtDatum as the first day of the next month minus one
    ''' day. December rolls into 1 January of the following year, so 10.12.2023 gives 31.12.2023 and
    ''' 15.02.2024 gives 29.02.2024.
    ''' </summary>
    Private Function BisDatumSetzen(ByVal dtDatum As DateTime) As DateTime
        Dim Inty As Short
        Dim intyear As Short
        Dim dtBis As DateTime

        Inty = DateAndTime.Month(dtDatum)
        If Inty = 12 Then
            Inty = 1
            intyear = DateAndTime.Year(dtDatum) + 1
            ' The text is converted to a date using the current culture, so this reads correctly
            ' where dates are day.month.year.
            dtBis = "01.01." & intyear
        Else
            dtBis = "01." & Inty + 1 & "." & DateAndTime.Year(dtDatum)
        End If
        dtBis = DateAndTime.DateAdd(DateInterval.Day, -1, dtBis)
        Return dtBis

    End Function
    ''' <summary>
    ''' Passes the form's Text to MdiFensterDarstellen on the IFormAction found from the MDI parent;
    ''' only NotImplementedException is caught and shown.
    ''' </summary>
    Private Sub FrmAusRapArbU_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch nex As NotImplementedException
            MsgBox(nex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Walks up the Parent chain recursively, and a parent's result replaces the current control's
    ''' own match. The outcome therefore depends only on the topmost control: it is that control
    ''' when it implements IFormAction, and Nothing otherwise. ctrl itself must not be Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction

        Dim mID As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            mID = DirectCast(ctrl, IFormAction)
        End If

        If Not ctrl.Parent Is Nothing Then
            mID = GetMIDParent(ctrl.Parent)
        End If

        Return mID

    End Function

End Class
