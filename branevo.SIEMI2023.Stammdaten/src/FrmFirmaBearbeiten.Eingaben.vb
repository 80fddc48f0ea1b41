' Handles user input on the company-editing form. It looks up a postal code from the city name,
' lets the user pick a document folder, fills the accounting-client field according to the
' interface setting, and moves the text selection inside the two date pickers segment by segment.
' Change events on each of the three tabs enable that tab's save button and relabel its quit
' button, but only while bolChange is set. On a tab switch the user can save or discard another
' tab's pending changes before Accept and Cancel are rebound to the current tab's buttons.
Imports System.Data.SqlClient
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills TxtPLZ with the first non-null PLZ found in dPost for the entered city. If no row
    ''' matches, TxtPLZ keeps its old value. A blank or whitespace-only city skips the query
    ''' entirely.
    ''' </summary>
    Private Sub Ort()

        If TxtOrt.Text.Trim <> "" Then
            Dim myConnection As New SqlConnection()
            Dim myCommand As New SqlCommand()
            Dim myReader As SqlDataReader
            Dim i As Integer

            ' The city is passed as a parameter, not concatenated into the SQL text; strSQL is a
            ' shared field and is overwritten here.
            strSQL = "SELECT PLZ from dPost "
            strSQL &= "WHERE Ort = @Ort "

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            Dim neueOr = myCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort")
            ' The trimmed input goes through ModuleTools.FncText before it is bound, so the query
            ' compares against that function's result, not the raw text.
            neueOr.Value = (ModuleTools.FncText(TxtOrt.Text.Trim))
            Try
                myReader = myCommand.ExecuteReader
                While myReader.Read
                    If Not myReader.IsDBNull(0) Then
                        ' The counter i lets only the first non-null row set the field; later rows
                        ' are read and ignored, so a city with several codes yields just the first
                        ' one returned.
                        If i = 0 Then
                            TxtPLZ.Text = myReader.GetString(0)
                            i = i + 1
                        End If
                    End If
                End While
                myReader.Close()
                myConnection.Close()
            Catch SQLexception As SqlException
                ' A database error is shown in a message box and swallowed, leaving TxtPLZ
                ' unchanged; the Finally block still closes the reader and connection.
                MsgBox(SQLexception.Message, MsgBoxStyle.Critical, "SIEMI")
            Finally
                If myReader IsNot Nothing Then myReader.Close()
                myConnection.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Opens a folder dialog that starts at the folder currently entered. Only when the user
    ''' confirms does it store the choice and mark the settings tab as changed.
    ''' </summary>
    Private Sub BtnDokPfad_Click(sender As Object, e As EventArgs) Handles btnDokPfad.Click
        Dim myfolder As FolderBrowserDialog
        Cursor.Current = Cursors.AppStarting
        myfolder = New FolderBrowserDialog
        myfolder.SelectedPath = txtOrdner.Text.Trim

        If myfolder.ShowDialog() = DialogResult.OK Then
            ' A trailing backslash is appended so the stored value can be prefixed directly to
            ' file names.
            txtOrdner.Text = myfolder.SelectedPath & "\"
            Seite1geaendert()
        End If

        ' Runs whether or not the dialog was confirmed, so gstrHauptPfad always mirrors the text
        ' box afterwards.
        gstrHauptPfad = txtOrdner.Text

    End Sub

    ''' <summary>
    ''' Fills the accounting-client field according to gSchnittstelle. Only value 2 does real work,
    ''' logging in through the SDK client object; every other value, including unknown ones, just
    ''' writes a descriptive label.
    ''' </summary>
    Private Sub BtnSageMand_Click(sender As Object, e As EventArgs) Handles btnMandBuha.Click
        Select Case gSchnittstelle
            Case 0
                txtMandantBuchhaltung.Text = "keine/andere Schnittstelle"

            Case 1
                txtMandantBuchhaltung.Text = "Topal Schnittstelle"

            Case 2
                Try
                    Dim sesamDebi As New SesamFibuSDK.OMandant

                    ' A return value of 0 counts as success; only then are the client's path and
                    ' the text box updated, and any other value shows an error and leaves both
                    ' untouched.
                    If sesamDebi.Login(2, "", "") = 0 Then
                        gMandantBuchhaltung = sesamDebi.Pfad
                        txtMandantBuchhaltung.Text = gMandantBuchhaltung
                    Else
                        MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If

                Catch exAct As NotImplementedException
                    MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
                End Try

            Case 3
                txtMandantBuchhaltung.Text = "Infoniqa ONE 50 TAF Schnittstelle"

            Case 4
                txtMandantBuchhaltung.Text = "Sage 200 Fibu Schnittstelle"

            Case 5
                txtMandantBuchhaltung.Text = "Abacus Debi Schnittstelle"

            Case 6
                txtMandantBuchhaltung.Text = "Pharos Debi Schnittstelle"

            Case 7
                txtMandantBuchhaltung.Text = "Buspro Debi Schnittstelle"

            Case Else
                txtMandantBuchhaltung.Text = "keine/andere Schnittstelle"
        End Select

    End Sub

    ''' <summary>
    ''' On entry, selects the first two-character segment so typing replaces it at once.
    ''' </summary>
    Private Sub DtpSperrenBis_Enter(sender As Object, e As EventArgs)
        dtpSperrenBis.SelectionStart = 0
        dtpSperrenBis.SelectionLength = 2 'Day
    End Sub

    ''' <summary>
    ''' If the value is not a valid date it falls back to gBeginnGeschaeftsJahr, focus returns to
    ''' the picker and a beep sounds.
    ''' </summary>
    Private Sub DtpSperrenBis_Leave(sender As Object, e As EventArgs)
        If Not IsDate(dtpSperrenBis.Value) Then
            dtpSperrenBis.Value = gBeginnGeschaeftsJahr
            dtpSperrenBis.Focus()
            Beep()
        End If
        ' Records the tab index of the field being left; the MouseClick handler compares against
        ' it to tell a first click from a click within the same field.
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Keeps the selection on whole date segments: the two characters at 0, the two at 3 and the
    ''' four at 6. Left from the first segment jumps to the last, Right from position 10 wraps back
    ''' to the first, and after typing the selection advances once a segment is complete.
    ''' </summary>
    Private Sub DtpSperrenBis_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Left Then
            If dtpSperrenBis.SelectionStart = 0 Then
                dtpSperrenBis.SelectionStart = 6
                dtpSperrenBis.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If dtpSperrenBis.SelectionStart = 10 Then
                dtpSperrenBis.SelectionStart = 0
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart = 3 Then
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart = 6 Then
                dtpSperrenBis.SelectionLength = 4
            End If
        Else
            If dtpSperrenBis.SelectionStart = 0 Then
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart = 2 Then
                ' The caret reaching position 2 means the first segment has been typed; it
                ' advances to the segment at 3 only if the text's first character is a digit. For
                ' example, typing "15" puts the caret at 2 and then selects characters 3 to 4.
                If IsNumeric(Mid(dtpSperrenBis.Text, 1, 1)) Then
                    dtpSperrenBis.SelectionStart = 3
                    dtpSperrenBis.SelectionLength = 2
                End If
            ElseIf dtpSperrenBis.SelectionStart = 3 Then
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart = 5 Then
                ' Same rule for the second segment: with the caret at 5, if character 4 (1-based)
                ' is a digit, the four-character segment at 6 is selected.
                If IsNumeric(Mid(dtpSperrenBis.Text, 4, 1)) Then
                    dtpSperrenBis.SelectionStart = 6
                    dtpSperrenBis.SelectionLength = 4
                End If
            ElseIf dtpSperrenBis.SelectionStart = 6 Then
                dtpSperrenBis.SelectionStart = 6
                dtpSperrenBis.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Snaps a mouse click to the enclosing segment, but only on the first click after arriving
    ''' from another field. Later clicks inside the same picker keep whatever caret position the
    ''' user chose.
    ''' </summary>
    Private Sub DtpSperrenBis_MouseClick(sender As Object, e As MouseEventArgs)
        'Wenn letztes Feld weiterGeben
        If intLastField <> dtpSperrenBis.TabIndex Then
            'Falls letztes Feld weiter vorne stand
            If dtpSperrenBis.SelectionStart = 0 Or dtpSperrenBis.SelectionStart = 1 Or dtpSperrenBis.SelectionStart = 2 Then
                dtpSperrenBis.SelectionStart = 0
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart = 2 Or dtpSperrenBis.SelectionStart = 3 Or dtpSperrenBis.SelectionStart = 4 Then
                dtpSperrenBis.SelectionStart = 3
                dtpSperrenBis.SelectionLength = 2
            ElseIf dtpSperrenBis.SelectionStart >= 5 Then
                dtpSperrenBis.SelectionStart = 6
                dtpSperrenBis.SelectionLength = 4
            End If
            ' Once this is set, further clicks skip the snapping until another field's Leave
            ' handler overwrites intLastField.
            intLastField = dtpSperrenBis.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Same segment selection on entry as the other date picker.
    ''' </summary>
    Private Sub DtpGJ_Enter(sender As Object, e As EventArgs)
        dtpGJ.SelectionStart = 0
        dtpGJ.SelectionLength = 2 'Day
    End Sub

    ''' <summary>
    ''' An invalid value falls back to today's date here, not to the fiscal-year start as in the
    ''' other picker; focus returns and a beep sounds.
    ''' </summary>
    Private Sub DtpGJ_Leave(sender As Object, e As EventArgs)
        If Not IsDate(dtpGJ.Value) Then
            dtpGJ.Value = Date.Today
            dtpGJ.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same segment navigation as DtpSperrenBis_KeyUp, applied to dtpGJ.
    ''' </summary>
    Private Sub DtpGJ_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Left Then
            If dtpGJ.SelectionStart = 0 Then
                dtpGJ.SelectionStart = 6
                dtpGJ.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If dtpGJ.SelectionStart = 10 Then
                dtpGJ.SelectionStart = 0
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart = 3 Then
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart = 6 Then
                dtpGJ.SelectionLength = 4
            End If
        Else
            If dtpGJ.SelectionStart = 0 Then
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart = 2 Then
                If IsNumeric(Mid(dtpGJ.Text, 1, 1)) Then
                    dtpGJ.SelectionStart = 3
                    dtpGJ.SelectionLength = 2
                End If
            ElseIf dtpGJ.SelectionStart = 3 Then
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart = 5 Then
                If IsNumeric(Mid(dtpGJ.Text, 4, 1)) Then
                    dtpGJ.SelectionStart = 6
                    dtpGJ.SelectionLength = 4
                End If
            ElseIf dtpGJ.SelectionStart = 6 Then
                dtpGJ.SelectionStart = 6
                dtpGJ.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same first-click snapping as DtpSperrenBis_MouseClick, shared through intLastField.
    ''' </summary>
    Private Sub DtpGJ_MouseClick(sender As Object, e As MouseEventArgs)
        'Wenn letztes Feld weiterGeben
        If intLastField <> dtpGJ.TabIndex Then
            'Falls letztes Feld weiter vorne stand
            If dtpGJ.SelectionStart = 0 Or dtpGJ.SelectionStart = 1 Or dtpGJ.SelectionStart = 2 Then
                dtpGJ.SelectionStart = 0
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart = 2 Or dtpGJ.SelectionStart = 3 Or dtpGJ.SelectionStart = 4 Then
                dtpGJ.SelectionStart = 3
                dtpGJ.SelectionLength = 2
            ElseIf dtpGJ.SelectionStart >= 5 Then
                dtpGJ.SelectionStart = 6
                dtpGJ.SelectionLength = 4
            End If
            intLastField = dtpGJ.TabIndex
        End If
    End Sub

#Region "Event-Handler"
    ''' <summary>
    ''' Edits to the address and UID fields mark the first tab as changed.
    ''' </summary>
    Private Sub On_change_p(sender As Object, e As System.EventArgs) Handles TxtOrt.ValueChanged, TxtPLZ.ValueChanged, txtLand.ValueChanged, TxtStrasse.ValueChanged, TxtUID.ValueChanged, TxtHausnummer.ValueChanged
        Seite0geaendert()
    End Sub

    ''' <summary>
    ''' Option, folder, date and label changes all mark the second tab (index 1) as changed.
    ''' </summary>
    Private Sub On_change_p1(sender As Object, e As System.EventArgs) Handles cbRapProAnzahl.CheckedChanged, cbRapRabatt.CheckedChanged, txtRapportZusatz.ValueChanged,
        rbRapNrVorschlag.Click, rbRapportZusatz.Click,
        dtpGJ.ValueChanged, dtpSperrenBis.ValueChanged, txtOrdner.ValueChanged, txtProBezMZ.ValueChanged, txtProBezEW.ValueChanged, txtProBezEZ.ValueChanged, txtWaehrung.ValueChanged, cbProjektNrAktiv.CheckedChanged, cbBudgetProjektdauer.CheckedChanged, cbVisum2.CheckedChanged, cbVisum1.CheckedChanged,
        cbProjekteSperren.CheckedChanged, CbFileStream.CheckedChanged, CbTeams.CheckedChanged
        Seite1geaendert()
    End Sub

    ''' <summary>
    ''' Accounting-interface and wage-type changes mark the third tab (index 2) as changed.
    ''' </summary>
    Private Sub On_change_p2(sender As Object, e As System.EventArgs) Handles rbDebiOderFibu.Click, txtMandantBuchhaltung.ValueChanged, uneLohnarten_m.ValueChanged, uneLohnarten_h.ValueChanged, CBfreieRgNr.CheckedChanged
        Seite2geaendert()
    End Sub

    ''' <summary>
    ''' Selects the whole content when a control enters edit mode, so typing replaces the old value;
    ''' the call is late-bound on sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As System.EventArgs) Handles TxtOrt.AfterEnterEditMode, TxtPLZ.AfterEnterEditMode, txtLand.AfterEnterEditMode, TxtStrasse.AfterEnterEditMode, dtpGJ.AfterEnterEditMode, dtpSperrenBis.AfterEnterEditMode, txtProBezMZ.AfterEnterEditMode, txtProBezEW.AfterEnterEditMode, txtProBezEZ.AfterEnterEditMode, txtWaehrung.AfterEnterEditMode, uneLohnarten_m.AfterEnterEditMode, uneLohnarten_h.AfterEnterEditMode, TxtHausnummer.AfterEnterEditMode
        sender.selectAll
    End Sub

    ''' <summary>
    ''' Shows pending edits on tab 0 by enabling its save button and turning quit into cancel.
    ''' Nothing happens while bolChange is False, so loading values into the controls does not mark
    ''' the tab dirty.
    ''' </summary>
    Private Sub Seite0geaendert()
        If bolChange Then
            BtnSpeichern.Enabled = True
            BtnQuit.Text = "&Abbrechen"
        End If
    End Sub

    ''' <summary>
    ''' Reverses Seite0geaendert, also only while bolChange is True.
    ''' </summary>
    Private Sub Seite0sperren()
        If bolChange Then
            BtnSpeichern.Enabled = False
            BtnQuit.Text = "S&chliessen"
        End If
    End Sub

    Private Sub Seite1geaendert()
        If bolChange Then
            BtnSpeichern1.Enabled = True
            BtnQuit1.Text = "&Abbrechen"
        End If
    End Sub

    Private Sub Seite1sperren()
        If bolChange Then
            BtnSpeichern1.Enabled = False
            BtnQuit1.Text = "S&chliessen"
        End If
    End Sub

    Private Sub Seite2geaendert()
        If bolChange Then
            BtnSpeichern2.Enabled = True
            BtnQuit2.Text = "&Abbrechen"
        End If
    End Sub

    Private Sub Seite2sperren()
        If bolChange Then
            BtnSpeichern2.Enabled = False
            BtnQuit2.Text = "S&chliessen"
        End If
    End Sub

    ''' <summary>
    ''' Runs after the tab has switched. If another tab still has its save button enabled, it asks
    ''' once whether to save. Yes calls BtnSpeichern_Click, No calls that tab's quit handler, and
    ''' Cancel jumps back to the tab with pending changes.
    ''' </summary>
    Private Sub TabControl_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        Dim ergebnis As Microsoft.VisualBasic.MsgBoxResult

        ' The first enabled save button in tab order wins, so even when two other tabs have
        ' pending changes, only one prompt appears per click.
        If TabControl1.SelectedIndex = 0 Then
            If BtnSpeichern1.Enabled Then
                ergebnis = MsgBox("Änderungen in den Grundeinstellungen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit1_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 1
                End If
            ElseIf BtnSpeichern2.Enabled Then
                ergebnis = MsgBox("Änderungen in den Schnittstellen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit2_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 2
                End If
            End If

        ElseIf TabControl1.SelectedIndex = 1 Then
            If BtnSpeichern.Enabled Then
                ergebnis = MsgBox("Änderungen in den Lizenzangaben speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 0
                End If

            ElseIf BtnSpeichern2.Enabled Then
                ergebnis = MsgBox("Änderungen in den Schnittstellen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit2_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 2
                End If

            End If

        ElseIf TabControl1.SelectedIndex = 2 Then
            If BtnSpeichern.Enabled Then
                ergebnis = MsgBox("Änderungen in den Lizenzangaben speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 0
                End If

            ElseIf BtnSpeichern1.Enabled Then
                ergebnis = MsgBox("Änderungen in den Grundeinstellungen speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                If ergebnis = vbYes Then
                    BtnSpeichern_Click(sender, e)
                ElseIf ergebnis = vbNo Then
                    BtnQuit1_Click(sender, e)
                Else
                    TabControl1.SelectedIndex = 1
                End If

            End If

        End If

        ' Evaluated after any Cancel jump, so the Enter and Escape keys always match the tab
        ' finally shown.
        If TabControl1.SelectedIndex = 0 Then
            AcceptButton = BtnSpeichern
            CancelButton = BtnQuit
        ElseIf TabControl1.SelectedIndex = 1 Then
            AcceptButton = BtnSpeichern1
            CancelButton = BtnQuit1
        Else
            AcceptButton = BtnSpeichern2
            CancelButton = BtnQuit2
        End If

    End Sub

    ''' <summary>
    ''' When the form closes, the first IFormAction found in the parent chain receives the form's
    ''' caption through MdiFensterDarstellen.
    ''' </summary>
    Private Sub FrmFirmaBearbeiten_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim f As IFormAction

        Try
            f = GetMIDParent(MdiParent)
            f.MdiFensterDarstellen(Text)

        Catch exMode As NotImplementedException
            MsgBox(exMode.Message, MsgBoxStyle.Information, "SIEMI")

        End Try

    End Sub

    Private Sub FrmFirmaBearbeiten_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        Dim strKey As String

        ' The help topic depends on both the form name and the selected tab, so each tab can open
        ' its own page.
        strKey = AktivesFensterHilfe(Name, TabControl1.SelectedIndex)

        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strKey)

    End Sub

    ''' <summary>
    ''' Recurses up the Parent chain and lets each level overwrite its own result with the
    ''' ancestor's. The returned value therefore comes from the root control alone: it is that root
    ''' if it implements IFormAction, and Nothing otherwise.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim f As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            f = ctrl
        End If

        If ctrl.Parent IsNot Nothing Then
            f = GetMIDParent(ctrl.Parent)
        End If

        Return f
    End Function

    ''' <summary>
    ''' The UID field also selects its whole content on focus entry, on top of the edit-mode
    ''' selection above.
    ''' </summary>
    Private Sub On_enter(sender As Object, e As EventArgs) Handles TxtUID.Enter
        sender.SelectAll
    End Sub

#End Region
End Class
