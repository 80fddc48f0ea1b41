' Drives the project form's grid navigation, the switch between browse and edit mode on page one,
' the project group list, saving the project's service and employee links, checking input before a
' save, and filling combo boxes from lookup tables. Grid events turn the active row into gIntRow,
' read the project code from cell 1, load it with DatenLesen and return the buttons to browse mode
' through Seite1Sperren. Seite1Geaendert enters edit mode only while strModeP is empty and
' bolChange is true, and Seite1Sperren clears strModeP again. The two save functions each delete
' the project's link rows for gFirma and then insert one row per list item. Every database routine
' opens its own connection, and several build their query in the shared SqlString field.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "RowIndex sichern"
    ''' <summary>
    ''' RowIndex sichern und in alte Row wechseln
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DataGridProjekte_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the clicked project on the detail tab: clears the fields, loads the row's project
        ' and leaves the buttons in browse mode.
        Dim intAnzahlZeilen As Integer

        Dim strProjekte As String
        Dim x As Integer

        ' While bolChange is False, Seite1Geaendert does nothing, so filling the fields through
        ' FelderNeu and DatenLesen cannot switch the form into edit mode. It is set back to True
        ' at the end.
        bolChange = False

        FelderNeu()

        'ActiveRow durchlaufen
        x = DataGridProjekte.Rows.Count
        ' Without an active row, gIntRow keeps the value it had before. For example, after a click
        ' on the third row it becomes 2.
        If x > 0 AndAlso Not IsNothing(DataGridProjekte.ActiveRow) Then
            gIntRow = DataGridProjekte.ActiveRow.Index
        End If

        ' A negative gIntRow, such as -1 when no row has been activated yet, is moved to the first
        ' row whenever the grid has rows.
        If x > 0 And gIntRow < 0 Then
            gIntRow = 0
        End If

        'Working the row
        intAnzahlZeilen = DataGridProjekte.Rows.Count
        ' Guards against a gIntRow left over from a longer list. With gIntRow 5 and 3 rows nothing
        ' is loaded and gIntRow falls back to 0.
        If gIntRow >= 0 And gIntRow < intAnzahlZeilen Then
            ' Cell 1 of the row holds the project code that DatenLesen expects.
            strProjekte = CStr(DataGridProjekte.DisplayLayout.Rows(gIntRow).Cells(1).Value)
            DatenLesen(strProjekte)
        Else
            gIntRow = 0
        End If

        ' Shows the detail page. Escape then triggers BtnClose1 and Enter triggers BtnNeu1 through
        ' the form's CancelButton and AcceptButton.
        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""
        Me.CancelButton = BtnClose1
        Me.AcceptButton = BtnNeu1

        ' Seite 1 sperren
        Seite1Sperren()

        bolChange = True

    End Sub

    ''' <summary>
    ''' Loads the newly selected row the same way as the double-click does, but it does not clear
    ''' the fields, switch tabs or toggle bolChange. The buttons are reset only when a row was
    ''' actually loaded.
    ''' </summary>
    Private Sub DataGridProjekte_AfterSelectChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim x As Integer
        Dim intAnzahlZeilen As Integer
        Dim strProjekte As String

        ' ActiveRow durchlaufen
        x = DataGridProjekte.Rows.Count
        If x > 0 AndAlso Not IsNothing(DataGridProjekte.ActiveRow) Then
            gIntRow = DataGridProjekte.ActiveRow.Index
        End If

        If x > 0 And gIntRow < 0 Then
            gIntRow = 0
        End If

        ' Work with row
        intAnzahlZeilen = DataGridProjekte.Rows.Count
        If gIntRow >= 0 And gIntRow < intAnzahlZeilen Then
            strProjekte = CStr(DataGridProjekte.DisplayLayout.Rows(gIntRow).Cells(1).Value)
            DatenLesen(strProjekte)
            Seite1Sperren()
        Else
            gIntRow = 0
        End If


    End Sub

    ''' <summary>
    ''' Stores the first sorted column's index and its direction, "1" for ascending and "2" for any
    ''' other indicator, in intSortExpression and strSortDirection.
    ''' </summary>
    Private Sub DataGridProjekte_AfterSortChange(ByVal sender As Object, ByVal e As EventArgs)
        If DataGridProjekte.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim sortedCols As Infragistics.Win.UltraWinGrid.SortedColumnsCollection = DataGridProjekte.DisplayLayout.Bands(0).SortedColumns
            If sortedCols.Count > 0 Then
                ' The column's Index is narrowed to Short to fit intSortExpression and is then
                ' used to read that column's SortIndicator.
                intSortExpression = CShort(sortedCols.Item(0).Index)
                If DataGridProjekte.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator _
                    = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                    strSortDirection = "1"
                Else
                    strSortDirection = "2"
                End If
            End If
        End If
    End Sub
#End Region

#Region "Sperre"
    ''' <summary>
    ''' Switches page one into edit mode on the first change. A second call does nothing because
    ''' strModeP is then "Edit".
    ''' </summary>
    Private Sub Seite1Geaendert()
        If strModeP = "" And bolChange Then
            ' On a station installation, which gSIEMIStation marks, the form never enters edit
            ' mode.
            If Not gSIEMIStation Then
                strModeP = "Edit"
                BtnNeu1.Text = "Speichern"
                BtnClose1.Text = "Abbrechen"
                ' Delete, navigation and copy stay disabled until Seite1Sperren enables them
                ' again.
                BtnDelete1.Enabled = False
                BtnPrev1.Enabled = False
                BtnNext1.Enabled = False
                BtnLast1.Enabled = False
                BtnFirst1.Enabled = False
                BtnKopieren.Enabled = False
                ToolTip1.SetToolTip(BtnNeu1, gProjektBezeichnungEZ + " speichern")
                ToolTip1.SetToolTip(BtnClose1, "Erfassung abbrechen")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns page one to browse mode. Clearing strModeP lets the next change call Seite1Geaendert
    ''' again, and Delete is enabled only when gSIEMIStation is false.
    ''' </summary>
    Public Sub Seite1Sperren()
        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        If Not gSIEMIStation Then
            BtnDelete1.Enabled = True
        End If
        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnFirst1.Enabled = True
        BtnLast1.Enabled = True
        BtnKopieren.Enabled = True
        strModeP = ""
        ToolTip1.SetToolTip(BtnNeu1, gProjektBezeichnungEZ + " erfassen")
        ToolTip1.SetToolTip(BtnClose1, " Fenster schliessen")
    End Sub
#End Region

#Region "Projekte Gruppen"
    ''' <summary>
    ''' Fills LbProjektGruppen with the code and description of each group named by the project's
    ''' group string. An empty or missing string is replaced by LeereProjektgruppe first.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim Ergebnismenge As SqlDataReader
        Dim strProjektGruppenID = ""
        Dim strItem As String

        ' VB treats Nothing as equal to "", so a null string also takes the LeereProjektgruppe
        ' value here.
        If strProjektGruppen = "" Or strProjektGruppen Is Nothing Then
            strProjektGruppen = LeereProjektgruppe()
        End If

        If strProjektGruppen <> "" Then
            ' ProjektGruppenReturn turns the trimmed group string into the text that is placed
            ' verbatim inside the IN (...) list below.
            strProjektGruppenID = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        ' An empty ID list skips the query and only empties the list box.
        If strProjektGruppenID <> "" Then

            SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            SqlString += "FirmaID = " & CStr(gFirma) & " and Code In (" & strProjektGruppenID & ") Order By Code"

            'Connection aufbauen und öffnen
            Connect.ConnectionString = myConnectionString
            ' Open is called outside the Try, so a connection failure reaches the caller instead
            ' of this message box.
            Connect.Open()

            'SQL-Kommandos ausführen
            Try
                Befehl.Connection = Connect
                Befehl.CommandText = SqlString
                Ergebnismenge = Befehl.ExecuteReader()
                LbProjektGruppen.Items.Clear()
                Do While Ergebnismenge.Read()
                    ' Each list item is the code, a tab and the description.
                    ' ProjektGruppenZuString later reads this same list box by character position.
                    strItem = Ergebnismenge.GetString(1)
                    strItem += vbTab
                    strItem += Ergebnismenge.GetString(2)
                    LbProjektGruppen.Items.Add(strItem)
                Loop
                Ergebnismenge.Close()

            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Finally
                'Connection wieder schliessen
                Connect.Close()
            End Try

        Else
            LbProjektGruppen.Items.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the positional group string from LbProjektGruppen, starting from
    ''' LeereProjektgruppe. The first two characters of an item give a 1-based position and the
    ''' third gives the character placed there. For example, "05X…" yields Left(base,4) &amp; "X"
    ''' &amp; Right(base,35), which assumes a base 40 characters long.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim y As Integer
        Dim strProjektgruppenBase As String
        Dim strTemp As String

        strProjektgruppenBase = LeereProjektgruppe()
        y = 0
        strTemp = ""

        For x As Integer = 0 To LbProjektGruppen.Items.Count - 1
            ' An empty item leaves y and strTemp unchanged, so the replacement below repeats the
            ' previous item's write.
            If Not LbProjektGruppen.Items(x) = "" Then
                y = CInt(Strings.Left(CStr(LbProjektGruppen.Items(x)), 2))
                strTemp = Mid(CStr(LbProjektGruppen.Items(x)), 3, 1)
            End If
            strProjektgruppenBase = Strings.Left(strProjektgruppenBase, y - 1) & strTemp & Strings.Right(strProjektgruppenBase, 40 - y)
        Next
        Return strProjektgruppenBase
    End Function
#End Region

#Region "Daten speichern"
    ''' <summary>
    ''' Replaces the project's service links: it deletes every mProjekteLeistungen row of
    ''' intProjekteId and gFirma, then inserts one row per resolvable list item on the same
    ''' connection. Returns False if any statement failed.
    ''' </summary>
    Public Function DatenLeistungenSpeichern() As Boolean
        Dim bolOk As Boolean = True
        Dim strSql As String
        ' One timestamp is taken for all inserted rows and is handed as text to the DateTime
        ' parameter.
        Dim strJetzt As String = CStr(Now)
        Dim x As Integer
        Dim strParFirma, strParProjekt, strParLeistung, strParUser, strParDatum As String
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim intLeistungNr As Integer
        Dim intLeistungenId As Integer

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'Alte Leistungen löschen
        strSql = "DELETE FROM mProjekteLeistungen Where ProjekteId = " & CStr(intProjekteId)
        ' The inserts still run when this delete fails. bolOk records the failure and no
        ' transaction spans the statements.
        strSql = strSql & " And FirmaId = " & CStr(gFirma)

        Try
            Befehl.Connection = Connect
            Befehl.CommandText = strSql
            Befehl.ExecuteNonQuery()
        Catch ex As SqlException
            MsgBox("Fehler beim Löschen der alten " & gProjektBezeichnungEW & ": " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            bolOk = False
        End Try

        'Leistungen neu speichern
        If LbProjektLeistungen.Items.Count > 0 Then
            For x = 0 To LbProjektLeistungen.Items.Count - 1
                If Not LbProjektLeistungen.Items(x) = "" Then
                    Try
                        ' The first six characters of an item are the service number. A
                        ' non-numeric prefix makes CInt throw, and the number becomes 0.
                        intLeistungNr = CInt(Strings.Left(CStr(LbProjektLeistungen.Items(x)), 6))
                    Catch ex As FormatException
                        intLeistungNr = 0
                    Catch ex As InvalidCastException
                        intLeistungNr = 0
                    End Try

                    ' Only items that resolve to an id greater than 0 are inserted. Other items
                    ' are skipped without a message.
                    intLeistungenId = LeistungenIdLesen(intLeistungNr)
                    If intLeistungenId > 0 Then
                        ' The same SqlCommand keeps collecting parameters across iterations and
                        ' its collection is never cleared, so each row's names carry the index x,
                        ' for example @FirmaId3 for item 3, to stay unique.
                        strParFirma = "@FirmaId" & CStr(x)
                        strParProjekt = "@ProjketeId" & CStr(x)
                        strParLeistung = "@LeistungenId" & CStr(x)
                        strParUser = "@UpdatedBy" & CStr(x)
                        strParDatum = "@UpdatedDate" & CStr(x)

                        strSql = "Insert Into mProjekteLeistungen (FirmaId,ProjekteId,LeistungenId,UpdatedBy,UpdatedDate) "
                        strSql = strSql & " Values (" & strParFirma & ", " & strParProjekt & ", " & strParLeistung & ", " & strParUser & ", " & strParDatum & ") "

                        Try
                            Befehl.Connection = Connect
                            Befehl.CommandText = strSql
                            Befehl.Parameters.Add(strParFirma, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            Befehl.Parameters.Add(strParProjekt, SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                            Befehl.Parameters.Add(strParLeistung, SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                            Befehl.Parameters.Add(strParUser, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            Befehl.Parameters.Add(strParDatum, SqlDbType.DateTime, 8, "UpdatedDate").Value = strJetzt
                            Befehl.ExecuteNonQuery()
                        Catch ex As SqlException
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                            bolOk = False
                        End Try
                    End If
                End If
            Next
        End If

        'Connection wieder schliessen
        Connect.Close()

        ' True only if the delete and every attempted insert succeeded. Rows inserted before a
        ' failure remain stored.
        DatenLeistungenSpeichern = bolOk
    End Function

    ''' <summary>
    ''' Replaces the project's employee links in the same way: it deletes all mProjekteMitarbeiter
    ''' rows of intProjekteId and gFirma, then inserts one row per list item that resolves to an
    ''' employee id.
    ''' </summary>
    Public Function DatenMitarbeiterSpeichern() As Boolean
        Dim bolOk As Boolean = True
        Dim strSql As String
        Dim strJetzt As String = CStr(Now)
        Dim x As Integer
        Dim strParFirma, strParProjekt, strParMitarbeiter, strParUser, strParDatum As String
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim intMitarbeiterId As Integer
        Dim arrTeile() As String

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'Alte Mitarbeiter löschen
        strSql = "DELETE FROM mProjekteMitarbeiter Where ProjekteId = " & CStr(intProjekteId)
        strSql = strSql & " And FirmaId = " & CStr(gFirma)

        Try
            Befehl.Connection = Connect
            Befehl.CommandText = strSql
            Befehl.ExecuteNonQuery()
        Catch ex As SqlException
            MsgBox("Fehler beim Löschen der alten Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            bolOk = False
        End Try

        'Mitarbeiter neu speichern
        If LbProjektMitarbeiter.Items.Count > 0 Then
            For x = 0 To LbProjektMitarbeiter.Items.Count - 1
                If Not LbProjektMitarbeiter.Items(x) = "" Then
                    Try
                        ' The text before the first tab is the employee short code that
                        ' MitarbeiterIdLesen resolves.
                        arrTeile = Split(CStr(LbProjektMitarbeiter.Items(x)), vbTab)
                    Catch ex As FormatException
                        arrTeile = New String(1) {}
                        arrTeile(0) = ""
                    End Try

                    intMitarbeiterId = MitarbeiterIdLesen(arrTeile(0))
                    If intMitarbeiterId > 0 Then
                        ' The index suffix keeps parameter names unique on the reused SqlCommand,
                        ' just as in DatenLeistungenSpeichern.
                        strParFirma = "@FirmaId" & CStr(x)
                        strParProjekt = "@ProjketeId" & CStr(x)
                        strParMitarbeiter = "@MitarbeiterId" & CStr(x)
                        strParUser = "@UpdatedBy" & CStr(x)
                        strParDatum = "@UpdatedDate" & CStr(x)

                        strSql = "Insert Into mProjekteMitarbeiter (FirmaId,ProjekteId,MitarbeiterId,UpdatedBy,UpdatedDate) "
                        strSql = strSql & " Values (" & strParFirma & ", " & strParProjekt & ", " & strParMitarbeiter & ", " & strParUser & ", " & strParDatum & ") "

                        Try
                            Befehl.Connection = Connect
                            Befehl.CommandText = strSql
                            Befehl.Parameters.Add(strParFirma, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            Befehl.Parameters.Add(strParProjekt, SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                            Befehl.Parameters.Add(strParMitarbeiter, SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                            Befehl.Parameters.Add(strParUser, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            Befehl.Parameters.Add(strParDatum, SqlDbType.DateTime, 8, "UpdatedDate").Value = strJetzt
                            Befehl.ExecuteNonQuery()
                        Catch ex As SqlException
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                            bolOk = False
                        End Try
                    End If
                End If
            Next
        End If

        'Connection wieder schliessen
        Connect.Close()

        ' False if the delete or any insert raised a SqlException.
        DatenMitarbeiterSpeichern = bolOk
    End Function

    ''' <summary>
    ''' Checks the page-one input before saving and normalises several fields on the way. It returns
    ''' False only for a missing code, a missing number while gProjektNrAktiv is set, or a missing
    ''' address, and only the first of these messages is shown.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim bolOk As Boolean = True
        Dim bolGesperrt As Boolean

        If TxtProCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Bezeichnung erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOk = False
        ElseIf TxtProNr.Text.Trim.Length = 0 And gProjektNrAktiv Then
            MsgBox("Bitte " & gProjektBezeichnungEZ & "-Nr erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOk = False
        ElseIf intAdressenId = 0 Then
            MsgBox("Bitte Adresse wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOk = False
        End If

        ' A blank amount becomes "0.00", so the CDbl conversion below has a value to work with.
        If TxtAnsatzBetrag.Text.Trim = "" Then
            TxtAnsatzBetrag.Text = "0.00"
        End If

        ' A positive amount forces CmbAnsatz to "9", but only when the required fields passed.
        If bolOk AndAlso CDbl(FncRemoveFormatControl(TxtAnsatzBetrag.Text)) > 0 Then
            CmbAnsatz.Text = "9"
        End If

        TxtProCode.Text = FncText(TxtProCode.Text)
        TxtProNr.Text = FncText(TxtProNr.Text)

        ' A new project (intProjekteId 0) counts as already locked, so the lock checks below are
        ' skipped for it.
        If intProjekteId > 0 Then
            bolGesperrt = ProjektGesperrt(intProjekteId)
        Else
            bolGesperrt = True
        End If

        ' The checks run only when the box is ticked for a project that is not yet locked. When
        ' they fail they untick the box but leave the result True, so the save goes on without the
        ' lock.
        If CbProjektGesperrt.Checked And Not bolGesperrt Then
            ' The company setting decides whether open services block locking. When it is set,
            ' open services do not untick the box.
            bolProjekteSperrenMitOffenenLeistungen = LesenFirmadaten("ProjekteSperrenMitOffenenLeistungen")
            ' The project id is looked up again by the trimmed code rather than taken from
            ' intProjekteId.
            If OffeneLeistungenVorhanden(CStr(ProjekteIdLesen(TxtProCode.Text.Trim, False))) And Not bolProjekteSperrenMitOffenenLeistungen Then
                MsgBox(TxtProCode.Text & " hat noch offene Leistungen und kann nicht gesperrt werden!", MsgBoxStyle.Information, "SIEMI")
                CbProjektGesperrt.Checked = False
            End If
        End If

        ' Open Pendenzen block locking only when gSIEMI_Linie is above 1.
        If gSIEMI_Linie > 1 And CbProjektGesperrt.Checked And Not bolGesperrt AndAlso PendenzenOffene(CStr(ProjekteIdLesen(TxtProCode.Text.Trim, False))) Then
            MsgBox(TxtProCode.Text & " hat noch offene Pendenzen und kann nicht gesperrt werden!", MsgBoxStyle.Information, "SIEMI")
            CbProjektGesperrt.Checked = False
        End If

        DatenUeberpruefung = bolOk
    End Function
#End Region

#Region "Populate"
    ''' <summary>
    ''' Fills CmbAbteilung with a blank first entry followed by the company's departments. Column
    ''' index 2 of the SELECT * result supplies the text, so this depends on the table's column
    ''' order.
    ''' </summary>
    Private Sub PopulateAbteilung()
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim Ergebnismenge As SqlDataReader

        SqlString = "SELECT * from mAbteilung where FirmaId = " & CStr(gFirma)
        SqlString += " ORDER BY AbteilungName"

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'SQL-Kommandos ausführen
        Try
            Befehl.Connection = Connect
            Befehl.CommandText = SqlString
            Ergebnismenge = Befehl.ExecuteReader()
            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")
            Do While Ergebnismenge.Read()
                CmbAbteilung.Items.Add(Ergebnismenge.GetSqlString(2))
            Loop
            Ergebnismenge.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Connection wieder schliessen
        Connect.Close()
    End Sub

    ''' <summary>
    ''' Adds the choices "1" to "9999", which covers the "9" that DatenUeberpruefung may set. The
    ''' Short counter is large enough for this range.
    ''' </summary>
    Private Sub PopulateAnsatzNr()
        For intAnsatz As Short = 1 To 9999
            CmbAnsatz.Items.Add(CStr(intAnsatz))
        Next
    End Sub

    ''' <summary>
    ''' Fills CmbMitarbeiter with a blank entry followed by the company's employee short codes in
    ''' sorted order.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim Ergebnismenge As SqlDataReader

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = " & CStr(gFirma)
        SqlString += " ORDER BY Kurzzeichen"

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'SQL-Kommandos ausführen
        Try
            Befehl.Connection = Connect
            Befehl.CommandText = SqlString
            Ergebnismenge = Befehl.ExecuteReader()
            CmbMitarbeiter.Items.Clear()
            CmbMitarbeiter.Items.Add("")
            Do While Ergebnismenge.Read()
                CmbMitarbeiter.Items.Add(Ergebnismenge.GetSqlString(0))
            Loop
            Ergebnismenge.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Connection wieder schliessen
        Connect.Close()
    End Sub

    ''' <summary>
    ''' Puts gLeitWaehrung first, then the company's currencies whose WaehrungFlag is '0'. If such a
    ''' currency has the same code as gLeitWaehrung, it appears twice.
    ''' </summary>
    Private Sub PopulateWaehrung()
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim Ergebnismenge As SqlDataReader

        SqlString = "SELECT Code from mWaehrung where FirmaId = " & CStr(gFirma)
        SqlString += " And WaehrungFlag = '0'"
        SqlString += " ORDER BY Code"

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'SQL-Kommandos ausführen
        Try
            Befehl.Connection = Connect
            Befehl.CommandText = SqlString
            Ergebnismenge = Befehl.ExecuteReader()
            CmbWaehrung.Items.Clear()
            CmbWaehrung.Items.Add(gLeitWaehrung)
            Do While Ergebnismenge.Read()
                CmbWaehrung.Items.Add(Ergebnismenge.GetSqlString(0))
            Loop
            Ergebnismenge.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Connection wieder schliessen
        Connect.Close()
    End Sub

    ''' <summary>
    ''' Fills CmbLeistungenGruppen with a blank entry and every service group name. Unlike the other
    ''' lists, this query is not filtered by FirmaId.
    ''' </summary>
    Private Sub PopulateLstGruppen()
        Dim Connect As New SqlConnection
        Dim Befehl As New SqlCommand
        Dim Ergebnismenge As SqlDataReader

        SqlString = "SELECT Bezeichnung from mLeistungenGruppen"
        SqlString += " ORDER BY Bezeichnung"

        'Connection aufbauen und öffnen
        Connect.ConnectionString = myConnectionString
        Connect.Open()

        'SQL-Kommandos ausführen
        Try
            Befehl.Connection = Connect
            Befehl.CommandText = SqlString
            Ergebnismenge = Befehl.ExecuteReader()
            CmbLeistungenGruppen.Items.Clear()
            CmbLeistungenGruppen.Items.Add("")
            Do While Ergebnismenge.Read()
                CmbLeistungenGruppen.Items.Add(Ergebnismenge.GetSqlString(0))
            Loop
            Ergebnismenge.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Connection wieder schliessen
        Connect.Close()
    End Sub
#End Region

End Class
