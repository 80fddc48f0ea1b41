' Collects report criteria, queries expense report entries from SQL Server into a DataSet, and
' passes them to a report viewer or a design routine. The criteria are an employee short-code
' range, a date range, one service or a service group, and the settled state. Load restores
' position and options from the registry, fills the combos from the database, and sets defaults
' from globals. Closing writes those settings back. BtnOK_Click first resolves the employee range
' to IDs, then fills the dataset, then may flag the selected entries as settled before showing the
' report. The gStatus lock is applied both in Load and after each run.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

''' <summary>
''' Klasse erben von Form
''' </summary>
Public Class FrmAusRapSpesen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch holder for the query text of the three Populate methods; nothing reads it between
    ''' calls.
    ''' </summary>
    Private sqlString As String

    ''' <summary>
    ''' Holds the TabIndex of the control whose Leave handler ran last. The date pickers' MouseClick
    ''' handlers skip segment selection while it equals their own TabIndex.
    ''' </summary>
    Private intLastField As Integer = 0 'um unnötige Screenaktualisierung durch Maus zu vermeiden

    ''' <summary>
    ''' Restores saved settings, applies the gStatus lock, positions the form, and fills every
    ''' combo. The employee combos are filled before gKurzz is written into them, so that text can
    ''' match a loaded item.
    ''' </summary>
    Private Sub FrmAusRapSpesen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TopReg As Short, LeftReg As Integer
        Dim strExportFormat As String
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        PopulateInstalledPrintersCombo()
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

        'Hole die Einstellungen aus der Registry
        ' zuerst users suchen, dann victory
        On Error GoTo L0
        ' Settings are looked for under the current product key first; if that key is missing, the
        ' fallback software name and registry path are used instead.
        If FuncRegistry("CurrentUser", "AuswertungenRapporteSpesen", "ohne", "SIEMI2023") = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        ' If neither key exists this block is skipped and execution falls into L0. Any runtime
        ' error while reading also jumps to L0 through On Error, so every setting gets a default.
        If FuncRegistry("CurrentUser", "AuswertungenRapporteSpesen", "ohne", strSoftware) Then
            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenRapporteSpesen", True)
            On Error GoTo L0
            LeftReg = regkey.GetValue("Left")
            TopReg = regkey.GetValue("Top")
            'Things are basically the same when checking a registry value
            '(1 = True, 0 = False):
            If regkey.GetValue("ohne") = 1 Then
                Cbohne.Checked = True
            Else
                Cbohne.Checked = False
            End If
            If regkey.GetValue("mitTotal") = 1 Then
                CbmitTotal.Checked = True
            Else
                CbmitTotal.Checked = False
            End If
            ' Only the saved text is set here; the group items are loaded later by
            ' PopulateGruppen.
            CmbGruppe.Text = regkey.GetValue("Gruppe")
            ' Missing Export value yields an empty string, which later selects the blank export
            ' entry.
            strExportFormat = regkey.GetValue("Export", "")
            regkey.Close()
            regkey = Nothing
            ' Skips the defaults in L0 after a successful read.
            GoTo L1
        End If
' Defaults: top-left position, exclude settled entries, no totals layout, no group, no export
' format.
L0:
        LeftReg = 0
        TopReg = 0
        Cbohne.Checked = True
        CbmitTotal.Checked = False
        CmbGruppe.Text = ""
        strExportFormat = ""
L1:
        ' A gStatus of 6 or more forces "exclude settled" and "mark as settled" on, locks both
        ' boxes, and clears "already settled". This is the same block BtnOK_Click applies after a
        ' run.
        If gStatus >= 6 Then
            Cbohne.Checked = True
            CbMarkieren.Checked = True
            Cbohne.Enabled = False
            CbMarkieren.Enabled = False
            CbBereitsAbgerechnet.Checked = False
        Else
            Cbohne.Enabled = True
            CbMarkieren.Enabled = True
        End If
        'Ensure that the form is still on the visible screen area 
        If TopReg < 0 Or TopReg > Parent.Height - 100 Then TopReg = 0
        ' A saved position within 100 pixels of the parent's right or bottom edge is reset. For
        ' example, with a parent height of 800, a Top of 750 becomes 0.
        If LeftReg < 0 Or LeftReg > Parent.Width - 100 Then LeftReg = 0
        Left = LeftReg
        Top = TopReg
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        ' The blank first item stands for "no export". The loop stops one below UBound, so the
        ' element at the upper bound of gaExport is not listed.
        For intLoop As Short = 0 To UBound(gaExport) - 1 Step 1
            CmbExport.Items.Add(gaExport(intLoop))
        Next
        CmbExport.Text = strExportFormat
        ' The four array entries are used in FromArgb order: alpha, red, green, blue.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateMitarbeiter()
        CmbVonMit.Text = gKurzz
        CmbBisMit.Text = gKurzz
        PopulateLeistungen()
        PopulateGruppen()
        CmbVonMit.Focus()

    End Sub
    ''' <summary>
    ''' Persists the current position and options under gPfadReg. Checkboxes are written as 1 or 0
    ''' to match how Load compares them. The key is always opened under gPfadReg, even when Load
    ''' read from the fallback path.
    ''' </summary>
    Private Sub FrmAusRapSpesen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim intPrint As Integer
        Dim intTotal As Integer
        If Cbohne.Checked Then intPrint = 1 Else intPrint = 0
        If CbmitTotal.Checked Then intTotal = 1 Else intTotal = 0
        'Save last screen position in registry
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenRapporteSpesen", True)
        regkey.SetValue("Top", Me.Top)
        regkey.SetValue("Left", Me.Left)
        regkey.SetValue("ohne", intPrint)
        regkey.SetValue("mitTotal", intTotal)
        regkey.SetValue("Gruppe", CmbGruppe.Text.Trim)
        regkey.SetValue("Export", CmbExport.Text)
        regkey.Close()
    End Sub

    ''' <summary>
    ''' Fills both employee combos with the firm's short codes in alphabetical order and selects the
    ''' first one.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim myConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand

        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            mySqlCommand.Connection = myConnection
            mySqlCommand.CommandText = sqlString
            mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim myDataReader As SqlClient.SqlDataReader = mySqlCommand.ExecuteReader
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            Do While myDataReader.Read()
                ' When gEigeneDaten is set, only the logged-in user's own short code is listed,
                ' which restricts the range to that user.
                If gEigeneDaten = True Then
                    If myDataReader.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(myDataReader.GetString(0))
                        CmbBisMit.Items.Add(myDataReader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(myDataReader.GetString(0))
                    CmbBisMit.Items.Add(myDataReader.GetString(0))
                End If
            Loop
            myDataReader.Close()
        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message)
        End Try
        mySqlCommand.Dispose()
        myConnection.Close()
        ' Selecting index 0 only when items exist avoids an out-of-range index on an empty list.
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
            CmbBisMit.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills the service combo with "Alle" at index 0, followed by one "code - description" entry
    ''' per service ordered by code. BtnOK_Click later splits this text on " - " to get the code
    ''' back.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim intLastRec As Integer = 0
        Dim strBez As String
        Dim myConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        sqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId order by LeistungenCode ASC "
        Try
            mySqlCommand.Connection = myConnection
            mySqlCommand.CommandText = sqlString
            mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim myDataReader As SqlClient.SqlDataReader = mySqlCommand.ExecuteReader
            CmbVonLst.Items.Clear()
            CmbVonLst.Items.Add("Alle")
            Do While myDataReader.Read()
                ' A null code is shown as "0000 - ". A row with code 1050 and description "Reise"
                ' becomes "1050 - Reise"; a null description leaves only "1050 - ".
                If myDataReader.IsDBNull(0) Then
                    strBez = "0000 - "
                Else
                    strBez = myDataReader.GetInt32(0) & " - "
                End If
                If Not myDataReader.IsDBNull(1) Then
                    strBez = strBez & myDataReader.GetString(1)
                End If
                If strBez.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strBez)
                    intLastRec = intLastRec + 1
                End If
            Loop
            myDataReader.Close()
        Catch myException As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message)
        End Try
        mySqlCommand.Dispose()
        myConnection.Close()

        ' Index 0 always exists because "Alle" is added before the query runs.
        CmbVonLst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the group combo with a blank first entry, meaning no group filter, followed by each
    ''' distinct non-null group of the firm's services. The order is the server's, since the query
    ''' has no ORDER BY.
    ''' </summary>
    Private Sub PopulateGruppen()
        Dim intLastRec As Integer = 0
        Dim myConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        sqlString = "SELECT distinct Gruppe from mLeistungen where FirmaId = @FirmaId "
        Try
            mySqlCommand.Connection = myConnection
            mySqlCommand.CommandText = sqlString
            mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim myDataReader As SqlClient.SqlDataReader = mySqlCommand.ExecuteReader
            CmbGruppe.Items.Clear()
            CmbGruppe.Items.Add("")
            Do While myDataReader.Read()
                If Not myDataReader.IsDBNull(0) AndAlso myDataReader.GetString(0) IsNot "" Then
                    CmbGruppe.Items.Add(myDataReader.GetString(0))
                    intLastRec = intLastRec + 1
                End If
            Loop
            myDataReader.Close()
        Catch myException As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message)
        End Try
        mySqlCommand.Dispose()
        myConnection.Close()

    End Sub


    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds and runs the report. The steps are: resolve employee IDs, build the filtered query,
    ''' fill the dataset, optionally mark the rows as settled, then pass the dataset and header
    ''' values to the viewer. Holding Ctrl when clicking switches to design mode.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim MyDataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter()
        Dim myDataSet As DataSet = New DataSet()
        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection()
        Dim myStrSQL As String
        Dim myStrVersion As String
        Dim mystrLPArray() As String
        Dim mystrTPArray() As String
        Dim strPrintName As String
        Dim myFrmViewControl As FrmViewControlLL
        Dim strRap As String
        Dim blnDesign As Boolean

        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Beispiel AG")
            blnDesign = True
        Else
            blnDesign = False
        End If
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        myStrVersion = ""
        myStrSQL = "SELECT MitarbeiterId FROM mMitarbeiter "
        ' The bounds are ordered by string comparison so either combo may hold the lower code.
        ' With Von "MUE" and Bis "ABC", the else branch gives Kurzzeichen between "ABC" and "MUE".
        ' Equal codes also take the else branch, which gives the same result.
        If Me.CmbVonMit.Text.Trim < Me.CmbBisMit.Text.Trim Then
            myStrSQL = myStrSQL & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            myStrSQL = myStrSQL & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "
        End If
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Dim mySqlCmd As New SqlClient.SqlCommand

        Dim myDataRdr As SqlClient.SqlDataReader
        Dim strMitarbeiterId As String
        Try
            mySqlCmd.CommandText = myStrSQL
            mySqlCmd.Connection = myConnection
            mySqlCmd.CommandType = CommandType.Text
            ' Both codes go in as VarChar(6) parameters.
            mySqlCmd.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = Me.CmbVonMit.Text.Trim
            mySqlCmd.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = Me.CmbBisMit.Text.Trim
            myDataRdr = mySqlCmd.ExecuteReader

            strMitarbeiterId = ""
            While (myDataRdr.Read())
                ' IDs are joined with commas and the trailing comma is cut, for example 3, 7, 12
                ' gives "3,7,12". The list is inserted into an IN clause below, so it must not be
                ' empty.
                If Not myDataRdr.IsDBNull(0) Then strMitarbeiterId = strMitarbeiterId + myDataRdr.GetInt32(0).ToString + ","
            End While
            If strMitarbeiterId.Length > 0 Then strMitarbeiterId = Strings.Left(strMitarbeiterId, strMitarbeiterId.Length - 1)
            mySqlCmd.Dispose()
            myDataRdr.Close()
        Catch myexecutionexception As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & myexecutionexception.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            If myDataRdr IsNot Nothing Then myDataRdr.Close()
            myConnection.Close()
            Exit Sub
        End Try
        ' No employee in range means no query can match, so the method stops before building the
        ' report query.
        If strMitarbeiterId.Length = 0 Then
            MsgBox("Keine Daten vorhanden!")
            myConnection.Close()
            Exit Sub
        End If

        Dim strSQLId As Integer = 0
        ' "Alle" (index 0) means no service filter. The part before " - " of the entry is
        ' passed on, e.g. "1050 - Reise" gives "1050". The group is cleared so the group filter
        ' and the saved group setting no longer apply.
        If Me.CmbVonLst.Text.Trim <> "Alle" And Not Me.CmbVonLst.Text.Trim Is "" Then
            strSQLId = LeistungenIdLesen(Split(Me.CmbVonLst.Text.Trim, " - ")(0))
            Me.CmbGruppe.Text = ""
        End If
        ' Collects the readable criteria text passed to the report as "Kriterien". The first
        ' fragment gets the "Auswahl:" prefix and later ones are appended with commas.
        strRap = ""
        'sql String f. Auswertung
        myStrSQL = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, mLeistungen.Intern, "
        myStrSQL = myStrSQL & "mProjekte.ProjekteCode,mProjekte.ProjekteNummer, mRapporte.RapporteNummer, mRapporte.RapporteDatum, mRapporte.AnsatzNummer, "
        myStrSQL = myStrSQL & "mRapporte.AnsatzBetrag, mRapporte.Anzahl, mRapporte.Kommentar, mAdressen.Name, mAdressen.VorName, "
        myStrSQL = myStrSQL & "mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, mRapporte.MitarbeiterId, mRapporte.ProAnzahl, mRapporte.Rabatt "
        myStrSQL = myStrSQL & "FROM (((mAdressen INNER JOIN mMitarbeiter ON mAdressen.AdressenId = mMitarbeiter.AdressenId) "
        myStrSQL = myStrSQL & "INNER JOIN mRapporte ON mMitarbeiter.MitarbeiterId = mRapporte.MitarbeiterId) "
        myStrSQL = myStrSQL & "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
        myStrSQL = myStrSQL & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId "
        ' Settled-state filter, where FixSpesen '1' marks settled entries. "Exclude settled" wins
        ' over "only settled"; with neither checked, both are included. The dates are inserted as
        ' text in the current culture's format.
        If Cbohne.Checked Then ' ohne Verrechnet
            Dim gKzAbgerechnet As String = "1"
            myStrSQL = myStrSQL & "Where mAdressen.FirmaId = " & gFirma & " and mRapporte.FixSpesen <> '" & gKzAbgerechnet & "' and mRapporte.MitarbeiterId in (" & strMitarbeiterId & ") and mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum  <= '" & DtpBisDat.Value & "' "
            If strRap.Length > 0 Then
                strRap = strRap & ", ohne bereits abgerechnete Leistungen"
            Else
                strRap = strRap & "Auswahl: Ohne bereits abgerechnete Leistungen"
            End If

        ElseIf CbBereitsAbgerechnet.Checked Then ' bereits verrechnete
            myStrSQL = myStrSQL & "Where mAdressen.FirmaId = " & gFirma & " and mRapporte.FixSpesen = '1' and mRapporte.MitarbeiterId in (" & strMitarbeiterId & ") and mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum  <= '" & DtpBisDat.Value & "' "
            If strRap.Length > 0 Then
                strRap = strRap & ", bereits abgerechnete Leistungen"
            Else
                strRap = strRap & "Auswahl: Bereits abgerechnete Leistungen"
            End If

        Else ' mit + ohne
            myStrSQL = myStrSQL & "Where mAdressen.FirmaId = " & gFirma & " and mRapporte.MitarbeiterId in (" & strMitarbeiterId & ") and mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "' "
        End If
        ' A single chosen service replaces the group filter. The group is used only when no
        ' service was chosen and the group text is not empty.
        If strSQLId <> 0 Then
            myStrSQL = myStrSQL & " and mRapporte.LeistungenId in (" & strSQLId & ")"
        ElseIf Not Me.CmbGruppe.Text Is "" Then
            myStrSQL = myStrSQL & " and mLeistungen.Gruppe = @Gruppe "
            If strRap.Length > 0 Then
                strRap = strRap & ", Gruppe = " & Me.CmbGruppe.Text
            Else
                strRap = strRap & "Auswahl: Gruppe = " & Me.CmbGruppe.Text
            End If
        End If

        ' Ordering by employee and then by service code gives the sequence the report layout
        ' receives.
        myStrSQL = myStrSQL & " ORDER BY mRapporte.MitarbeiterId, mLeistungen.LeistungenCode"
        Dim myCommand As New SqlClient.SqlCommand
        myCommand.CommandText = myStrSQL
        myCommand.Connection = myConnection
        myCommand.CommandType = CommandType.Text
        ' The @Gruppe parameter is added in every case; when the group condition was not appended
        ' it is simply unused.
        myCommand.Parameters.Add("@Gruppe", SqlDbType.NVarChar, 50).Value = Me.CmbGruppe.Text
        Try
            MyDataAdapter.SelectCommand = myCommand
            MyDataAdapter.Fill(myDataSet, "Auswertung")
        Catch myexecutionexception As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & myexecutionexception.Message)
            myConnection.Close()
            Exit Sub
        End Try
        MyDataAdapter.Dispose()
        myCommand.Dispose()
        myConnection.Close()

        ' Marking re-executes the same command with the same filter. Every entry in the report is
        ' therefore flagged settled before the report is shown, including in design mode and when
        ' the report is empty.
        If CbMarkieren.Checked Then
            If strRap.Length > 0 Then
                strRap = strRap & ", Leistungen als abgerechnet markiert"
            Else
                strRap = strRap & "Auswahl: Neue Leistungen als abgerechnet markiert"
            End If
            Dim intAnzRap As Integer = 0
            Dim strRapIds As String = ""
            myConnection.Open()
            Dim myRdr As SqlClient.SqlDataReader
            myRdr = myCommand.ExecuteReader
            Do While myRdr.Read
                If Me.CmbGruppe.Text.Trim Is "" Then
                    strRapIds = strRapIds & myRdr("RapporteId") & ", "
                    intAnzRap = intAnzRap + 1
                Else
                    strRapIds = strRapIds & myRdr("RapporteId") & ", "
                    intAnzRap = intAnzRap + 1
                End If
            Loop
            ' Comparing with Nothing in VB treats Nothing as an empty string, so this runs only
            ' when at least one ID was collected. It cuts the trailing ", ", for example "5, 9, "
            ' becomes "5, 9".
            If strRapIds <> Nothing Then
                strRapIds = Strings.Left(strRapIds, Len(strRapIds) - 2)
            End If
            myRdr.Close()
            myConnection.Close()
            If strRapIds IsNot "" Then
                myConnection.Open()
                Dim strTag As String = DateTime.Today
                ' Sets the settled flag and records the user and today's date, the date as text,
                ' on every collected entry in a single statement.
                myStrSQL = "Update mRapporte set FixSpesen = '1', UpdatedBy = '" & gUserId & "', UpdatedDate = '" & strTag & "' "
                myStrSQL = myStrSQL & "Where RapporteId in (" & strRapIds & ")"
                myCommand.CommandText = myStrSQL
                myCommand.Connection = myConnection
                myCommand.CommandType = CommandType.Text
                myCommand.ExecuteNonQuery()
                myConnection.Close()
            End If
        End If

        ' The emptiness check runs after any marking, so an empty result still reports "Keine
        ' Daten vorhanden!" and skips the viewer.
        If myDataSet.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        'Hole den ausdruck Name 

        strPrintName = ""

        ' mystrLPArray and mystrTPArray are parallel: index n holds a report variable name and its
        ' value. Both are sized to eight entries, 0 to 7, and must stay the same length.
        ReDim mystrLPArray(7)
        ReDim mystrTPArray(7)
        If Me.CbmitTotal.Checked Then
            ' The layout file depends on the totals option; the name is resolved through
            ' GetAuswertung.
            strPrintName = GetAuswertung("RapMit_Spesen_mitTotale.lst", False)
        Else
            strPrintName = GetAuswertung("RapMit_Spesen.lst", False)
        End If
        mystrLPArray(0) = "strZeile1"
        mystrTPArray(0) = gFirmaName & myStrVersion
        mystrLPArray(1) = "strZeile2"
        mystrTPArray(1) = "Rapporte - Spesenbeleg"
        mystrLPArray(2) = "strZeile3"
        ' The date range text uses the pickers' default date-time string format.
        mystrTPArray(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
        mystrLPArray(3) = "Kriterien"
        mystrTPArray(3) = strRap
        mystrLPArray(4) = "LeitWaehrung"
        mystrTPArray(4) = gLeitWaehrung
        mystrLPArray(5) = "Projekt"
        mystrTPArray(5) = gProjektBezeichnungEZ
        mystrLPArray(6) = "ProjektNummer"
        mystrTPArray(6) = gProjektBezeichnungEW & "-Nr."
        mystrLPArray(7) = "mitProjektNummer"
        mystrTPArray(7) = gProjektNrAktiv

        ' Design mode opens the layout through AuswertungLLGo. Otherwise a viewer form is created
        ' as an MDI child of the same parent.
        If blnDesign = True Then
            AuswertungLLGo(strPrintName, myDataSet, mystrLPArray, mystrTPArray, blnDesign, Me.CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            myFrmViewControl = New FrmViewControlLL(strPrintName, myDataSet, mystrLPArray, mystrTPArray, _
                                   blnDesign, Me.CbDirekt.Checked, Me.Text, "", Me.CmbExport.Text, "") 'Schnellausdruck und Auswertungstitel

            myFrmViewControl.MdiParent = Me.MdiParent
            ' With direct printing or an export format selected, the viewer is closed instead of
            ' shown. Otherwise it is shown and the MDI container is asked to display the window
            ' under the layout name.
            If CbDirekt.Checked Or Me.CmbExport.Text <> "" Then
                myFrmViewControl.Close()
            Else
                myFrmViewControl.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strPrintName)
                Catch oFehler As System.AccessViolationException
                    MsgBox(oFehler.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If
        End If
        ' Reapplies the gStatus lock after every run, the same as in Load.
        If gStatus >= 6 Then
            Cbohne.Checked = True
            CbMarkieren.Checked = True
            Cbohne.Enabled = False
            CbMarkieren.Enabled = False
            CbBereitsAbgerechnet.Checked = False
        Else
            Cbohne.Enabled = True
            CbMarkieren.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the Bis index in step with Von. It has no Handles clause, so it runs only if it is
    ''' wired elsewhere.
    ''' </summary>
    Private Sub CmbVonMit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
    End Sub
    ''' <summary>
    ''' Fills the printer combo with the installed printers and selects the one named in
    ''' gDruckerSIEMI. An empty name falls back to the system default printer.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()

        Dim intIndex As Integer
        Dim strPrinter As String
        Dim oPrintdoc As New Printing.PrintDocument
        'Add list of installed printers to combo
        ComboInstalledPrinters.Items.Clear()
        If gDruckerSIEMI Is "" Then gDruckerSIEMI = oPrintdoc.PrinterSettings.PrinterName
        For intIndex = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            strPrinter = Printing.PrinterSettings.InstalledPrinters.Item(intIndex)
            ComboInstalledPrinters.Items.Add(strPrinter)
            If strPrinter = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = intIndex
            End If
        Next

        ' If the stored printer is not installed, the default printer is stored and the list is
        ' rebuilt around it. If that fails too, the first printer is selected when any exist.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ComboInstalledPrinters.Items.Clear()
            gDruckerSIEMI = oPrintdoc.PrinterSettings.PrinterName
            For intIndex = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
                strPrinter = Printing.PrinterSettings.InstalledPrinters.Item(intIndex)
                ComboInstalledPrinters.Items.Add(strPrinter)
                If strPrinter = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = intIndex
                End If
            Next
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
        oPrintdoc.Dispose()


    End Sub

    ''' <summary>
    ''' Writes the choice into the global gDruckerSIEMI, so the selection outlives this form.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub
    ''' <summary>
    ''' Employee combo validation on leaving. Empty text with items present gives a warning and the
    ''' first entry. Text not matching an item only warns. A match is normalised to the item's
    ''' display text.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave

        ' Validation no text or number
        If Me.CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbVonMit.SelectedIndex = 0
            End If
        Else
            ' check if nummer in list
            If Me.CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                Me.CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave

        ' Validation no text or number
        If Me.CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' An empty Bis combo takes the same index as Von, giving a single-employee range.
                Me.CmbBisMit.SelectedIndex = Me.CmbVonMit.SelectedIndex
            End If
        Else
            ' check if nummer in list
            If Me.CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                Me.CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave

        ' Validation no text or number
        If Me.CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                ' An empty service combo falls back to "Alle" at index 0, which disables the
                ' service filter.
                MsgBox("Bitte Leistungscode wählen! Wenn alle Leistungscode, dann Alle wählen.", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbVonLst.SelectedIndex = 0
            End If
        Else
            ' check if nummer in list
            If Me.CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                Me.CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    ''' <summary>
    ''' An empty group silently selects the blank first entry, meaning no group filter; unknown text
    ''' only warns.
    ''' </summary>
    Private Sub CmbGruppe_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbGruppe.Leave

        ' Validation no text or number
        If Me.CmbGruppe.Text Is "" Then
            If CmbGruppe.Items.Count >= 0 Then
                Me.CmbGruppe.SelectedIndex = 0
            End If
        Else
            ' check if nummer in list
            If Me.CmbGruppe.SelectedIndex < 0 Then
                MsgBox("Gruppe nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                Me.CmbGruppe.Text = CmbGruppe.Items(CmbGruppe.SelectedIndex).DisplayText
                CmbGruppe.Refresh()
            End If
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub

    ''' <summary>
    ''' An empty printer combo is rebuilt and reselected from gDruckerSIEMI. An unknown printer name
    ''' warns and keeps focus on the combo.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If Me.ComboInstalledPrinters.Text.Trim.Length = 0 Then
            PopulateInstalledPrintersCombo()
        Else
            ' check if nummer in list
            If Me.ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    Me.ComboInstalledPrinters.Focus()
                End If
            Else
                Me.ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    ''' <summary>
    ''' Also handles CmbGruppe.Leave, so both this and CmbGruppe_Leave run when the group combo is
    ''' left.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDirekt.Leave, CmbGruppe.Leave
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    ''' <summary>
    ''' Entering the picker selects the day part, positions 0 to 1 of the date text.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' Resets an invalid start date to the start of the business year and returns focus with a
    ''' beep.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            'Defaultwert  
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    ''' <summary>
    ''' Caret navigation over the date text. The day is at 0 (2 chars), the month at 3 (2 chars) and
    ''' the year at 6 (4 chars). Left at the start wraps to the year; Right at position 10 wraps
    ''' back to the day.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        'Go to the right
        If e.KeyCode = Keys.Left Then
            ' SelectionStart 0 means the caret is in the day part, so Left moves to the year.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
                Exit Sub
            End If
            'go to the left
        ElseIf e.KeyCode = Keys.Right Then
            'bis Feld
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
                Exit Sub
                'KeyDown
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            'Tag
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
                'Monat
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                    Exit Sub
                End If

                'Jahr ersten Ziffern eingaben
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                'Jahr letzten ziffern eingaben
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If

        End If
    End Sub
    ''' <summary>
    ''' Maps a click to a whole date part: caret 0 to 2 gives the day, 3 to 4 the month, 5 and
    ''' beyond the year. The position 2 test in the month branch is never reached, because the day
    ''' branch already takes it.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField = DtpVonDat.TabIndex Then Exit Sub
        'Zeiger 1-3
        If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
            DtpVonDat.SelectionStart = 0
            DtpVonDat.SelectionLength = 2
            'Monat 4-6
        ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
            DtpVonDat.SelectionStart = 3
            DtpVonDat.SelectionLength = 2
            'Jahr 7-10
        ElseIf DtpVonDat.SelectionStart >= 5 Then
            DtpVonDat.SelectionStart = 6
            DtpVonDat.SelectionLength = 4
        End If
        ' Recording the picker's own TabIndex makes further clicks skip reselection until another
        ' control's Leave handler changes intLastField.
        intLastField = DtpVonDat.TabIndex
    End Sub
    ''' <summary>
    ''' Same behaviour as the start picker, for the end date.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' An invalid end date falls back to today.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            'Defaultwert  
            DtpBisDat.Value = Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex 'um Flackern durch neuzeichnen Screen zu vermeiden
    End Sub
    ''' <summary>
    ''' Same caret navigation as DtpVonDat_KeyUp, using identical positions.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        'Go to the right
        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
                Exit Sub
            End If
            'go to the left
        ElseIf e.KeyCode = Keys.Right Then
            'bis Feld
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
                Exit Sub
                'KeyDown
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            'Tag
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
                'Monat
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                    Exit Sub
                End If

                'Jahr ersten Ziffern eingaben
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                'Jahr letzten ziffern eingaben
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If

        End If
    End Sub
    ''' <summary>
    ''' Same click-to-segment mapping as DtpVonDat_MouseClick.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField = DtpBisDat.TabIndex Then Exit Sub
        'Zeiger 1-3
        If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
            DtpBisDat.SelectionStart = 0
            DtpBisDat.SelectionLength = 2
            'Monat 4-6
        ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
            DtpBisDat.SelectionStart = 3
            DtpBisDat.SelectionLength = 2
            'Jahr 7-10
        ElseIf DtpBisDat.SelectionStart >= 5 Then
            DtpBisDat.SelectionStart = 6
            DtpBisDat.SelectionLength = 4
        End If
        intLastField = DtpBisDat.TabIndex
    End Sub

    ''' <summary>
    ''' Selects all text when a combo enters edit mode, so typing replaces the previous value.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.AfterEnterEditMode, CmbGruppe.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    ''' <summary>
    ''' Copies the Von index to Bis only while Von has focus. Programmatic changes, such as those
    ''' made during Load, therefore leave Bis alone.
    ''' </summary>
    Private Sub CmbVonMit_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.SelectionChanged
        ' Change also "Bis" combo if "Von" is changed
        If CmbVonMit.Focused Then
            CmbBisMit.SelectedIndex = Me.CmbVonMit.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' After the form closes, asks the MDI container to update its window display under this form's
    ''' title.
    ''' </summary>
    Private Sub FrmAusRapSpesen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch oFehler As System.NotImplementedException
            MsgBox(oFehler.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Recurses to the topmost ancestor. Each call with a parent returns the parent's result, so
    ''' the result is the root control cast to IFormAction, or Nothing if the root does not
    ''' implement it.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim obj As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then obj = CType(ctrl, IFormAction)
        If Not ctrl.Parent Is Nothing Then obj = GetMIDParent(ctrl.Parent)
        Return obj
    End Function

    ''' <summary>
    ''' Choosing "only settled" clears "exclude settled", which would otherwise win in BtnOK_Click,
    ''' and clears "mark as settled".
    ''' </summary>
    Private Sub CbBereitsAbgerechnet_CheckedChanged(sender As Object, e As EventArgs) Handles CbBereitsAbgerechnet.CheckedChanged
        If CbBereitsAbgerechnet.Checked = True Then
            Cbohne.Checked = False
            CbMarkieren.Checked = False
        End If
    End Sub
End Class
