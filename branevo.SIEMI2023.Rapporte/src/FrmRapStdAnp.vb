' Lets the user change the hourly rate stored in AnsatzBetrag on many mRapporte rows at once,
' chosen by ranges of projects, employees, Leistungen codes and report dates, plus an optional
' Jahr value. Load fills four pairs of von/bis combos, with the von side defaulting to the first
' entry and the bis side to the last, so the default selection covers everything. BtnOK_Click
' turns each range into a comma-joined id list over one connection and one reused command, selects
' the matching report ids that carry the old rate, and updates each of them to the new rate. The
' marker colour on LblVonProNr or LblVonPro is the shared flag for whether projects are filtered
' by number or by code. The Leave, KeyUp and MouseClick handlers keep the combo texts on real
' entries and the date selection on whole segments, and they share intLastField.
Imports System.Text
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmRapStdAnp
    ''' <summary>
    ''' Scratch field for query text: PopulateMitarbeiter and PopulateLeistungen each overwrite it
    ''' before building their own SELECT, so no value carries over between calls.
    ''' </summary>
    Dim SQLString As String

    ''' <summary>
    ''' Tab index of the field the user last left, written by the Leave handlers. The date-picker
    ''' MouseClick handlers compare it with their own tab index so that they snap the selection to a
    ''' segment only on the first click after arriving from another field.
    ''' </summary>
    Dim intLastField As Integer = 0

    ''' <summary>
    ''' Sets label texts, project filter mode, colours and the default start date, then fills all
    ''' combos. The Populate calls come last, so each combo's default selection is set after the
    ''' layout is fixed.
    ''' </summary>
    Private Sub FrmRapStdAnp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        ' Project filter mode: with project numbers active, the number combos are shown and take
        ' tab positions 2 and 3, and LblVonProNr gets the marker colour; otherwise they are hidden
        ' at 102 and 103 and LblVonPro is marked instead. BtnOK_Click later reads LblVonProNr's
        ' colour to choose number or code filtering.
        If gProjektNrAktiv = True Then
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True
            LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
            myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonProNr.Focus()
        Else
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False
            LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
            myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If
        ' The form background comes from the shared ARGB array, in the same order as the marker
        ' colour: alpha, red, green, blue.
        Me.BackColor = System.Drawing.Color.FromArgb(ModuleVariablen.myArrColorBackColor(0), ModuleVariablen.myArrColorBackColor(1), _
                                                    ModuleVariablen.myArrColorBackColor(2), ModuleVariablen.myArrColorBackColor(3))

        ' The start date defaults to the business year start; the end date keeps the value it has
        ' in the designer.
        DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
        ' With gRapportJahr at zero the Jahr box is hidden. BtnOK_Click adds the Jahr filter only
        ' when TxtRapZusatz holds non-blank text.
        If gRapportJahr = 0 Then
            TxtRapZusatz.Visible = False
            LbRapZusatz.Visible = False
        Else
            LbRapZusatz.Text = gRapportZusatz
        End If

        ' The von combos select their first entry and the bis combos their last, so confirming
        ' without changes spans the whole list of each kind.
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateLeistungen()

    End Sub
    Private Sub FrmRapStdAnp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    ''' <summary>
    ''' Loads the company's projects into DsVonProjekt1 and binds both von combos, code and number,
    ''' to that one dataset. Because they share it, index i in CmbVonPro and in CmbVonProNr is the
    ''' same project row, and the selection sync handlers rely on this.
    ''' </summary>
    Public Sub PopulateVonProjekteCode()
        Try
            Dim strSQL As String
            Dim sqlCommand1 As SqlClient.SqlCommand
            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL = strSQL & " FirmaId= @FirmaId "

            ' SqlConnection1 is a form-level component that gets the global connection string each
            ' time this runs.
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            sqlCommand1 = New SqlClient.SqlCommand

            SqlDataAdapter1.SelectCommand.CommandText = strSQL
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            ' Clearing the dataset before Fill keeps a repeated call from appending a second copy
            ' of the projects.
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            ' Fill opens and closes the adapter's connection itself when it finds it closed, so
            ' the dataset is loaded even though the connection was closed on the line above.
            SqlDataAdapter1.Fill(DsVonProjekt1)

            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1
            ' With no projects for the company, the von combos are left without a selection.
            If CmbVonPro.Items.Count > 0 Then
                CmbVonPro.SelectedIndex = 0
                CmbVonProNr.SelectedIndex = 0
            End If

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Same load as the von side, but into DsBisProjekt1 through SqlDataAdapter2. Both queries are
    ''' identical, so both datasets list the projects in the same order, which the index copying in
    ''' CmbVonPro_SelectionChanged depends on.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        Try
            Dim strSQL As String
            Dim sqlCommand1 As SqlClient.SqlCommand

            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL = strSQL & " FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            sqlCommand1 = New SqlClient.SqlCommand

            SqlDataAdapter2.SelectCommand.CommandText = strSQL
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()

            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)

            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1
            ' The bis combos select the last project so the default range runs from the first row
            ' to the last. With an empty list, Count - 1 gives -1.
            CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Fills both employee combos with every Kurzzeichen of the company from a single reader pass,
    ''' so both lists are identical and in the same order.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim ClsSQLConn As New SqlClient.SqlConnection
        Dim ClsSQLCom As New SqlClient.SqlCommand
        Dim ClsSQLDataReader As SqlClient.SqlDataReader

        ' Projekt zu gewählter Firma auflisten ...
        SQLString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        ' Ascending order makes index 0 the smallest and the last index the largest Kurzzeichen.
        ' That matches BtnOK_Click, which filters employees with >= and <= on this same column.
        SQLString += " ORDER BY Kurzzeichen asc"

        ClsSQLConn.ConnectionString = myConnectionString
        ClsSQLConn.Open()

        Try
            ClsSQLCom.Connection = ClsSQLConn
            ClsSQLCom.CommandText = SQLString
            ClsSQLCom.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ClsSQLDataReader = ClsSQLCom.ExecuteReader

            ' Clearing first keeps a repeated call from duplicating entries, because items are
            ' added one by one rather than bound.
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            While ClsSQLDataReader.Read
                CmbVonMit.Items.Add(ClsSQLDataReader.GetString(0))
                CmbBisMit.Items.Add(ClsSQLDataReader.GetString(0))
            End While
            ClsSQLDataReader.Close()
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
        End Try

        ' This runs after the Try, so the connection is closed both after a normal read and after
        ' an SqlException has been shown.
        ClsSQLConn.Close()

        If CmbVonMit.Items.Count > 0 Then CmbVonMit.SelectedIndex = 0
        ' Defaulting the bis employee to the last entry makes the initial range cover all
        ' employees.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub
    ''' <summary>
    ''' Fills both Leistungen combos with "code - description" texts. BtnOK_Click later parses the
    ''' code back out of that text, so the format built here is the contract between the two
    ''' methods.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim ClsSQLConn As New SqlClient.SqlConnection
        Dim ClsSQLCom As New SqlClient.SqlCommand
        Dim ClsSQLDataReader As SqlClient.SqlDataReader
        Dim s As String
        Dim intLstCount As Int32 = 0


        ClsSQLConn.ConnectionString = myConnectionString
        ClsSQLConn.Open()

        ' Leistungen zu gewählter Firma auflisten ordnen ...
        SQLString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        ' Ordered by code, so the first and last entries are the lowest and highest codes and the
        ' default range covers all of them.
        SQLString += " ORDER BY LeistungenCode asc"

        Try
            ClsSQLCom.Connection = ClsSQLConn
            ClsSQLCom.CommandText = SQLString
            ClsSQLCom.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ClsSQLDataReader = ClsSQLCom.ExecuteReader

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            While ClsSQLDataReader.Read
                ' Example: code 120 with description "Text" gives "120 - Text"; a row with a null
                ' code gives "000000 - Text", which BtnOK_Click reads back as code 0.
                If ClsSQLDataReader.IsDBNull(0) Then
                    s = "000000 - "
                Else
                    s = ClsSQLDataReader.GetInt32(0) & " - "
                End If
                If ClsSQLDataReader.IsDBNull(1) = False Then
                    s = s & ClsSQLDataReader.GetString(1)
                End If
                ' Every s contains " - ", so this test passes for each row read, and intLstCount
                ' ends equal to the number of rows.
                If s.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(s)
                    CmbBisLst.Items.Add(s)
                    intLstCount += 1
                End If
            End While
            ClsSQLDataReader.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message)

        End Try

        ClsSQLConn.Close()

        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        ' Selects the last added entry as the bis default. With no rows, the index set here is -1.
        CmbBisLst.SelectedIndex = intLstCount - 1

    End Sub

    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the adjustment after a Yes/No confirmation. It resolves the employee, project and
    ''' Leistungen ranges to id lists, finds the matching reports carrying the old rate, then
    ''' updates each report in its own statement. Any failed query shows a message and leaves the
    ''' method; the Finally block still disposes the connection.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim message As String
        Dim strMitarbeiterId As String
        Dim strProjekteId As String
        Dim strLeistungenId As String
        Dim ConnectionMIT As System.Data.SqlClient.SqlConnection
        Dim ConvCmd As System.Data.SqlClient.SqlCommand
        Dim MitDReader As SqlClient.SqlDataReader
        Dim ProDReader As SqlClient.SqlDataReader
        Dim LstDReader As SqlClient.SqlDataReader
        Dim intBisLst As Integer
        Dim intVonLst As Integer
        Dim ex As SqlClient.SqlException
        Dim dr4 As SqlClient.SqlDataReader
        Dim strAktive() As Integer
        Dim intArrayCount As Integer

        ' The confirmation text repeats every chosen range so the user sees exactly what will be
        ' changed. Nothing reaches the database unless the answer is Yes.
        message = "Wollen Sie den Stundenansatz von " & gLeitWaehrung & "  " & TxtAnsatzAlt.Text & _
                "  auf " & gLeitWaehrung & "  " & TxtAnsatzNeu.Text & "  der " & Chr(13) & Chr(10)
        ' The colour test is the project mode flag set by Load and by the two label click
        ' handlers. A marked LblVonProNr means the prompt shows number bounds instead of codes.
        If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
                        myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            message += gProjektBezeichnungMZ & "-Nr. " & CmbVonProNr.Text & " bis " & _
                            CmbBisProNr.Text & " und " & Chr(13) & Chr(10)
        Else
            message += gProjektBezeichnungMZ & " " & CmbVonPro.Text & " bis " & _
                            CmbBisPro.Text & " und " & Chr(13) & Chr(10)
        End If
        message += "Mitarbeiter  " & CmbVonMit.Text & "  bis  " & CmbBisMit.Text & "  im " & Chr(13) & Chr(10)
        message += "Zeitbereich  " & CStr(DtpVonDat.Value) & "  bis  " & CStr(DtpBisDat.Value) & Chr(13) & Chr(10)
        message += "der gewählten Leistungen anpassen?"
        If MsgBox(message, MsgBoxStyle.YesNo, "SIEMI Sicherheitsabfrage") = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.AppStarting
            ConnectionMIT = New SqlClient.SqlConnection
            ConnectionMIT.ConnectionString = myConnectionString
            ' The connection is opened before the outer Try, and its Finally disposes it. Every
            ' Exit Sub below therefore still releases the connection.
            ConnectionMIT.Open()
            Try

            ' This single command serves every following query. Parameters added to it stay in its
            ' collection across queries until the update loop clears them, because Dispose is
            ' called on it but the collection is never emptied before then.
            ConvCmd = New SqlClient.SqlCommand
            'Ermitteln der MitarbeiterIds für die Weiterbearbeitung
            message = "SELECT MitarbeiterId FROM mMitarbeiter "
            ' The employee range is inclusive at both ends and compares Kurzzeichen as text,
            ' matching the ascending order used to fill the combos.
            message += " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
            message += " AND FirmaId = @FirmaId "
            Try
                ConvCmd.CommandText = message
                ConvCmd.Connection = ConnectionMIT
                ConvCmd.CommandType = CommandType.Text
                ConvCmd.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
                ConvCmd.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
                ConvCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                MitDReader = ConvCmd.ExecuteReader
                ' Builds a comma-joined id list for the IN clause of the report query. For
                ' example, ids 4 and 17 become "4,17," and then "4,17" after the trim below.
                strMitarbeiterId = ""
                While MitDReader.Read
                    If MitDReader.IsDBNull(0) = False Then
                        strMitarbeiterId = strMitarbeiterId & MitDReader.GetInt32(0) & ","
                    End If
                End While
                ' Drops the trailing comma. A single id such as "7," has length 2 and becomes "7".
                ' No rows leave the string empty, which later skips the update entirely.
                If strMitarbeiterId.Length > 1 Then strMitarbeiterId = Strings.Left(strMitarbeiterId, strMitarbeiterId.Length - 1)
                ConvCmd.Dispose()
                MitDReader.Close()
            Catch ex
                MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                ' Leaves the method; the outer Finally still disposes ConnectionMIT.
                Exit Sub
            End Try
            'Ermitteln der ProjektIds für die Weiterbearbeitung
            message = "SELECT ProjekteId FROM mProjekte "
            ' Number filtering is used only when the number label carries the marker colour and
            ' both number combos hold text. Otherwise the code range applies, even if the prompt
            ' showed numbers.
            If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
                        myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And _
                                                         CmbBisProNr.Text.Trim.Length > 0 Then
                message += " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
            Else
                message += " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
            End If
            ' @FirmaId was added to the command with the employee query and is still present.
            message += " AND FirmaId = @FirmaId "
            Try
                ConvCmd.CommandText = message
                ConvCmd.Connection = ConnectionMIT
                ConvCmd.CommandType = CommandType.Text
                ' This must repeat the exact test used to build the WHERE clause, so the parameter
                ' names added here match the placeholders in the text.
                If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
                        myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And _
                                                            CmbBisProNr.Text.Trim.Length > 0 Then
                    ConvCmd.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                    ConvCmd.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
                Else
                    ConvCmd.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                    ConvCmd.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
                End If
                ProDReader = ConvCmd.ExecuteReader
                strProjekteId = ""
                While ProDReader.Read
                    If ProDReader.IsDBNull(0) = False Then
                        strProjekteId = strProjekteId & ProDReader.GetInt32(0) & ","
                    End If
                End While
                ' Same trailing-comma trim as for employees. An empty project list leads to the
                ' "Keine Daten" branch.
                If strProjekteId.Length > 1 Then strProjekteId = Strings.Left(strProjekteId, strProjekteId.Length - 1)
                ConvCmd.Dispose()
                ProDReader.Close()
            Catch ex
                MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End Try
            'Ermitteln der Leistunsids für die Weiterbearbeitung
            If CmbVonLst.SelectedIndex >= 0 Then
                ' The characters before the " - " separator of the list text are converted to
                ' the code. An entry without a code starts with "000000" and gives 0.
                intVonLst = Strings.Left(CmbVonLst.Text, InStr(CmbVonLst.Text, " - ") - 1)
            Else
                ' Without a selection the bound is 0, the same value a "000000" entry yields.
                intVonLst = 0
            End If
            If CmbBisLst.SelectedIndex >= 0 Then
                intBisLst = Strings.Left(CmbBisLst.Text, InStr(CmbBisLst.Text, " - ") - 1)
            Else
                intBisLst = 0
            End If

            ' The Leistungen query has no FirmaId condition of its own; it filters only on the
            ' code range.
            message = "SELECT LeistungenId FROM mLeistungen "
            ' Orders the bounds so the lower value comes first. For example, von 500 and bis 120
            ' take the Else branch: LeistungenCode >= 120 AND <= 500. Equal bounds also take the
            ' Else branch and match that single code.
            If intVonLst < intBisLst Then
                message += " WHERE LeistungenCode >= @vonLst AND "
                message += " LeistungenCode <= @bisLst "
            Else
                message += " WHERE LeistungenCode >= @bisLst AND "
                message += " LeistungenCode <= @vonLst "
            End If
            Try
                ConvCmd.CommandText = message
                ConvCmd.Connection = ConnectionMIT
                ConvCmd.CommandType = CommandType.Text
                ' Both bounds go in as Int. The parsed numbers are compared numerically here,
                ' unlike the text comparisons used for employees and projects.
                ConvCmd.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = intVonLst
                ConvCmd.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = intBisLst
                LstDReader = ConvCmd.ExecuteReader
                strLeistungenId = ""
                While LstDReader.Read
                    If LstDReader.IsDBNull(0) = False Then
                        strLeistungenId = strLeistungenId & LstDReader.GetInt32(0) & ","
                    End If
                End While
                ' Same trailing-comma trim as the other id lists.
                If strLeistungenId.Length > 1 Then strLeistungenId = Strings.Left(strLeistungenId, strLeistungenId.Length - 1)
                ConvCmd.Dispose()
                LstDReader.Close()
            Catch ex
                MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End Try
            ' Bestimmen der aktiven Rapporte
            If strProjekteId.Length > 0 And strMitarbeiterId.Length > 0 And strLeistungenId.Length > 0 Then
                ' Selects the report ids to change. The checked radio button picks the FakturenArt
                ' value 0, 8 or 9, and AnsatzBetrag must equal the old rate, so only reports still
                ' at the old rate are touched.
                message = "select RapporteId from mRapporte where "
                If RbOffene.Checked = True Then
                    message += " FakturenArt = 0"
                ElseIf RbAufgaben.Checked = True Then
                    message += " FakturenArt = 8"
                ElseIf RbBudget.Checked = True Then
                    message += " FakturenArt = 9"
                End If
                message = message & " and AnsatzBetrag= @AnsatzAlt"
                ' The three id lists are concatenated into the text instead of passed as
                ' parameters. Each is built only from GetInt32 values and commas.
                message = message & " and ProjekteId in (" & strProjekteId & ")"
                message = message & " and MitarbeiterId in (" & strMitarbeiterId & ")"
                message = message & " and LeistungenId in (" & strLeistungenId & ")"
                If TxtRapZusatz.Text.Trim.Length > 0 Then
                    ' The Jahr condition is added only when the box has text, and the parameter
                    ' below is added under the same test, so placeholder and parameter always
                    ' appear together.
                    message = message & " and Jahr = @Jahr"
                End If

                ' The date range is inclusive at both ends and is compared against RapporteDatum
                ' with the full DateTimePicker values.
                message = message & " and (mRapporte.RapporteDatum >= @VonDatum and mRapporte.RapporteDatum <= @BisDatum) "
                ' The array starts with one element holding 0. Each id read below is written into
                ' the current last slot, and the array is then grown by one.
                intArrayCount = 0
                ReDim Preserve strAktive(intArrayCount)
                strAktive(intArrayCount) = 0

                Try
                    ConvCmd.CommandText = message
                    ConvCmd.Connection = ConnectionMIT
                    ConvCmd.CommandType = CommandType.Text
                    ConvCmd.Parameters.AddWithValue("@AnsatzAlt", FncRemoveFormatControl(TxtAnsatzAlt.Text))
                    If TxtRapZusatz.Text.Trim.Length > 0 Then
                        ConvCmd.Parameters.AddWithValue("@Jahr", TxtRapZusatz.Text.Trim)
                    End If
                    ConvCmd.Parameters.AddWithValue("@VonDatum", DtpVonDat.Value)
                    ConvCmd.Parameters.AddWithValue("@BisDatum", DtpBisDat.Value)
                    dr4 = ConvCmd.ExecuteReader
                    While dr4.Read
                        If dr4.IsDBNull(0) = False Then
                            ' Growth trace: with ids 11 and 12 the array goes from upper bound 0
                            ' to 1 (slot 0 = 11), then to 2 (slot 1 = 12). That leaves UBound 2
                            ' with one trailing 0, and intArrayCount equals 2.
                            ReDim Preserve strAktive(intArrayCount + 1)
                            strAktive(intArrayCount) = dr4.Item(0)
                            intArrayCount += 1
                        End If
                    End While
                    ConvCmd.Dispose()
                    dr4.Close()
                Catch ex
                    MsgBox("Fehler beim Einlesen der Rapporte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                Dim varDatum As String
                Dim Message3 As String
                ' The time is taken once before the loop, so every updated row gets the same
                ' UpdatedDate. It passes through a string and CDate, so it keeps only what that
                ' string format shows.
                varDatum = DateTime.Now
                ' intArrayCount counts the ids actually stored. Zero means no report matched, and
                ' the "keine Stundenansätze" message is shown instead.
                If IsNothing(strAktive) = False And intArrayCount > 0 Then
                    ' The upper bound minus one skips the trailing placeholder slot. In the trace
                    ' above, i runs over 0 and 1.
                    For i As Integer = 0 To UBound(strAktive) - 1
                        Message3 = "Update mRapporte set AnsatzBetrag = @AnsatzNeu, "
                        Message3 = Message3 & " UpdatedBy = @UpdatedBy,"
                        Message3 = Message3 & " UpdatedDate = @UpdatedDate"
                        Message3 = Message3 & " Where RapporteId = @RapporteId"
                        Try
                            ConvCmd.CommandText = Message3
                            ConvCmd.Connection = ConnectionMIT
                            ConvCmd.CommandType = CommandType.Text
                            ' Clearing removes every parameter left from the earlier queries and
                            ' from the previous iteration, so each UPDATE carries exactly its four
                            ' parameters.
                            ConvCmd.Parameters.Clear()
                            ConvCmd.Parameters.AddWithValue("@AnsatzNeu", FncRemoveFormatControl(TxtAnsatzNeu.Text))
                            ConvCmd.Parameters.AddWithValue("@UpdatedBy", ModuleVariablen.gUserId)
                            ConvCmd.Parameters.AddWithValue("@UpdatedDate", CDate(varDatum))
                            ConvCmd.Parameters.AddWithValue("@RapporteId", strAktive(i))
                            ' Each row is updated by a separate statement with no enclosing
                            ' transaction. If one fails, the loop exits and rows updated before it
                            ' keep the new rate.
                            ConvCmd.ExecuteNonQuery()
                        Catch ex
                            MsgBox("Fehler beim Anpassen der Rapporte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                            Exit Sub
                        End Try
                        ConvCmd.Dispose()
                    Next i
                    MsgBox("Stundenansätze angepasst!", MsgBoxStyle.Information, "SIEMI!")
                Else
                    MsgBox("Es wurden keine Stundenansätze angepasst!", MsgBoxStyle.Information, "SIEMI")
                End If
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI Fehlermeldung!")
            End If
            Finally
                ConnectionMIT.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Acts only while the user has focus on this combo, so selection changes made in code,
    ''' including the ones below, do not re-enter this handler. It aligns the von number combo to
    ''' the same project and moves both bis combos to the same index.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused = True Then
            Call SetVonProjekteNummerItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            ' Copying indices from the von combos to the bis combos assumes DsVonProjekt1 and
            ' DsBisProjekt1 list projects in the same order; both are filled by the identical
            ' query.
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub
    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused = True Then
            Call SetVonProjekteCodeItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Bis changes only realign their own code/number partner and leave the von side unchanged.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused = True Then Call SetBisProjekteNummerItem()
    End Sub
    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused = True Then Call SetbisProjekteCodeItem()
    End Sub

    ''' <summary>
    ''' Uses late binding on sender, so each control listed in Handles must expose SelectAll at
    ''' runtime.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAnsatzNeu.Enter, _
                                                                                        TxtAnsatzAlt.Enter, _
                                                                                        DtpVonDat.Enter, _
                                                                                        DtpBisDat.Enter
        sender.SelectAll()
    End Sub
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAnsatzNeu.Leave, _
                                                                                        TxtAnsatzAlt.Leave, _
                                                                                        DtpVonDat.Leave, _
                                                                                        DtpBisDat.Leave, _
                                                                                        TxtRapZusatz.Leave
        ' Records which field was left. The date MouseClick handlers use this to tell a first
        ' click into a picker from later clicks inside it.
        intLastField = sender.tabindex()
    End Sub
    ''' <summary>
    ''' Switches to project code filtering: LblVonPro takes the marker colour, LblVonProNr returns
    ''' to ControlText, and the number combos drop to tab positions 102 and 103. A click on an
    ''' already marked label changes nothing.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
              myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
        End If
    End Sub
    ''' <summary>
    ''' Switches to project number filtering, the mirror of LblVonPro_Click. The number combos
    ''' return to tab positions 2 and 3, and BtnOK_Click sees the marker colour on LblVonProNr.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
             myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
        End If
    End Sub
    ''' <summary>
    ''' Leave validation: the blank-text branch prompts and falls back to the first project; text
    ''' that matches no entry only shows a message; a matched entry gets its text rewritten to that
    ''' item's DisplayText so partial typing is normalised.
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
        intLastField = sender.tabindex()
    End Sub
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' A blank or unmatched bis project falls back to the von project's index, giving a
                ' one-project range.
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
        Else
            CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
            CmbBisPro.Refresh()
        End If
        intLastField = sender.tabindex()
    End Sub
    ''' <summary>
    ''' For the number combo both branches test SelectedIndex. An empty text with no selection falls
    ''' back to the first entry, while non-empty text that matches nothing only shows the message.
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
                If CmbVonProNr.Items.Count > 0 Then CmbVonProNr.SelectedIndex = 0
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex()
    End Sub
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                ' An unmatched bis number falls back to the von number's index. An empty one with
                ' no selection falls back to the last entry instead.
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then CmbBisProNr.SelectedIndex = (CmbBisProNr.Items.Count - 1)
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex()
    End Sub
    ''' <summary>
    ''' Same validation pattern as the project combos. The von employee falls back to the first
    ''' entry.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        ElseIf CmbVonMit.SelectedIndex < 0 Then
            MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
            CmbVonMit.Refresh()
        End If
        intLastField = sender.tabindex()
    End Sub
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' The bis employee falls back to the von employee, which gives a one-employee
                ' range.
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        ElseIf CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            CmbBisMit.Refresh()
        End If
        intLastField = sender.tabindex()
    End Sub
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        ElseIf CmbVonLst.SelectedIndex < 0 Then
            MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
            CmbVonLst.Refresh()
        End If
        intLastField = sender.tabindex()
    End Sub
    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' The bis Leistungen code falls back to the last entry, restoring the full upper
                ' bound.
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        ElseIf CmbBisLst.SelectedIndex < 0 Then
            MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
            CmbBisLst.Refresh()
        End If
        intLastField = sender.tabindex()
    End Sub

    ''' <summary>
    ''' Selects the first two characters on entry. The date text is handled as three segments
    ''' starting at positions 0, 3 and 6, with lengths 2, 2 and 4.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        ' Resets to the business year start and keeps focus in the picker so the user must
        ' re-check the date.
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex()
    End Sub
    ''' <summary>
    ''' Keeps keyboard navigation on whole segments. Left at the first segment wraps to the last
    ''' one, Right at position 10 wraps to the first, and any other key re-selects the segment the
    ''' caret is in.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If (e.KeyCode = Keys.Left) Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                ' Auto-advance: when the caret reaches position 2 and the first character is
                ' numeric, the selection jumps to the second segment. Position 5 with a numeric
                ' fourth character likewise moves on to the four-character third segment.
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
    ''' Only the first click after arriving from another field snaps the selection to the clicked
    ''' segment: positions 0 to 2 give the first, 3 to 4 the second, and 5 or more the third.
    ''' Setting intLastField afterwards lets later clicks in the same picker leave the selection
    ''' alone.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' Same rules as the von picker, except an invalid bis date resets to today.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex()
    End Sub
    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp, applied to the bis picker.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If (e.KeyCode = Keys.Left) Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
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
    ''' Same first-click segment snapping as DtpVonDat_MouseClick, for the bis picker.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> DtpBisDat.TabIndex Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text whenever a combo or the Jahr box enters edit mode, so typing replaces
    ''' the previous value. Late binding requires each sender to expose SelectionStart,
    ''' SelectionLength and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                            Handles CmbVonMit.AfterEnterEditMode, _
                                    CmbVonLst.AfterEnterEditMode, _
                                    CmbVonPro.AfterEnterEditMode, _
                                    CmbVonProNr.AfterEnterEditMode, _
                                    CmbBisMit.AfterEnterEditMode, _
                                    CmbBisLst.AfterEnterEditMode, _
                                    CmbBisPro.AfterEnterEditMode, _
                                    CmbBisProNr.AfterEnterEditMode, _
                                    TxtRapZusatz.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    ''' <summary>
    ''' Late-bound SelectAll, so a click into either rate box selects its full contents.
    ''' </summary>
    Private Sub TxtAnsatzAlt_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtAnsatzAlt.MouseClick, _
                                                                                                                    TxtAnsatzNeu.MouseClick
        sender.selectall()
    End Sub
    ''' <summary>
    ''' Finds the code-combo item whose DataValue equals the selected number item's DataValue by
    ''' linear search from index 0. It relies on a match existing, which holds because both von
    ''' combos are bound to DsVonProjekt1.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        If CmbVonProNr.SelectedItem Is Nothing Then Exit Sub
        Dim intNummer As Integer = CmbVonProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0

        Do While CmbVonPro.Items(intIndex).DataValue <> intNummer
            intIndex += 1
        Loop
        CmbVonPro.SelectedItem = CmbVonPro.Items(intIndex)
    End Sub
    ''' <summary>
    ''' Mirror of SetVonProjekteCodeItem, from the code combo to the number combo, with the same
    ''' reliance on the shared dataset.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        If CmbVonPro.SelectedItem Is Nothing Then Exit Sub
        Dim intNummer As Integer = CmbVonPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0

        Do While CmbVonProNr.Items(intIndex).DataValue <> intNummer
            intIndex += 1
        Loop
        CmbVonProNr.SelectedItem = CmbVonProNr.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Bis version of the lookup: aligns CmbBisPro to CmbBisProNr through the shared DsBisProjekt1
    ''' rows.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        If CmbBisProNr.SelectedItem Is Nothing Then Exit Sub
        Dim intNummer As Integer = CmbBisProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0

        Do While CmbBisPro.Items(intIndex).DataValue <> intNummer
            intIndex += 1
        Loop
        CmbBisPro.SelectedItem = CmbBisPro.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Aligns CmbBisProNr to CmbBisPro through the shared DsBisProjekt1 rows.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        If CmbBisPro.SelectedItem Is Nothing Then Exit Sub
        Dim intNummer As Integer = CmbBisPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0

        Do While CmbBisProNr.Items(intIndex).DataValue <> intNummer
            intIndex += 1
        Loop
        CmbBisProNr.SelectedItem = CmbBisProNr.Items(intIndex)
    End Sub
    ''' <summary>
    ''' Passes the form's caption to the MDI parent's IFormAction implementation after closing. A
    ''' NotImplementedException from that call is shown as information rather than propagated.
    ''' </summary>
    Private Sub FrmRapStdAnp_FormClosed(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch err As NotImplementedException
            MsgBox(err.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Walks the Parent chain recursively. Whenever a control has a parent, the parent's result
    ''' replaces the local one, so only the topmost control in the chain is tested. The function
    ''' returns that control as IFormAction, or Nothing if it does not implement the interface.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As branevo.SIEMI2023.Common.IFormAction
        Dim ctrlMIForm As branevo.SIEMI2023.Common.IFormAction = Nothing

        If TypeOf ctrl Is Common.IFormAction Then
            ctrlMIForm = CType(ctrl, Common.IFormAction)
        End If

        If ctrl.Parent IsNot Nothing Then
            ctrlMIForm = GetMIDParent(ctrl.Parent)
        End If

        Return ctrlMIForm
    End Function
End Class
