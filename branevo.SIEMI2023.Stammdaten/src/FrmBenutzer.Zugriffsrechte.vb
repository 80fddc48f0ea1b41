' Deletes users and edits menu access rights on the user maintenance form, working against SQL
' Server directly through SqlClient. Deleting removes the user's mEinstellungen rows and the
' mBenutzer row, then loads the alphabetically neighbouring user of the same company (gFirma) into
' the fields. The permission grid lists each menu entry with MenuId above zero, with an
' always-ticked admin column and one check box per status profile User1 to User9. Saving replaces
' each profile's rows in mStatusFunktion2 for the current company. The text of BtnClose2 and
' BtnNeu1 and the Enabled state of BtnSave2 act as the form's unsaved-changes markers, which
' FunkStop checks before leaving.
#Region "Imports"
Imports System.Data
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleDatenbank
#End Region
Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes one user after a confirmation prompt. The name comes from column 1 of the current
    ''' grid row when strTabWoher is "Seite1", as BtnDel_Click sets it, and otherwise from the
    ''' trimmed text box. A user whose StatusFlag is 1 is refused, and a name with no mBenutzer row
    ''' ends the method with a message.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete1.Click
        Dim strBenutzerName As String = ""
        Dim blnDatumOK As Boolean
        Dim sqlConnection1 As New SqlConnection
        Dim cmd As New SqlCommand
        Dim cmd2 As New SqlCommand
        Dim oneString As String
        Dim myReader As SqlDataReader
        Dim rowCount As Integer
        Dim ZeileAktuell As Integer

        If strTabWoher = "Seite1" Then
            rowCount = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count

            ZeileAktuell = DataGridBenutzer.CurrentCellAddress.Y
            ' A current row inside the grid is used as it is. With no current cell (-1) but rows
            ' present, the first row is taken. An empty grid stops with a message.
            If ZeileAktuell >= 0 And ZeileAktuell < rowCount Then
                ' OK
            Else
                If ZeileAktuell < 0 And rowCount > 0 Then
                    ZeileAktuell = 0
                Else
                    MsgBox("Bitte einen Benutzer wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                    Exit Sub
                End If
            End If

            If ZeileAktuell >= 0 And ZeileAktuell < rowCount Then
                strBenutzerName = CStr(DataGridBenutzer.Item(1, ZeileAktuell).Value)
            End If
        Else
            strBenutzerName = TxtBenutzer.Text.Trim()
        End If

        ' The shared intMitarbeiterId is set for the chosen name before the confirmation, so it
        ' changes even when the user answers No.
        intMitarbeiterId = MitarbeiterIdLesen(strBenutzerName)

        If MsgBox("Soll der Benutzer '" & strBenutzerName & "' definitiv gelöscht werden?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.AppStarting
            oneString = "Select StatusFlag FROM mBenutzer Where BenutzerName =  @BenutzerName3 "

            sqlConnection1.ConnectionString = myConnectionString
            Dim reader As SqlDataReader

            Dim da = New SqlDataAdapter

            Dim cmd4 = New SqlCommand

            Dim iStatusFlag As Integer = 0

            sqlConnection1.Open()
            Try
                cmd4.Connection = sqlConnection1
                cmd4.CommandText = oneString
                cmd4.Parameters.Add("@BenutzerName3", System.Data.SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzerName
                reader = cmd4.ExecuteReader()
                ' If several rows share the name, the loop keeps the StatusFlag of the last row
                ' read. A NULL flag counts as 0, so that user is not protected.
                If reader.HasRows Then
                    Do While reader.Read()
                        If reader.IsDBNull(0) Then
                            iStatusFlag = 0
                        Else
                            iStatusFlag = reader.GetInt32(0)
                        End If
                    Loop
                    cmd4.Dispose()

                    If iStatusFlag = 1 Then
                        MsgBox("Der Administrator kann nicht gelöscht werden!", MsgBoxStyle.Information, "SIEMI")
                        sqlConnection1.Close()
                        Exit Sub
                    End If
                Else
                    MsgBox("Benutzer nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    cmd4.Dispose()
                    sqlConnection1.Close()
                    Exit Sub
                End If

                ' The reader has to be closed before the next command runs on this connection,
                ' because a SqlConnection allows only one open reader unless multiple active
                ' result sets are enabled.
                reader.Close()

                ' Einstellungen löschen
                intBenutzerId = BenutzerIdLesen(strBenutzerName)
                oneString = "DELETE FROM mEinstellungen Where BenutzerId = @BenutzerId "
                ' A failed settings delete is only reported, and the method still goes on to
                ' delete the user row. When the outer Catch fires (for example on the StatusFlag
                ' query), nothing has been deleted yet and the method ends.
                Try
                    cmd2.Connection = sqlConnection1
                    cmd2.CommandText = oneString
                    cmd2.Parameters.Add("@BenutzerId", System.Data.SqlDbType.Int, 4, "BenutzerId").Value = intBenutzerId
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                Catch myException As SqlException
                    MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
            Catch myException As SqlException
                MsgBox("Fehler beim Löschen der Benutzereinstellungen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
                sqlConnection1.Close()
                Exit Sub
            End Try

            ' The user row is deleted by name, not by id. An error here is shown, but the
            ' neighbour search still runs afterwards.
            oneString = "DELETE FROM mBenutzer Where BenutzerName = @BenutzerName "
            Try
                cmd.Connection = sqlConnection1
                cmd.CommandText = oneString
                cmd.Parameters.Add("@BenutzerName", System.Data.SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzerName
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Catch myException As SqlException
                MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            ' Feldinhalte entfernen
            FelderNeu()

            ' Den Nachbar-Benutzer suchen
            Try
                ' Kleiner
                oneString = "SELECT mBenutzer.BenutzerName FROM mBenutzer WHERE " &
                            "BenutzerName < @BenutzerName2  AND mBenutzer.FirmaId = @FirmaId2 order by BenutzerName DESC"
                ' cmd is reused, and parameters added earlier stay in its Parameters collection,
                ' so each query here uses its own suffixed names (@…2, @…4). Sorting DESC and
                ' reading only the first row gives the nearest smaller name in the same company:
                ' deleting Beat from Anna, Beat, Carla loads Anna.
                cmd.Connection = sqlConnection1
                cmd.CommandText = oneString
                cmd.Parameters.Add("@FirmaId2", System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@BenutzerName2", System.Data.SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzerName
                myReader = cmd.ExecuteReader()
                If myReader.HasRows Then
                    blnDatumOK = False
                    Do While myReader.Read()
                        strBenutzerName = myReader.GetString(0)
                        blnDatumOK = True
                        Exit Do
                    Loop
                    If blnDatumOK Then
                        DatenLesen(strBenutzerName)
                    End If
                    cmd.Dispose()
                Else
                    ' No smaller name exists, so the reader is closed and the nearest larger name
                    ' is tried; deleting Anna from that list loads Beat. If the deleted user was
                    ' the company's only one, neither query returns a row and the fields stay
                    ' empty from FelderNeu.
                    myReader.Close()
                    ' Grösser
                    oneString = "SELECT mBenutzer.BenutzerName FROM mBenutzer WHERE " &
                                "BenutzerName > @BenutzerName4  AND mBenutzer.FirmaId = @FirmaId4 order by BenutzerName"

                    cmd.Connection = sqlConnection1
                    cmd.CommandText = oneString
                    cmd.Parameters.Add("@FirmaId4", System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmd.Parameters.Add("@BenutzerName4", System.Data.SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzerName
                    myReader = cmd.ExecuteReader()
                    blnDatumOK = False
                    ' The loop ends after the first row, just as the Exit Do does in the
                    ' smaller-name branch.
                    Do While Not blnDatumOK And myReader.Read()
                        strBenutzerName = myReader.GetString(0)
                        blnDatumOK = True
                    Loop
                    If blnDatumOK Then
                        DatenLesen(strBenutzerName)
                    End If
                    cmd.Dispose()
                End If
            Catch myException As SqlException
                MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            sqlConnection1.Close()
            sqlConnection1.Dispose()

            Seite1Sperren()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the permission grid from mMenu2 ordered by MenuLevel, one row per menu entry, and
    ''' reports the count in the status bar. Each row holds 14 values in the column order that
    ''' FormatStatusGrid labels: MenuId, three indentation columns of which only one holds the
    ''' Anzeige text, the admin flag, and the nine profile flags.
    ''' </summary>
    Private Sub PopulateStatusGrid()
        Dim strSql As String
        Dim sqlConnection1 As New SqlConnection
        Dim cmd As New SqlCommand
        Dim myReader As SqlDataReader
        Dim menuId As Integer
        Dim intZaehler As Integer
        Dim strAnzeige1 As String
        Dim strAnzeige2 As String
        Dim strAnzeige3 As String
        Dim intUser0 As Integer
        Dim intUser1 As Integer
        Dim intUser2 As Integer
        Dim intUser3 As Integer
        Dim intUser4 As Integer
        Dim intUser5 As Integer
        Dim intUser6 As Integer
        Dim intUser7 As Integer
        Dim intUser8 As Integer
        Dim intUser9 As Integer
        Dim strLevel As String

        intZaehler = 0

        strSql = "SELECT MenuId,Anzeige,Anzeige,Anzeige,MenuLevel,Ziel  " &
        "FROM mMenu2  WHERE MenuId > 0 " &
        "ORDER BY mMenu2.MenuLevel"

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        cmd.Connection = sqlConnection1
        cmd.CommandText = strSql

        ' Open and ExecuteReader sit outside the Try, so a connection or query error is not caught
        ' by the Catch below.
        myReader = cmd.ExecuteReader()

        Try
            DataGridStatus.Rows.Clear()

            Do While myReader.Read()
                menuId = myReader.GetInt32(0)

                ' MenuLevel is read as a string of two-character groups, and a NULL level is
                ' treated as "100000". Mid is 1-based, so Mid(strLevel, 3, 2) is the second group
                ' and Mid(strLevel, 5, 2) is the third.
                If myReader.IsDBNull(4) Then
                    strLevel = "100000"
                Else
                    strLevel = myReader.GetString(4)
                End If

                ' Examples of placement: "010000" with no Ziel goes into Hauptmenü, "010200" into
                ' Untermenü, and "010203" into Untermenü 2. An entry whose second group is "00"
                ' but which has a Ziel is not treated as a main menu; since its third group is
                ' "00", it lands in Untermenü.
                If myReader.IsDBNull(5) And Mid(strLevel, 3, 2) = "00" Then
                    strAnzeige1 = myReader.GetString(1)
                    strAnzeige2 = ""
                    strAnzeige3 = ""
                Else
                    strAnzeige1 = ""
                    If Mid(strLevel, 5, 2) = "00" Then
                        strAnzeige2 = myReader.GetString(1)
                        strAnzeige3 = ""
                    Else
                        strAnzeige2 = ""
                        strAnzeige3 = myReader.GetString(1)
                    End If
                End If

                ' The admin flag is fixed at -1, which CBool turns into True, so every menu shows
                ' as allowed for the admin. FunkStatus supplies each profile's value, and any
                ' nonzero result becomes a tick.
                intUser0 = -1
                intUser1 = FunkStatus("User1", menuId, "SIEMI")
                intUser2 = FunkStatus("User2", menuId, "SIEMI")
                intUser3 = FunkStatus("User3", menuId, "SIEMI")
                intUser4 = FunkStatus("User4", menuId, "SIEMI")
                intUser5 = FunkStatus("User5", menuId, "SIEMI")
                intUser6 = FunkStatus("User6", menuId, "SIEMI")
                intUser7 = FunkStatus("User7", menuId, "SIEMI")
                intUser8 = FunkStatus("User8", menuId, "SIEMI")
                intUser9 = FunkStatus("User9", menuId, "SIEMI")

                ' The WHERE clause already limits MenuId to values above zero, so every row read
                ' is added and counted.
                If menuId > 0 Then
                    ' The flags go in as Boolean: Mono's check box cell shows an Integer -1 unticked.
                    DataGridStatus.Rows.Add(New Object() {menuId, strAnzeige1, strAnzeige2, strAnzeige3, CBool(intUser0), CBool(intUser1), CBool(intUser2), CBool(intUser3),
                        CBool(intUser4), CBool(intUser5), CBool(intUser6), CBool(intUser7), CBool(intUser8), CBool(intUser9)})

                    intZaehler = intZaehler + 1
                End If
            Loop

        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        sqlConnection1.Close()
        sqlConnection1.Dispose()
        myReader.Close()

        ' A count of 0 gives "Keine Einträge gefunden", 1 gives the singular text, and 2 or more
        ' give the plural text with the count.
        If intZaehler = 0 Then
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf intZaehler > 1 Then
            ToolStripStatusLabel2.Text = CStr(intZaehler) & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = CStr(intZaehler) & " Eintrag gefunden"
        End If
    End Sub

	''' <summary>
	''' Labels and sizes the permission grid's columns and hides column 0, which holds the MenuId.
	''' Widths come from intSpaltenStatus indexed by column number, so that array needs entries 1 to
	''' 13. Nothing happens while the grid has no columns.
	''' </summary>
	Private Sub FormatStatusGrid()
		With DataGridStatus
			If DataGridStatus.ColumnCount > 0 Then
				.Columns(0).Visible = False
				.Columns(1).HeaderText = "Hauptmenü"
				.Columns(1).Width = intSpaltenStatus(1)
				.Columns(2).HeaderText = "Untermenü"
				.Columns(2).Width = intSpaltenStatus(2)
				.Columns(3).HeaderText = "Untermenü 2"
				.Columns(3).Width = intSpaltenStatus(3)
				.Columns(4).HeaderText = "Admin"
				.Columns(4).Width = intSpaltenStatus(4)
				.Columns(5).HeaderText = "User1"
				.Columns(5).Width = intSpaltenStatus(5)
				.Columns(6).HeaderText = "User2"
				.Columns(6).Width = intSpaltenStatus(6)
				.Columns(7).HeaderText = "User3"
				.Columns(7).Width = intSpaltenStatus(7)
				.Columns(8).HeaderText = "User4"
				.Columns(8).Width = intSpaltenStatus(8)
				.Columns(9).HeaderText = "User5"
				.Columns(9).Width = intSpaltenStatus(9)
				.Columns(10).HeaderText = "User6"
				.Columns(10).Width = intSpaltenStatus(10)
				.Columns(11).HeaderText = "User7"
				.Columns(11).Width = intSpaltenStatus(11)
				.Columns(12).HeaderText = "User8"
				.Columns(12).Width = intSpaltenStatus(12)
				.Columns(13).HeaderText = "User9"
				.Columns(13).Width = intSpaltenStatus(13)
			End If
		End With

	End Sub
    ''' <summary>
    ''' Writes the grid's ticks back to mStatusFunktion2 for the current company, one status profile
    ''' at a time, and returns False if any statement failed. Each error is shown and the loops keep
    ''' going, so a False result can still mean that other rows were written. The statements run one
    ''' by one with no enclosing transaction. On success the save button is disabled.
    ''' </summary>
    Public Function DatenStatusSpeichern() As Boolean
        Dim intSpeicher As Integer
        Dim r As Integer
        Dim c As Integer
        Dim intStatusId As Integer
        Dim intFirmaId As Integer
        Dim intMenuId As Integer
        Dim intStatusFlag As Short
        Dim strParaStatusId As String
        Dim strParaFirmaId As String
        Dim strParaMenuId As String
        Dim strParaStatusFlag As String
        Dim sqlConnection1 As New SqlConnection
        Dim cmd As New SqlCommand
        Dim cmd2 As SqlCommand

        Dim x As DataGridViewCell

        Dim blnAlleOK As Boolean

        blnAlleOK = True

        Try
            ' Tabellenwerte von mStatusFunktion löschen
            Cursor.Current = Cursors.AppStarting
            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            ' Slot n maps to the status name "Usern" and to grid column n + 4; for example, slot 3
            ' reads column 7 (header User3). The admin column 4 is never saved. A slot whose
            ' StatusIdLesen result is 0 or less is skipped, leaving its stored rows untouched.
            For intSpeicher = 1 To 9
                intStatusId = 0
                Select Case intSpeicher
                    Case 1
                        intStatusId = StatusIdLesen("User1")
                    Case 2
                        intStatusId = StatusIdLesen("User2")
                    Case 3
                        intStatusId = StatusIdLesen("User3")
                    Case 4
                        intStatusId = StatusIdLesen("User4")
                    Case 5
                        intStatusId = StatusIdLesen("User5")
                    Case 6
                        intStatusId = StatusIdLesen("User6")
                    Case 7
                        intStatusId = StatusIdLesen("User7")
                    Case 8
                        intStatusId = StatusIdLesen("User8")
                    Case 9
                        intStatusId = StatusIdLesen("User9")
                End Select
                If intStatusId > 0 Then
                    ' All existing rows of this profile and company are deleted first, so the
                    ' grid's rows become the complete new set. The parameter names carry the slot
                    ' number because cmd is reused across slots and keeps the parameters added in
                    ' earlier passes.
                    sqlString = "DELETE FROM mStatusFunktion2 Where " &
                        "StatusId = @StatusId_" & CStr(intSpeicher) & " AND FirmaId = @FirmaId_" & CStr(intSpeicher)
                    Try
                        cmd.Connection = sqlConnection1
                        cmd.CommandText = sqlString
                        cmd.Parameters.Add("@StatusId_" & CStr(intSpeicher), System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                        cmd.Parameters.Add("@FirmaId_" & CStr(intSpeicher), System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                    Catch myException As SqlException
                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                        blnAlleOK = False
                    End Try

                    ' Each grid row gets one insert. The cell in column 0 (the MenuId filled in by
                    ' PopulateStatusGrid) goes through intFirmaId into the MenuId parameter. An
                    ' empty cell is treated as 2, and a value of 0 or less skips the row.
                    For r = 0 To DataGridStatus.Rows.Count - 1

                        x = DataGridStatus.Item(0, r)
                        If x.Value = Nothing Then
                            intFirmaId = 2
                        Else
                            intFirmaId = x.Value
                        End If

                        x = DataGridStatus.Item(intSpeicher + 4, r)
                        ' A ticked check box (True) becomes flag 1 and anything else becomes 0.
                        ' The flag is sent as the one-character string "1" or "0".
                        If x.Value = True Then
                            intStatusFlag = 1
                        Else
                            intStatusFlag = 0
                        End If

                        If intFirmaId > 0 Then
                            ' Parameter names combine slot and row, so each insert has unique
                            ' names; for example, slot 3, row 12 gives @StatusId3_12.
                            strParaStatusId = "@StatusId" & CStr(intSpeicher) & "_" & CStr(r)
                            strParaFirmaId = "@FirmaId" & CStr(intSpeicher) & "_" & CStr(r)
                            strParaMenuId = "@MenuId" & CStr(intSpeicher) & "_" & CStr(r)
                            strParaStatusFlag = "@StatusFalg" & CStr(intSpeicher) & "_" & CStr(r)
                            sqlString = "Insert Into mStatusFunktion2 (StatusId,FirmaId,MenuId,StatusFlag)"
                            sqlString &= " Values (" & strParaStatusId & ", " & strParaFirmaId & ", " &
                                strParaMenuId & ", " & strParaStatusFlag & ") "

                            ' Every Case branch runs the same insert on a fresh SqlCommand, and
                            ' together the cases cover slots 1 to 9.
                            Select Case intSpeicher
                                Case 1, 6
                                    ' Update vorhandener User
                                    Try
                                        cmd2 = New SqlClient.SqlCommand
                                        cmd2.Connection = sqlConnection1
                                        cmd2.CommandText = sqlString
                                        cmd2.Parameters.Add(strParaStatusId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                                        cmd2.Parameters.Add(strParaFirmaId, System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                        cmd2.Parameters.Add(strParaMenuId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intFirmaId
                                        cmd2.Parameters.Add(strParaStatusFlag, System.Data.SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intStatusFlag)
                                        cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    Catch myException As SqlException
                                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                        blnAlleOK = False
                                    End Try
                                Case 2, 7
                                    ' Update vorhandener User
                                    Try
                                        cmd2 = New SqlClient.SqlCommand
                                        cmd2.Connection = sqlConnection1
                                        cmd2.CommandText = sqlString
                                        cmd2.Parameters.Add(strParaStatusId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                                        cmd2.Parameters.Add(strParaFirmaId, System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                        cmd2.Parameters.Add(strParaMenuId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intFirmaId
                                        cmd2.Parameters.Add(strParaStatusFlag, System.Data.SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intStatusFlag)
                                        cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    Catch myException As SqlException
                                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                        blnAlleOK = False
                                    End Try
                                Case 3, 8
                                    ' Update vorhandener User
                                    Try
                                        cmd2 = New SqlClient.SqlCommand
                                        cmd2.Connection = sqlConnection1
                                        cmd2.CommandText = sqlString
                                        cmd2.Parameters.Add(strParaStatusId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                                        cmd2.Parameters.Add(strParaFirmaId, System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                        cmd2.Parameters.Add(strParaMenuId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intFirmaId
                                        cmd2.Parameters.Add(strParaStatusFlag, System.Data.SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intStatusFlag)
                                        cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    Catch myException As SqlException
                                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                        blnAlleOK = False
                                    End Try
                                Case 4, 9
                                    ' Update vorhandener User
                                    Try
                                        cmd2 = New SqlClient.SqlCommand
                                        cmd2.Connection = sqlConnection1
                                        cmd2.CommandText = sqlString
                                        cmd2.Parameters.Add(strParaStatusId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                                        cmd2.Parameters.Add(strParaFirmaId, System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                        cmd2.Parameters.Add(strParaMenuId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intFirmaId
                                        cmd2.Parameters.Add(strParaStatusFlag, System.Data.SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intStatusFlag)
                                        cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    Catch myException As SqlException
                                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                        blnAlleOK = False
                                    End Try
                                Case 5
                                    Try
                                        cmd2 = New SqlClient.SqlCommand
                                        cmd2.Connection = sqlConnection1
                                        cmd2.CommandText = sqlString
                                        cmd2.Parameters.Add(strParaStatusId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intStatusId
                                        cmd2.Parameters.Add(strParaFirmaId, System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                        cmd2.Parameters.Add(strParaMenuId, System.Data.SqlDbType.Int, 4, "StatusId").Value = intFirmaId
                                        cmd2.Parameters.Add(strParaStatusFlag, System.Data.SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intStatusFlag)
                                        cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    Catch myException As SqlException
                                        MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                        blnAlleOK = False
                                    End Try
                            End Select
                        End If
                    Next
                End If
            Next

            sqlConnection1.Close()
            sqlConnection1.Dispose()

        Finally
            ' The wait cursor is reset even when an unhandled exception leaves the Try.
            Cursor.Current = Cursors.Default
        End Try

        If blnAlleOK Then
            BtnSave2.Enabled = False
        End If

        Return blnAlleOK
    End Function

    ''' <summary>
    ''' Only a fully successful save returns page 2 to its unchanged state. After a failure the save
    ''' button stays enabled, so the user can try again.
    ''' </summary>
    Private Sub BtnSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave2.Click
        Cursor.Current = Cursors.AppStarting
        If DatenStatusSpeichern() Then
            Seite2Sperren()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Any move of the current cell, not only an actual edit, marks the permissions as changed. The
    ''' save button is enabled and the close button becomes a cancel button, and FunkStop and
    ''' BtnClose2_Click read these states.
    ''' </summary>
    Private Sub DataGridStatus_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridStatus.CurrentCellChanged
        BtnSave2.Enabled = True
        BtnClose2.Text = "Abbrechen"
    End Sub

    ''' <summary>
    ''' The button's text decides what it does. "Abbrechen" discards edits by reloading the grid
    ''' from the database and then resetting the buttons through Seite2Sperren; any other text
    ''' closes the form.
    ''' </summary>
    Private Sub BtnClose2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose2.Click

        If BtnClose2.Text = "Abbrechen" Then
            ' Grid wieder auffüllen
            Cursor.Current = Cursors.AppStarting
            PopulateStatusGrid()
            Seite2Sperren()
            Cursor.Current = Cursors.Default
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Marks page 2 as unchanged. The text "Schliessen" is what makes BtnClose2_Click close the
    ''' form instead of reloading.
    ''' </summary>
    Private Sub Seite2Sperren()
        BtnClose2.Text = "Schliessen"
        BtnSave2.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True when leaving must be stopped. Pending user data (BtnNeu1 showing "Speichern")
    ''' is handled first, then pending permissions (BtnSave2 enabled). For each, Yes saves and stops
    ''' only if the save fails, No drops the changes and resets the page, and Cancel stops.
    ''' Cancelling, or a failed save of the user data, skips the permissions prompt.
    ''' </summary>
    Private Function FunkStop() As Boolean
        Dim blnStop As Boolean
        Dim resultMsgBox As MsgBoxResult

        blnStop = False

        If BtnNeu1.Text = "Speichern" Then
            resultMsgBox = MsgBox("Änderungen des Benutzer speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")

            Select Case resultMsgBox
                Case MsgBoxResult.Yes
	                If Not DatenSpeichern() Then
                        blnStop = True
                    Else
                        strMode = ""
                    End If

                Case MsgBoxResult.No
                    Seite1Sperren()
                    strMode = ""

                Case MsgBoxResult.Cancel
                    blnStop = True
            End Select
        End If

        If Not blnStop Then
            If BtnSave2.Enabled = True Then
                resultMsgBox = MsgBox("Änderungen der Zugriffsberechtigungen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")

                Select Case resultMsgBox
                    Case MsgBoxResult.Yes
                        If DatenStatusSpeichern() Then
                            Seite2Sperren()
                        Else
                            blnStop = True
                        End If

                    Case MsgBoxResult.No
                       Seite2Sperren()

                    Case MsgBoxResult.Cancel
                        blnStop = True

                End Select
            End If
        End If

        Return blnStop
    End Function

    ''' <summary>
    ''' Clicking OK has the same effect as double-clicking the user grid.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        DataGridBenutzer_DoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' Keeps the user grid filling the tab, with a margin equal to the label's offset. For an
    ''' 800×600 tab with the label at (10, 8), the grid is 780 wide, 600 - 16 - 30 = 554 high and
    ''' placed at (10, 38), so its bottom edge sits 8 pixels above the tab's.
    ''' </summary>
    Private Sub TabPage1_Resize(sender As Object, e As EventArgs) Handles TabPage1.Resize
        DataGridBenutzer.Width = TabPage1.Width - 2 * LblBenutzer.Location.X
        DataGridBenutzer.Height = TabPage1.Height - 2 * LblBenutzer.Location.Y - 30
        DataGridBenutzer.Location = New Point(
            LblBenutzer.Location.X, LblBenutzer.Location.Y + 30)
    End Sub

	''' <summary>
	''' Switches to page 2 and starts a new entry through BtnNeu1's handler. Escape and Enter then
	''' act on page 2's close button and new/save button.
	''' </summary>
	Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
		TabControl1.SelectedTab = TabPage2
		BtnNeu1_Click(sender, e)
		Me.CancelButton = BtnClose1
		Me.AcceptButton = BtnNeu1
	End Sub

	''' <summary>
	''' Deletes the grid's selected user through BtnDelete1_Click and then reloads the list. The
	''' same row checks as in BtnDelete1_Click run first, so an empty grid stops with the message
	''' before strTabWoher is changed.
	''' </summary>
	Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click

		Dim rowCount As Integer
		Dim ZeileAktuell As Integer

		' Tabellenwerte von mBenutzer löschen	
		rowCount = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count

		ZeileAktuell = DataGridBenutzer.CurrentCellAddress.Y
		If ZeileAktuell >= 0 And ZeileAktuell < rowCount Then
			' OK
		Else
			If ZeileAktuell < 0 And rowCount > 0 Then
				ZeileAktuell = 0
			Else
				MsgBox("Bitte einen Benutzer wählen!", MsgBoxStyle.Exclamation, "SIEMI")
				Exit Sub
			End If
		End If

		' Setting strTabWoher to "Seite1" makes BtnDelete1_Click take the name from the grid.
		' Afterwards it is set to "Seite2", whatever its value was before.
		strTabWoher = "Seite1"
		BtnDelete1_Click(sender, e)
		strTabWoher = "Seite2"

		' The list is reloaded even when the user answered No or the delete failed.
		PopulateDataGrid()

		rowCount = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count

		' Selects the row just above the former position, so deleting row 3 (zero-based) selects
		' row 2. When the first row (index 0) was deleted, nothing is selected. The check
		' ZeileAktuell <= rowCount keeps index ZeileAktuell - 1 inside the reloaded list.
		If ZeileAktuell > 0 And ZeileAktuell <= rowCount Then
			DataGridBenutzer.CurrentCell = DataGridBenutzer.Rows(ZeileAktuell - 1).Cells(1)
			DataGridBenutzer.Rows(ZeileAktuell - 1).Selected = True
		End If

	End Sub

End Class
