' Moves report rows in mRapporte from one project to another. The rows are filtered by a range of
' staff short codes, a range of service codes, a date range, an optional year and a billing kind
' picked by radio button. On load the form sets its captions and decides whether the
' project-number combos take part. It then fills the from/to combo pairs from mProjekte,
' mMitarbeiter and mLeistungen, limited to gFirma. BtnOK_Click asks twice, resolves both project
' ids and gathers matching staff and service ids into comma lists, then updates each matching
' report row. The Leave, KeyUp and MouseClick handlers keep entries valid and steer the
' date-segment selection, sharing intLastField between them.
Imports branevo.SIEMI2023.Common

Public Class FrmRapProAnp
    ''' <summary>
    ''' Scratch SQL text shared by PopulateMitarbeiter and PopulateLeistungen; each overwrites it
    ''' before use, so it carries nothing from one call to the next.
    ''' </summary>
    Dim SQLString As String
    ''' <summary>
    ''' TabIndex of the field most recently left or clicked, written by the Leave handlers and the
    ''' date MouseClick handlers. A date MouseClick compares it with its own TabIndex to tell a
    ''' first click into the field from a later click inside it. It starts at 0.
    ''' </summary>
    Private intLastField As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets captions, colours and tab order first, then fills the combos; the project combos are
    ''' filled before the staff and service combos.
    ''' </summary>
    Private Sub FrmRapLstAnp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Rapporte - " & gProjektBezeichnungEW & "daten verschieben "
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "nach " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "nach " & gProjektBezeichnungEW & "-Nr."
        ' With project numbers active, the number combos are shown and placed early in the tab
        ' order (8 and 10), and LblVonProNr gets the highlight colour. Otherwise they are hidden,
        ' pushed to 108 and 110, and LblVonPro is highlighted instead.
        If gProjektNrAktiv Then
            CmbVonProNr.TabIndex = 8
            CmbNachProNr.TabIndex = 10
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbNachProNr.Visible = True
            ' This highlight is state, not only looks: BtnOK_Click compares LblVonProNr.ForeColor
            ' with this same colour to choose whether its questions name project numbers or codes,
            ' and the two label Click handlers move the highlight between the labels.
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonProNr.Focus()
        Else
            CmbVonProNr.TabIndex = 108
            CmbNachProNr.TabIndex = 110
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbNachProNr.Visible = False
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If
        ' The four array entries are passed in Color.FromArgb order: alpha, red, green, blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' The date range starts at gBeginnGeschaeftsJahr; DtpBisDat keeps whatever value it
        ' already holds.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        ' When gRapportJahr is 0 the year box and its label are hidden; BtnOK_Click adds the Jahr
        ' condition only when TxtJahr holds non-blank text.
        If gRapportJahr = 0 Then
            Me.TxtJahr.Visible = False
            LbRapJahr.Visible = False
        Else
            LbRapJahr.Text = gRapportZusatz
        End If
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateLeistungen()
    End Sub

    Private Sub FrmRapLstAnp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    ''' <summary>
    ''' Loads the company's projects into DsVonProjekt1 through SqlDataAdapter1 and binds both the
    ''' source code combo and the source number combo to that one DataSet. Both lists therefore
    ''' carry the same rows, which SetVonProjekteCodeItem and SetVonProjekteNummerItem rely on when
    ''' matching by DataValue. The first row is preselected when any were loaded. SQL errors are
    ''' shown in a message box, and the connection is closed in Finally.
    ''' </summary>
    Public Sub PopulateVonProjekteCode()
        Try
            Dim strSql As String = "SELECT ProjekteCode, ProjekteNummer, " &
                                   "ProjekteId, FirmaId FROM mProjekte WHERE"
            strSql = strSql & " FirmaId= @FirmaId "
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = strSql
            ' @FirmaId limits the list to gFirma, the same filter used by the staff and service
            ' lists.
            SqlDataAdapter1.SelectCommand.Parameters.Add _
            ("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            ' The DataSet is cleared so that rows from an earlier call are not kept next to the
            ' new ones.
            DsVonProjekt1.Clear()
            ' The connection is closed before Fill so the reader opened above no longer holds it;
            ' Fill opens and closes a closed connection by itself.
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsVonProjekt1)
            ' Both combos share one DataSet; which column each shows and which it reports as
            ' DataValue is configured outside this code.
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1
            If CmbVonPro.Items.Count > 0 Then
                CmbVonPro.SelectedIndex = 0
                CmbVonProNr.SelectedIndex = 0
            End If
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            SqlConnection1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Target-side copy of PopulateVonProjekteCode, using SqlDataAdapter2 and DsBisProjekt1 on the
    ''' same SqlConnection1, with the same query and the same gFirma filter.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        Try
            Dim strSql As String = "SELECT ProjekteCode, ProjekteNummer, " &
                                   "ProjekteId, FirmaId FROM mProjekte WHERE"
            strSql = strSql & " FirmaId= @FirmaId "
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = strSql
            SqlDataAdapter2.SelectCommand.Parameters.Add _
            ("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()

            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            CmbNachPro.DataSource = DsBisProjekt1
            CmbNachProNr.DataSource = DsBisProjekt1
            ' Preselects the first target project, so source and target start on the same row
            ' until one of them is changed; BtnOK_Click refuses to run while both resolve to the
            ' same id.
            If CmbVonPro.Items.Count > 0 Then
                CmbNachPro.SelectedIndex = 0
                CmbNachProNr.SelectedIndex = 0
            End If
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the company's staff short codes and adds each one to both staff combos. "From" is set
    ''' to the first entry and "to" to the last, so by default the range covers every listed person.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        ' -----------------------------------------------------------------------------------------
        ' Lädt die Dropdownlist mit Daten
        ' -----------------------------------------------------------------------------------------
        Dim pConn As New SqlClient.SqlConnection
        Dim pCmd As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        SQLString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        ' Sorting matters because BtnOK_Click selects staff with Kurzzeichen >= from and <= to;
        ' listing in sorted order lets the two combos describe a contiguous range.
        SQLString += " ORDER BY Kurzzeichen"
        pConn.ConnectionString = myConnectionString
        pConn.Open()

        Try
            pCmd.Connection = pConn
            pCmd.CommandText = SQLString
            pCmd.Parameters.Add _
                ("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = pCmd.ExecuteReader()
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            While myReader.Read()
                CmbVonMit.Items.Add(myReader.GetString(0))
                CmbBisMit.Items.Add(myReader.GetString(0))
            End While
            myReader.Close()
        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message)
        End Try
        pConn.Close()
        If CmbVonMit.Items.Count > 0 Then CmbVonMit.SelectedIndex = 0
        ' With 5 entries this selects index 4; with none, Count - 1 is -1, which leaves the combo
        ' without a selection.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Fills both service combos with entries of the form "code - description". For example, code
    ''' 120 with description Beratung becomes "120 - Beratung", and a NULL code becomes "000000 - ".
    ''' LstAnz counts the entries added, and it is used to preselect the last one.
    ''' </summary>
    Private Sub PopulateLeistungen()
        ' -----------------------------------------------------------------------------------------
        ' Lädt die Dropdownlist mit Daten
        ' -----------------------------------------------------------------------------------------
        Dim pConn As New SqlClient.SqlConnection
        Dim pCmd As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        Dim strBez As String
        Dim LstAnz As Integer = 0

        pConn.ConnectionString = myConnectionString
        pConn.Open()

        SQLString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SQLString += " ORDER BY LeistungenCode asc"
        Try
            pCmd.Connection = pConn
            pCmd.CommandText = SQLString
            pCmd.Parameters.Add _
                ("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = pCmd.ExecuteReader()
            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            While myReader.Read()
                ' The label layout is a contract with BtnOK_Click, which reads the code back with
                ' Left(text, 6).Split("-")(0). For "120 - Beratung", the first six characters are
                ' "120 - ", which splits to "120 ", and CInt gives 120.
                If myReader.IsDBNull(0) Then
                    strBez = "000000 - "
                Else
                    strBez = CStr(myReader.GetInt32(0)) & " - "
                End If
                If Not myReader.IsDBNull(1) Then
                    strBez += myReader.GetString(1)
                End If
                If strBez.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strBez)
                    CmbBisLst.Items.Add(strBez)
                    LstAnz += 1
                End If
            End While
            myReader.Close()
        Catch myException As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message)
        End Try
        pConn.Close()
        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        ' LstAnz rises with every Add, so it equals the item count; with no entries the index
        ' becomes -1 and nothing is selected.
        CmbBisLst.SelectedIndex = LstAnz - 1
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a summary of the chosen criteria and asks twice. It then opens one connection and
    ''' resolves the source and target project ids. Next it collects staff ids and service ids in
    ''' range, selects the ids of the matching report rows and issues one UPDATE per row to set its
    ''' ProjekteId to the target. Every step that hits a SQL error shows a message and leaves the
    ''' sub.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strMsg As String = "Wollen Sie die Rapporte der "
        strMsg += "Mitarbeiter  " & CmbVonMit.Text & "  bis  " & CmbBisMit.Text & vbCrLf
        strMsg += "von Leistungscode " & CmbVonLst.Text & vbCrLf
        strMsg += "bis Leistungscode " & CmbBisLst.Text & vbCrLf
        strMsg += "im Zeitbereich  " & CStr(DtpVonDat.Value) & "  bis  " & CStr(DtpBisDat.Value) & vbCrLf
        If TxtJahr.Text.Trim.Length > 0 Then
            strMsg += "und " & gRapportZusatz & " " & TxtJahr.Text & vbCrLf
        End If
        strMsg += vbCrLf & "von "
        ' The test picks wording only: project numbers when LblVonProNr carries the highlight and
        ' both number combos have text, otherwise project codes. The ids used later always come
        ' from the code combos' text.
        If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbNachProNr.Text.Trim.Length > 0 Then
            strMsg += gProjektBezeichnungEZ & "-Nr. " & CmbVonProNr.Text & "  nach " & CmbNachProNr.Text
        Else
            strMsg += gProjektBezeichnungMZ & " " & CmbVonPro.Text & " nach " & CmbNachPro.Text
        End If
        strMsg += " verschieben?" & vbCrLf

        ' Answering No to this first question ends the sub without any message.
        If MsgBox(strMsg, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
            strMsg = "Bitte bestätigen Sie das Verschieben der Leistungen von " & vbCrLf
            If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbNachProNr.Text.Trim.Length > 0 Then
                strMsg += gProjektBezeichnungEZ & "-Nr. " & CmbVonProNr.Text & "  nach " & CmbNachProNr.Text
            Else
                strMsg += gProjektBezeichnungMZ & " " & CmbVonPro.Text & " nach " & CmbNachPro.Text
            End If
            ' Answering No to this second confirmation shows the "Keine Daten" message from the
            ' matching Else further down.
            If MsgBox(strMsg, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                Cursor.Current = Cursors.AppStarting
                '______________________________________________________________________________
                '                        Kriterien bestimmen
                '______________________________________________________________________________

                'Connection zur Datenbank öffnen.
                Using mySqlConn As New SqlClient.SqlConnection
                mySqlConn.ConnectionString = myConnectionString
                mySqlConn.Open()
                ' The code treats a returned 0 as "no project found" for the text in the combo.
                Dim vonProId As Integer = ProjekteIdLesen(CmbVonPro.Text, False)
                Dim nachProId As Integer = ProjekteIdLesen(CmbNachPro.Text, False)
                If vonProId = 0 Or nachProId = 0 Then
                    MsgBox("Bitte zuerst von/nach " & gProjektBezeichnungEW & " wählen!",
                           MsgBoxStyle.Exclamation, "SIEMI")
                    Exit Sub
                End If
                ' With identical ids nothing would change, so the sub stops before any query.
                If vonProId = nachProId Then
                    MsgBox("Von / nach " & gProjektBezeichnungEW & " sind identisch. " &
                           "Keine Rapporte verschoben!",
                           MsgBoxStyle.Exclamation, "SIEMI")
                    Exit Sub
                End If
                ' This single command object serves every later step: staff, services, the
                ' report-id select and each UPDATE. Only CommandText, Connection and CommandType
                ' are set again each time. Its Parameters collection is never cleared, so later
                ' steps still carry the earlier parameters, and any new parameter name must differ
                ' from all names already added.
                Dim MkaSelect As New SqlClient.SqlCommand
                strMsg = "SELECT MitarbeiterId FROM mMitarbeiter "
                ' The staff range is inclusive at both ends and compared as text by the database
                ' collation. For example, from AB to CD takes in AC and BZ.
                strMsg += " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
                Dim myMkaRdr As SqlClient.SqlDataReader
                Dim strMitarbeiterId As String
                Try
                    MkaSelect.CommandText = strMsg
                    MkaSelect.Connection = mySqlConn
                    MkaSelect.CommandType = CommandType.Text
                    MkaSelect.Parameters.Add _
                    ("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
                    MkaSelect.Parameters.Add _
                    ("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
                    myMkaRdr = MkaSelect.ExecuteReader
                    ' Ids are joined into a list for an IN clause. For example, ids 3, 7 and 12
                    ' give "3,7,12,", which is trimmed to "3,7,12". With no matching row the list
                    ' stays empty, and the update block is skipped.
                    strMitarbeiterId = ""
                    With myMkaRdr
                        While .Read
                            If Not .IsDBNull(0) Then
                                strMitarbeiterId += .GetInt32(0) & ","
                            End If
                        End While
                    End With
                    ' The shortest filled list is one digit plus a comma, length 2, so this trims
                    ' the trailing comma whenever at least one id was read.
                    If strMitarbeiterId.Length > 1 Then
                        strMitarbeiterId = Strings.Left(strMitarbeiterId, (strMitarbeiterId.Length - 1))
                    End If
                    MkaSelect.Dispose()
                    myMkaRdr.Close()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message,
                            MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                ' The service codes are parsed back from the combo text (see PopulateLeistungen);
                ' a combo with no selection counts as code 0.
                Dim vonLstCd, bisLstCd As Integer
                If CmbVonLst.SelectedIndex >= 0 Then
                    vonLstCd = CInt(Strings.Left(CmbVonLst.Text, 6).Split("-"c)(0))
                Else
                    vonLstCd = 0
                End If
                If CmbBisLst.SelectedIndex >= 0 Then
                    bisLstCd = CInt(Strings.Left(CmbBisLst.Text, 6).Split("-"c)(0))
                Else
                    bisLstCd = 0
                End If
                strMsg = "SELECT LeistungenId FROM mLeistungen "
                ' The bounds are ordered so that the lower code comes first. For example, from 300
                ' to 120 yields LeistungenCode >= 120 AND <= 300. Equal codes take the Else branch
                ' and select that one code.
                If vonLstCd < bisLstCd Then
                    strMsg += " WHERE LeistungenCode >= @vonLst AND "
                    strMsg += " LeistungenCode <= @bisLst "
                Else
                    strMsg += " WHERE LeistungenCode >= @bisLst AND "
                    strMsg += " LeistungenCode <= @vonLst "
                End If
                Dim myMkaSel As SqlClient.SqlDataReader
                Dim strLeistungenId As String
                Try
                    MkaSelect.CommandText = strMsg
                    MkaSelect.Connection = mySqlConn
                    MkaSelect.CommandType = CommandType.Text
                    MkaSelect.Parameters.Add _
                    ("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = vonLstCd
                    MkaSelect.Parameters.Add _
                    ("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = bisLstCd
                    myMkaSel = MkaSelect.ExecuteReader
                    strLeistungenId = ""
                    With myMkaSel
                        While .Read
                            If Not .IsDBNull(0) Then
                                strLeistungenId += .GetInt32(0) & ","
                            End If
                        End While
                    End With
                    If strLeistungenId.Length > 1 Then
                        strLeistungenId = Strings.Left(strLeistungenId, (strLeistungenId.Length - 1))
                    End If
                    MkaSelect.Dispose()
                    myMkaSel.Close()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message,
                            MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                ' When either id list is empty, no report is touched and no message is shown; the
                ' Using block simply ends.
                If strMitarbeiterId.Length > 0 And strLeistungenId.Length > 0 And vonProId > 0 Then
                    '______________________________________________________________________________
                    '                        Rapporte anpassen
                    '______________________________________________________________________________
                    Dim strRapIdSelect, strUpdate, strDatNow As String
                    ' The id lists and vonProId are integers read from the database and are
                    ' concatenated into the SQL text; the year and the dates come from user input
                    ' and travel as parameters.
                    strRapIdSelect = "select RapporteId from mRapporte where "
                    ' The checked radio button picks the FakturenArt value: 0 for RbOffene, 8 for
                    ' RbAufgaben and 9 for RbBudget.
                    If RbOffene.Checked Then
                        strRapIdSelect += " FakturenArt = 0"
                    ElseIf RbAufgaben.Checked Then
                        strRapIdSelect += " FakturenArt = 8"
                    ElseIf RbBudget.Checked Then
                        strRapIdSelect += " FakturenArt = 9"
                    End If
                    strRapIdSelect += " and ProjekteId = " & vonProId
                    strRapIdSelect += " and MitarbeiterId in (" & strMitarbeiterId & ")"
                    strRapIdSelect += " and LeistungenId in (" & strLeistungenId & ")"
                    If TxtJahr.Text.Trim.Length > 0 Then
                        strRapIdSelect += " and Jahr = @Jahr"
                        MkaSelect.Parameters.Add("@Jahr", SqlDbType.VarChar, 4).Value = TxtJahr.Text.Trim
                    End If
                    ' Inclusive range that takes the picker values as they are, time of day
                    ' included.
                    strRapIdSelect += " and (mRapporte.RapporteDatum >= @vonDat and mRapporte.RapporteDatum <= @bisDat) "
                    MkaSelect.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = DtpVonDat.Value
                    MkaSelect.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = DtpBisDat.Value

                    ' The id array is kept one slot longer than the number of ids read. After ids
                    ' 41 and 57 it holds (41, 57, 0), so UBound is 2, and the update loop running
                    ' from 0 to UBound - 1 visits exactly the two ids.
                    Dim intAnzZeile As Integer = 0
                    Dim intAnzFakten() As Integer
                    ReDim Preserve intAnzFakten(intAnzZeile)
                    intAnzFakten(0) = 0
                    Try
                        MkaSelect.CommandText = strRapIdSelect
                        MkaSelect.Connection = mySqlConn
                        MkaSelect.CommandType = CommandType.Text
                        myMkaSel = MkaSelect.ExecuteReader()
                        While myMkaSel.Read
                            If Not myMkaSel.IsDBNull(0) Then
                                ReDim Preserve intAnzFakten(intAnzZeile + 1)
                                ' The reader value is an Object and is converted to Integer
                                ' implicitly on assignment.
                                intAnzFakten(intAnzZeile) = myMkaSel(0)
                                intAnzZeile += 1
                            End If
                        End While
                        MkaSelect.Dispose()
                        myMkaSel.Close()
                    Catch ex As SqlClient.SqlException
                        MsgBox("Fehler beim Einlesen der Rapporte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        Exit Sub
                    End Try
                    ' One timestamp is taken for the whole batch, so every updated row gets the
                    ' same UpdatedDate, written as CStr(Now) text in the current culture.
                    strDatNow = CStr(Now)
                    If intAnzZeile > 0 Then
                        ' Runs one UPDATE per report id, with no transaction. A SQL error shows a
                        ' message and stops the loop, and rows updated before that point keep
                        ' their new project.
                        For intAnzFa As Integer = 0 To UBound(intAnzFakten) - 1
                            strUpdate = "Update mRapporte set ProjekteId = " & nachProId & ", "
                            strUpdate += " UpdatedBy = " & gUserId & ","
                            strUpdate += " UpdatedDate = '" & strDatNow & "'"
                            strUpdate += " Where RapporteId =" & intAnzFakten(intAnzFa)
                            Try
                                MkaSelect.CommandText = strUpdate
                                MkaSelect.Connection = mySqlConn
                                MkaSelect.CommandType = CommandType.Text
                                MkaSelect.ExecuteNonQuery()
                            Catch ex As SqlClient.SqlException
                                MsgBox("Fehler beim Anpassen der Rapporte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                Exit Sub
                            End Try
                            MkaSelect.Dispose()
                        Next
                        MsgBox(gProjektBezeichnungEW & " angepasst!", MsgBoxStyle.Information, "SIEMI!")
                    Else
                        MsgBox("Keine Rapporte mit diesen Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    End If
                End If
                End Using
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI Fehlermeldung!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only reacts while this combo has focus. Selections set in code by the sync helpers land on
    ''' combos that are not focused, so they do not trigger further handlers. Afterwards the target
    ''' pair jumps to the same row indexes, so the target follows the source.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem()
            ' Source and target lists are filled by the same query text, so the same index is
            ' meant to point at the same project on both sides.
            CmbNachPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbNachProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Same as the handler above, but driven from the number combo: first the source code combo is
    ''' synced, then the target pair is copied.
    ''' </summary>
    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            CmbNachPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbNachProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' A change on the target side syncs only the target number combo; the source stays as it is.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachPro.SelectionChanged
        If CmbNachPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachProNr.SelectionChanged
        If CmbNachProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    ''' <summary>
    ''' sender is Object, so SelectAll is bound late at run time on whatever control raised Enter.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter, DtpBisDat.Enter
        sender.SelectAll()
    End Sub

    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtJahr.Leave, DtpVonDat.Leave, DtpBisDat.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Switches to code mode, but only when LblVonPro is still plain ControlText. The highlight
    ''' moves to LblVonPro, and the number combos move to the end of the tab order (102, 103).
    ''' BtnOK_Click then words its questions with project codes.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 102
            CmbNachProNr.TabIndex = 103
        End If
    End Sub

    ''' <summary>
    ''' Switches to number mode, the reverse of LblVonPro_Click: LblVonProNr is highlighted and the
    ''' number combos move to tab positions 2 and 3.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 2
            CmbNachProNr.TabIndex = 3
        End If
    End Sub

    ''' <summary>
    ''' Three cases on leaving the combo. With empty text and a non-empty list, a message is shown
    ''' and the first project is selected. Text that matches no item (SelectedIndex &lt; 0) gets a
    ''' message and is left as typed. A match replaces the typed text with the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
            CmbVonPro.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Like CmbVonPro_Leave, but empty or unknown text is reset to the source combo's index, so the
    ''' target falls back to the source project.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachPro.Leave
        If CmbNachPro.Text Is "" Then
            If CmbNachPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbNachPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        ElseIf CmbNachPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbNachPro.SelectedIndex = CmbVonPro.SelectedIndex
        Else
            CmbNachPro.Text = CmbNachPro.Items(CmbNachPro.SelectedIndex).DisplayText
            CmbNachPro.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Source number combo. Unknown typed text only gets a message. An empty entry without a
    ''' selection gets a message, and the first number is then selected.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Target number combo. Unknown text is reset to the source number's index, while an empty
    ''' entry without a selection falls back to the last number.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachProNr.Leave
        If CmbNachProNr.Text.Length > 0 Then
            If CmbNachProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbNachProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbNachProNr.Text = CmbNachProNr.Items(CmbNachProNr.SelectedIndex).DisplayText
                CmbNachProNr.Refresh()
            End If
        Else
            If CmbNachProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbNachProNr.Items.Count > 0 Then
                    CmbNachProNr.SelectedIndex = CmbNachProNr.Items.Count - 1
                End If
            Else
                CmbNachProNr.Text = CmbNachProNr.Items(CmbNachProNr.SelectedIndex).DisplayText
                CmbNachProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text falls back to the first staff member; unknown text only gets a message; a match
    ''' is normalised to the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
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
    ''' Empty text copies the "from" index, which makes a range of a single person.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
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
    ''' Empty text falls back to the first service code, matching the default set in
    ''' PopulateLeistungen.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' Empty text falls back to the last service code, matching the default set in
                ' PopulateLeistungen.
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' The date handlers assume ten characters of text in three segments: two digits at positions
    ''' 0–1, two at 3–4 and four at 6–9, with separators at 2 and 5. Entering the field selects the
    ''' first segment.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' A value that IsDate rejects is reset to gBeginnGeschaeftsJahr; focus returns to the field
    ''' and a beep sounds.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' The arrow keys move between segments and wrap around: Left at position 0 selects the year
    ''' from position 6, and Right at position 10 goes back to the first segment. Right landing on 3
    ''' or 6 widens the selection to the month or year. Any other key advances automatically once a
    ''' segment has been typed: caret at 2 jumps to 3, and caret at 5 jumps to the year.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If (DtpVonDat.SelectionStart = 0) Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If (DtpVonDat.SelectionStart = 10) Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpVonDat.SelectionStart = 3) Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpVonDat.SelectionStart = 6) Then
                DtpVonDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            If (DtpVonDat.SelectionStart) = 0 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            End If
            If (DtpVonDat.SelectionStart = 2) Then
                ' Mid is 1-based, so Mid(text, 1, 1) is the character at position 0 and Mid(text,
                ' 4, 1) is the character at position 3, the first digit of the middle segment.
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf (DtpVonDat.SelectionStart = 3) Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpVonDat.SelectionStart = 5) Then
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf (DtpVonDat.SelectionStart = 6) Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
                Exit Sub

            End If
        End If
    End Sub
    ''' <summary>
    ''' If this field was the last one left or clicked, the caret stays where the user clicked.
    ''' Otherwise the click is snapped to a segment: positions 0–2 select 0–1, 3–4 select 3–4, and 5
    ''' or more select 6–9. For example, a click at 4 selects the middle segment.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField = DtpVonDat.TabIndex Then
            Exit Sub
        End If
        If (DtpVonDat.SelectionStart = 0) Or (DtpVonDat.SelectionStart = 1) Or (DtpVonDat.SelectionStart = 2) Then
            DtpVonDat.SelectionStart = 0
            DtpVonDat.SelectionLength = 2
        ElseIf (DtpVonDat.SelectionStart = 2) Or (DtpVonDat.SelectionStart = 3) Or (DtpVonDat.SelectionStart = 4) Then
            DtpVonDat.SelectionStart = 3
            DtpVonDat.SelectionLength = 2
        ElseIf (DtpVonDat.SelectionStart) >= 5 Then
            DtpVonDat.SelectionStart = 6
            DtpVonDat.SelectionLength = 4
        End If
        ' Recording the field here means a second click inside it keeps the exact caret position.
        intLastField = DtpVonDat.TabIndex
    End Sub

    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid end date is reset to today, unlike the start date, which goes back to
    ''' gBeginnGeschaeftsJahr.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = DateTime.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub


    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp, applied to the end-date picker.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If (DtpBisDat.SelectionStart = 0) Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If (DtpBisDat.SelectionStart = 10) Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpBisDat.SelectionStart = 3) Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpBisDat.SelectionStart = 6) Then
                DtpBisDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            If (DtpBisDat.SelectionStart) = 0 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            End If
            If (DtpBisDat.SelectionStart = 2) Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf (DtpBisDat.SelectionStart = 3) Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf (DtpBisDat.SelectionStart = 5) Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf (DtpBisDat.SelectionStart = 6) Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
                Exit Sub

            End If
        End If
    End Sub
    ''' <summary>
    ''' Same segment snapping as DtpVonDat_MouseClick, using intLastField to skip snapping on repeat
    ''' clicks.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField = DtpBisDat.TabIndex Then
            Exit Sub
        End If
        If (DtpBisDat.SelectionStart = 0) Or (DtpBisDat.SelectionStart = 1) Or (DtpBisDat.SelectionStart = 2) Then
            DtpBisDat.SelectionStart = 0
            DtpBisDat.SelectionLength = 2
        ElseIf (DtpBisDat.SelectionStart = 2) Or (DtpBisDat.SelectionStart = 3) Or (DtpBisDat.SelectionStart = 4) Then
            DtpBisDat.SelectionStart = 3
            DtpBisDat.SelectionLength = 2
        ElseIf (DtpBisDat.SelectionStart) >= 5 Then
            DtpBisDat.SelectionStart = 6
            DtpBisDat.SelectionLength = 4
        End If
        intLastField = DtpBisDat.TabIndex
    End Sub

    ''' <summary>
    ''' Entering edit mode in any listed combo or in the year box selects its whole text, so typing
    ''' replaces it. The properties are bound late through sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.AfterEnterEditMode,
        CmbVonLst.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbNachPro.AfterEnterEditMode,
        CmbVonProNr.AfterEnterEditMode, CmbNachProNr.AfterEnterEditMode, TxtJahr.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Finds the entry in CmbVonPro whose DataValue equals that of the selected number item and
    ''' selects it. The search is linear from index 0 and has no end check, so it relies on both
    ''' combos sharing DsVonProjekt1 and holding the same values. For example, DataValue 17 against
    ''' items 5 and 17 stops at index 1.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        'Sub kann ohne Err.Handl. bleiben, da nur Focusänderung zum gleichen Item 
        If CmbVonProNr.SelectedItem Is Nothing Then Exit Sub
        Dim intValue As Integer = CmbVonProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        While CmbVonPro.Items(intIndex).DataValue <> intValue
            intIndex += 1
        End While
        CmbVonPro.SelectedItem = CmbVonPro.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Mirror of SetVonProjekteCodeItem: it matches the selected code item's DataValue in
    ''' CmbVonProNr.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        'Sub kann ohne Err.Handl. bleiben, da nur Focusänderung zum gleichen Item 
        If CmbVonPro.SelectedItem Is Nothing Then Exit Sub
        Dim intValue As Integer = CmbVonPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        While CmbVonProNr.Items(intIndex).DataValue <> intValue
            intIndex += 1
        End While
        CmbVonProNr.SelectedItem = CmbVonProNr.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Target-side sync from the number combo to the code combo; both are bound to DsBisProjekt1.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        'Sub kann ohne Err.Handl. bleiben, da nur Focusänderung zum gleichen Item 
        If CmbNachProNr.SelectedItem Is Nothing Then Exit Sub
        Dim intValue As Integer = CmbNachProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        While CmbNachPro.Items(intIndex).DataValue <> intValue
            intIndex += 1
        End While
        CmbNachPro.SelectedItem = CmbNachPro.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Target-side sync from the code combo to the number combo, the same linear DataValue search.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        'Sub kann ohne Err.Handl. bleiben, da nur Focusänderung zum gleichen Item 
        If CmbNachPro.SelectedItem Is Nothing Then Exit Sub
        Dim intValue As Integer = CmbNachPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        While CmbNachProNr.Items(intIndex).DataValue <> intValue
            intIndex += 1
        End While
        CmbNachProNr.SelectedItem = CmbNachProNr.Items(intIndex)
    End Sub

    ''' <summary>
    ''' When the form closes, its caption is passed to MdiFensterDarstellen on the IFormAction found
    ''' from the MDI parent. A NotImplementedException from that call is shown as an information
    ''' message.
    ''' </summary>
    Private Sub FrmRapProAnp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch nEx As NotImplementedException
            MsgBox(nEx.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks recursively up the Parent chain. Each level that has a Parent replaces its own match
    ''' with the parent's result, so the outcome depends only on the top control of the chain: it is
    ''' returned if it implements IFormAction, otherwise Nothing is returned. A top-level MDI parent
    ''' form has no Parent, so in that case the form itself is the one tested.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction

        Dim Rueckgabe As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            Rueckgabe = CType(ctrl, IFormAction)
        End If

        If Not ctrl.Parent Is Nothing Then
            Rueckgabe = GetMIDParent(ctrl.Parent)
        End If

        Return Rueckgabe

    End Function

End Class
