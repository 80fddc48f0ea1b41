Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Windows.Forms.MessageBox
Imports HashEncryption_Namespace
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the detail page and returns True only if validation passes and the write raises no
    ''' SqlException. The employee and status ids are looked up from the combo texts before
    ''' DatenUeberpruefung runs, because that check tests both ids for zero. An existing record
    ''' (mode not "Neu", id above 0) is updated, and mode "Neu" inserts. If the mode is not "Neu"
    ''' and intBenutzerId is 0, neither branch writes anything, yet the result stays True and the
    ''' caption is still updated.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim sqlString As String
        Dim ok As Boolean
        Dim HashEncryption As New HashEncryption()
        Dim Cipher As Byte()
        Dim Password As String
        ok = True
        intMitarbeiterId = MitarbeiterIdLesen(CmbKurzz.Text.Trim)
        intStatusId = StatusIdLesen(CmbStatus.Text)
        ' The name is normalised with FncText and then trimmed, so the name that is checked,
        ' stored and shown in the caption is this cleaned text.
        TxtBenutzer.Text = FncText(TxtBenutzer.Text)
        TxtBenutzer.Text = TxtBenutzer.Text.Trim
        If DatenUeberpruefung() Then
            ' The stored password is the byte array from Convert2ByteArray of the trimmed input,
            ' rendered by BitConverter.ToString as hyphen-separated hex pairs; for example, bytes
            ' 0x0A, 0xFF become "0A-FF".
            Cipher = HashEncryption.Convert2ByteArray(TxtPasswort.Text.Trim)
            Password = BitConverter.ToString(Cipher)
            If strMode <> "Neu" And intBenutzerId > 0 Then
                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand

                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                ' Benutzer schon vorhanden?
                If Not TestObBenutzerVorhanden(TxtBenutzer.Text.Trim, intBenutzerId) Then
                    ok = False
                Else
                    ' Kurzz schon vorhanden?
                    If Not TestObKurzzVorhanden(intMitarbeiterId, intBenutzerId) Then
                        ok = False
                    End If
                End If
                If ok Then
                    sqlString = "UPDATE mBenutzer Set MitarbeiterId= @MitarbeiterId, "
                    sqlString &= " FirmaId=@FirmaId, "
                    sqlString &= " StatusId=@StatusId, "
                    sqlString &= " BenutzerName= @BenutzerName "
                    If TxtPasswort.Text <> "xxx@56" Then
                        sqlString &= ", Passwort = @Passwort "
                    End If
                    sqlString &= " Where BenutzerId = @BenutzerId "
                    Try
                        myCommand.Connection = myConnection
                        myCommand.CommandText = sqlString
                        ' All values travel as typed parameters. BenutzerName is VarChar(50) and
                        ' Passwort is VarChar(100); FirmaId always comes from the shared gFirma,
                        ' so a record is rewritten under the current firm.
                        myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        myCommand.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = intStatusId
                        myCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = TxtBenutzer.Text
                        If TxtPasswort.Text <> "xxx@56" Then
                            myCommand.Parameters.Add("@Passwort", SqlDbType.VarChar, 100, "Passwort").Value = Password
                        End If
                        myCommand.Parameters.Add("@BenutzerId", SqlDbType.Int, 4, "BenutzerId").Value = intBenutzerId
                        myCommand.ExecuteNonQuery()
                    Catch ex As SqlException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                        ok = False
                    End Try
                End If
                myConnection.Close()
                myConnection.Dispose()
                ' Seite1Sperren runs whether the save failed or not. It resets the button captions
                ' and clears strMode, so the next save takes the update path.
                Seite1Sperren()
            ElseIf strMode = "Neu" Then
                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand
                Dim myCommand2 As New SqlCommand

                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                ' Benutzer schon vorhanden?
                If Not TestObBenutzerVorhanden(TxtBenutzer.Text.Trim, 0) Then
                    ok = False
                Else
                    ' Kurzz schon vorhanden?
                    If Not TestObKurzzVorhanden(intMitarbeiterId, 0) Then
                        ok = False
                    End If
                End If
                If ok Then
                    ' StatusIdTaxJ is always inserted as 9 and StatusFlag as 0. Only the other
                    ' columns come from the form.
                    sqlString = "Insert Into mBenutzer (MitarbeiterId,FirmaId,StatusId,StatusIdTaxJ,BenutzerName,Passwort,StatusFlag)"
                    sqlString &= " Values (@MitarbeiterId, @FirmaId, @StatusId, @StatusIdTaxJ, @BenutzerName, @Passwort, @StatusFlag) "
                    Try
                        myCommand.Connection = myConnection
                        myCommand.CommandText = sqlString
                        myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        myCommand.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = intStatusId
                        myCommand.Parameters.Add("@StatusIdTaxJ", SqlDbType.Int, 4, "StatusIdTaxJ").Value = 9
                        myCommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = TxtBenutzer.Text
                        myCommand.Parameters.Add("@Passwort", SqlDbType.VarChar, 100, "Passwort").Value = Password
                        myCommand.Parameters.Add("@StatusFlag", SqlDbType.Int, 4, "StatusFlag").Value = 0
                        myCommand.ExecuteNonQuery()
                    Catch ex As SqlException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                        ok = False
                    End Try
                End If
                myConnection.Close()
                myConnection.Dispose()
                ' The new id is read back by name, because the INSERT returns no key. This read
                ' happens even when the insert failed, so the id then reflects whatever
                ' BenutzerIdLesen finds for that name.
                intBenutzerId = BenutzerIdLesen(TxtBenutzer.Text)
                Seite1Sperren()
            End If
            Text = "Benutzer bearbeiten" & " - " & TxtBenutzer.Text
        Else
            ok = False
        End If
        DatenSpeichern = ok
    End Function

    ''' <summary>
    ''' Shows a message for the first failed rule only, checked in this order: empty name, no
    ''' employee, no status, passwords differ, password too short. It relies on intMitarbeiterId and
    ''' intStatusId having been set by the caller first.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim ok As Boolean
        ok = True
        If TxtBenutzer.Text.Trim.Length = 0 Then
            MsgBox("Bitte Benutzer eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            ok = False
        ElseIf intMitarbeiterId = 0 Then
            MsgBox("Bitte Mitarbeiter wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            ok = False
        ElseIf intStatusId = 0 Then
            MsgBox("Bitte Status wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            ok = False
        ElseIf TxtPasswort.Text.Trim <> TxtPasswortW.Text.Trim Then
            MsgBox("Passwort und Passwort wiederholen stimmen nicht überein!", MsgBoxStyle.Exclamation, "SIEMI")
            ok = False
        ElseIf TxtPasswort.Text.Trim.Length < 5 Then
            MsgBox("Passwort muss aus mindestens 5 Zeichen bestehen!", MsgBoxStyle.Exclamation, "SIEMI")
            ok = False
        End If
        TxtBenutzer.Text = FncText(TxtBenutzer.Text)
        ' On any failure the detail tab is brought forward so the user sees the fields in
        ' question.
        If Not ok Then TabPage2.Show()
        DatenUeberpruefung = ok
    End Function

    ''' <summary>
    ''' Fills the short-code combo with the codes of the current firm's employees whose Status is 0,
    ''' sorted. It writes the class-level sqlString, since no local of that name is declared here.
    ''' </summary>
    Private Sub PopulateKurzz()
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        sqlString &= " AND Status = 0 "
        sqlString &= " ORDER BY Kurzzeichen"
        myConnection.ConnectionString = myConnectionString
        ' Open is outside the Try, so a connection failure is not caught by the handler below and
        ' passes to the caller.
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = myCommand.ExecuteReader()
            ' The list is cleared only after ExecuteReader succeeds. If the query fails, the combo
            ' keeps its previous items.
            CmbKurzz.Items.Clear()
            While myReader.Read
                CmbKurzz.Items.Add(myReader.GetSqlString(0))
            End While
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the status combo with every status whose StatusFlag is 0, sorted by name. Like
    ''' PopulateKurzz, it uses the class-level sqlString and opens the connection outside the Try.
    ''' </summary>
    Private Sub PopulateStatus()
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = "SELECT StatusName from mStatus Where StatusFlag = 0"
        sqlString &= " ORDER BY StatusName"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            CmbStatus.Items.Clear()
            While myReader.Read
                CmbStatus.Items.Add(myReader.GetSqlString(0))
            End While
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    Private Sub FelderNeu()
        ' bolChange is held False while the fields are cleared, so Seite1Geaendert, which requires
        ' bolChange, does not switch the buttons into edit mode during the reset.
        bolChange = False
        TxtBenutzer.Text = ""
        TxtPasswort.Text = ""
        TxtPasswortW.Text = ""
        CmbKurzz.Value = ""
        CmbStatus.Value = ""
        ' An id of 0 marks the form as holding no saved record, and the update branch of
        ' DatenSpeichern requires an id above 0.
        intBenutzerId = 0
        bolChange = True
        Text = "Benutzer bearbeiten"
    End Sub

    Private Sub Seite1Geaendert()
        ' Only reacts while no mode is set and changes are being tracked. It turns the buttons
        ' into Save and Cancel and disables delete until the page is locked again.
        If strMode Is "" And bolChange Then
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
        End If
    End Sub

    Private Sub Seite1Sperren()
        ' The captions act as state: BtnNeu1_Click, BtnClose1_Click and TabControl1_Click branch
        ' on "Speichern" and "Abbrechen", so these texts must stay in step with those checks.
        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        BtnDelete1.Enabled = True
        strMode = ""
    End Sub

    ''' <summary>
    ''' Walks the rows of SqlStringBenutzer in their returned order, remembering each name in column
    ''' 1, and loads the one before the current name. With rows A, B, C and B shown, A is remembered
    ''' and B matches, so A is loaded.
    ''' </summary>
    Private Sub BtnPrev1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrev1.Click
        Dim sqlString As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = SqlStringBenutzer()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            Dim Satz1 As Boolean = False
            Dim Ausgabesatz As String
            Ausgabesatz = TxtBenutzer.Text.Trim
            ' If the current name is the first row, the remembered value is still the current
            ' text, so the same user is reloaded. If the name is not found at all, nothing is
            ' loaded.
            While Not Satz1 And myReader.Read()
                If myReader.GetString(1).Trim = TxtBenutzer.Text.Trim Then
                    Satz1 = True
                    Exit While
                End If
                Ausgabesatz = myReader.GetString(1)
            End While
            If Satz1 Then
                DatenLesen(Ausgabesatz)
            End If
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub 'BtnPrev1_Click

    ''' <summary>
    ''' Loads the row after the one whose name matches the current user. With rows A, B, C and C
    ''' shown, there is no further row, so Ausgabesatz keeps the current name and C is reloaded.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext1.Click
        Dim sqlString As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = SqlStringBenutzer()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            Dim Satz1 As Boolean = False
            Dim Ausgabesatz As String
            Ausgabesatz = TxtBenutzer.Text.Trim
            While Not Satz1 And myReader.Read()
                If myReader.GetString(1).Trim = TxtBenutzer.Text.Trim Then
                    ' This extra Read advances the reader past the match to fetch the following
                    ' name.
                    If myReader.Read() Then
                        Ausgabesatz = myReader.GetString(1)
                    End If
                    Satz1 = True
                    Exit While
                End If
            End While
            If Satz1 Then
                DatenLesen(Ausgabesatz)
            End If
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub 'BtnNext1_Click

    ''' <summary>
    ''' Loads the first row of SqlStringBenutzer. An empty result leaves Satz1 False, so nothing is
    ''' loaded.
    ''' </summary>
    Private Sub BtnFirst1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFirst1.Click
        Dim sqlString As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = SqlStringBenutzer()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            Dim Satz1 As Boolean = False
            Dim Ausgabesatz As String
            Ausgabesatz = TxtBenutzer.Text.Trim
            While Not Satz1 And myReader.Read()
                Ausgabesatz = myReader.GetString(1)
                Satz1 = True
                Exit While
            End While
            If Satz1 Then
                DatenLesen(Ausgabesatz)
            End If
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub 'BtnFirst1_Click

    Private Sub BtnLast1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLast1.Click
        Dim sqlString As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim myException As SqlException

        sqlString = SqlStringBenutzer()
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            Dim Ausgabesatz As String
            Ausgabesatz = TxtBenutzer.Text.Trim
            ' Reads to the end and keeps the last name. DatenLesen is always called, with the
            ' current name when the result is empty.
            While myReader.Read()
                Ausgabesatz = myReader.GetString(1)
            End While
            DatenLesen(Ausgabesatz)
            myReader.Close()
        Catch myException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
    End Sub 'BtnLast1_Click

    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Dim intZeilenAnzahl As Integer
        Dim Ausgabesatz As String
        Dim Positionszeiger As Integer

        ' Tab 0 is the list. When FunkStop reports a stop, the user is sent back to the detail tab
        ' if a save is pending, or to the status tab otherwise. Otherwise the grid is rebuilt and
        ' row intZeilenNr, reset to 0 here, is selected if it exists.
        If TabControl1.SelectedIndex = 0 Then
            If FunkStop() Then
                If BtnNeu1.Text = "Speichern" Then
                    TabControl1.SelectedTab = TabPage2
                Else
                    TabControl1.SelectedTab = TabPage3
                End If
            Else
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                CancelButton = BtnClose
                AcceptButton = BtnOK
                intZeilenNr = 0
                PopulateDataGrid()
                FormatDataGrid()
                intZeilenAnzahl = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count
                If intZeilenNr < intZeilenAnzahl Then
                    DataGridBenutzer.CurrentCell = DataGridBenutzer.Rows(intZeilenNr).Cells(1)
                    DataGridBenutzer.Rows(intZeilenNr).Selected = True
                End If
            End If
        ElseIf TabControl1.SelectedIndex = 1 Then
            If FunkStop() Then
                TabControl1.SelectedTab = TabPage3
            Else
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                CancelButton = BtnClose1
                AcceptButton = BtnNeu1
                ' FelderNeu clears the page first, then the record under the grid's current cell
                ' is loaded. CurrentCellAddress.Y is -1 when no cell is current, and in that case
                ' the first row is used if the grid has one.
                FelderNeu()
                intZeilenAnzahl = DataGridBenutzer.BindingContext(DataGridBenutzer.DataSource, DataGridBenutzer.DataMember).Count
                Positionszeiger = DataGridBenutzer.CurrentCellAddress.Y
                If Positionszeiger >= 0 And Positionszeiger < intZeilenAnzahl Then
                    Ausgabesatz = DataGridBenutzer.Item(1, Positionszeiger).Value
                    DatenLesen(Ausgabesatz)
                ElseIf intZeilenAnzahl > 0 Then
                    Ausgabesatz = DataGridBenutzer.Item(1, 0).Value
                    DatenLesen(Ausgabesatz)
                End If
                ToolStripStatusLabel2.Text = ""
            End If
        ElseIf TabControl1.SelectedIndex = 2 Then ' Fenster Status
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting
            ' Tab 2 loads the status grid and locks its page only when FunkStop returns False.
            ' Otherwise the same redirect as on tab 0 is applied.
            If Not FunkStop() Then
                CancelButton = BtnClose2
                AcceptButton = BtnSave2
                PopulateStatusGrid()
                Seite2Sperren()
                Text = "Status bearbeiten"
            Else
                If BtnNeu1.Text = "Speichern" Then
                    TabControl1.SelectedTab = TabPage2
                Else
                    TabControl1.SelectedTab = TabPage3
                End If
            End If
            ToolStripStatusLabel2.Text = ""
        End If
    End Sub

    Private Sub BtnClose1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose1.Click
        ' Cancel drops the edit and reloads strBenutzerAlt, the name saved by BtnNeu1_Click before
        ' the fields were cleared for a new entry.
        If BtnClose1.Text = "Abbrechen" Then
            strMode = ""
            Seite1Sperren()
            DatenLesen(strBenutzerAlt)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub TxtBenutzerName_TextChanged(sender As Object, e As EventArgs)
        ' Resets the caption and rebuilds the grid on every change of the name field.
        Me.Text = "Benutzer bearbeiten"
        PopulateDataGrid()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlle.Click

        ' The name field is emptied before PopulateDataGrid runs, so the rebuild sees an empty
        ' field.
        TxtBenutzerName.Text = ""
        Me.Text = "Benutzer bearbeiten"
        PopulateDataGrid()
    End Sub

    Private Sub BtnNeu1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNeu1.Click
        ' The button has two roles, chosen by its caption. As "Speichern" it saves, and a failed
        ' save keeps the user on the detail tab. Otherwise it starts a new entry.
        If BtnNeu1.Text = "Speichern" Then
            If Not DatenSpeichern() Then
                TabPage2.Show()
                TabControl1.SelectedTab = TabPage2
            Else
                strMode = ""
            End If
        Else
            ' The order matters here. The current name is kept for Cancel, the fields are cleared
            ' with change tracking re-enabled, and Seite1Geaendert runs while strMode is still
            ' empty, because it only acts then. Only after that is the mode set to "Neu".
            strBenutzerAlt = TxtBenutzer.Text
            strBenutzerMut = ""
            FelderNeu()
            Seite1Geaendert()
            strMode = "Neu"
            TxtBenutzer.Focus()
        End If
    End Sub

End Class
