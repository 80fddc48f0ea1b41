' Steers the caret through five date fields one segment at a time, treating each text as a
' two-digit day at position 0, a two-digit month at 3 and a four-digit year at 6. The MouseClick
' handlers snap only the first click in a field to the segment under the caret. The shared field
' intLastField holds the TabIndex of the field that was last snapped, and every click handler here
' reads and writes it. The KeyUp handlers widen, advance or wrap the selection after typing or
' arrow keys. The form also reloads the active tab's grid from a modal search dialog, reformats
' the remark and comment boxes on Enter with bolChange held False, and on close calls
' MdiFensterDarstellen with this form's caption on the IFormAction found by walking up the parent
' chain.
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports INIFileInteropVB
Imports combit.ListLabel31
Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snaps to a whole segment only while intLastField differs from this field's TabIndex. Caret 0
    ''' to 2 selects the day (start 0, length 2), 3 to 4 the month (start 3, length 2), and 5 or
    ''' more the year (start 6, length 4). For example, a click that leaves the caret at 7 selects
    ''' positions 6 to 9.
    ''' </summary>
    Private Sub DtpDatErledigt_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpDatErledigt.MouseClick
        If Me.intLastField <> Me.DtpDatErledigt.TabIndex Then
            ' Position 2 already matches here, so a click right after the day digits selects the
            ' day; the month branch below is reached only for 3 and 4.
            If Me.DtpDatErledigt.SelectionStart = 0 Or Me.DtpDatErledigt.SelectionStart = 1 Or Me.DtpDatErledigt.SelectionStart = 2 Then
                Me.DtpDatErledigt.SelectionStart = 0
                Me.DtpDatErledigt.SelectionLength = 2
            ElseIf Me.DtpDatErledigt.SelectionStart = 2 Or Me.DtpDatErledigt.SelectionStart = 3 Or Me.DtpDatErledigt.SelectionStart = 4 Then
                Me.DtpDatErledigt.SelectionStart = 3
                Me.DtpDatErledigt.SelectionLength = 2
            ElseIf Me.DtpDatErledigt.SelectionStart >= 5 Then
                Me.DtpDatErledigt.SelectionStart = 6
                Me.DtpDatErledigt.SelectionLength = 4
            End If
            ' Recorded after snapping, so further clicks in the same field place the caret freely
            ' until a click handler of another field overwrites intLastField.
            Me.intLastField = Me.DtpDatErledigt.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' KeyUp fires after the key has moved the caret, so SelectionStart already holds the new
    ''' position. Left at the start wraps to the year, Right at the end wraps to the day, and a
    ''' Right that lands on a segment start selects that segment. Any other key selects the segment
    ''' under the caret, or moves on to the next segment once the caret sits on a separator.
    ''' </summary>
    Private Sub DtpDatFrist_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDatFrist.KeyUp
        If e.KeyCode = Keys.Left Then
            ' Only position 0 is handled for Left; at any other position the control's own caret
            ' movement stands. The selection runs from the year's first digit onward.
            If Me.DtpDatFrist.SelectionStart = 0 Then
                Me.DtpDatFrist.SelectionStart = 6
                Me.DtpDatFrist.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Position 10 is just past the fourth year digit of a 10-character date, so Right
            ' there wraps back to the day.
            If Me.DtpDatFrist.SelectionStart = 10 Then
                Me.DtpDatFrist.SelectionStart = 0
                Me.DtpDatFrist.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFrist.SelectionStart = 3 Then
                Me.DtpDatFrist.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFrist.SelectionStart = 6 Then
                Me.DtpDatFrist.SelectionLength = 4
                Exit Sub
            End If
        Else
            ' Covers every key other than Left and Right, for example a typed digit. Position 0
            ' selects the day, so the next keystroke replaces both day digits.
            If Me.DtpDatFrist.SelectionStart = 0 Then
                Me.DtpDatFrist.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFrist.SelectionStart = 2 Then
                ' Mid is 1-based, so this tests the day's first character. Only if it is a digit
                ' does the caret at 2 jump on to the month (start 3, length 2); otherwise nothing
                ' changes.
                If IsNumeric(Mid(Me.DtpDatFrist.Text, 1, 1)) Then
                    Me.DtpDatFrist.SelectionStart = 3
                    Me.DtpDatFrist.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf Me.DtpDatFrist.SelectionStart = 3 Then
                Me.DtpDatFrist.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFrist.SelectionStart = 5 Then
                ' Mid(Text, 4, 1) is the character at zero-based position 3, the month's first
                ' digit. If it is a digit, the caret at 5 moves on to select the year (start 6,
                ' length 4).
                If IsNumeric(Mid(Me.DtpDatFrist.Text, 4, 1)) Then
                    Me.DtpDatFrist.SelectionStart = 6
                    Me.DtpDatFrist.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf Me.DtpDatFrist.SelectionStart = 6 Then
                ' Reselects all four year digits, so typing at the start of the year overwrites
                ' the whole year.
                Me.DtpDatFrist.SelectionStart = 6
                Me.DtpDatFrist.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub DtpDatFrist_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpDatFrist.MouseClick
        If Me.intLastField <> Me.DtpDatFrist.TabIndex Then
            If Me.DtpDatFrist.SelectionStart = 0 Or Me.DtpDatFrist.SelectionStart = 1 Or Me.DtpDatFrist.SelectionStart = 2 Then
                Me.DtpDatFrist.SelectionStart = 0
                Me.DtpDatFrist.SelectionLength = 2
            ElseIf Me.DtpDatFrist.SelectionStart = 2 Or Me.DtpDatFrist.SelectionStart = 3 Or Me.DtpDatFrist.SelectionStart = 4 Then
                Me.DtpDatFrist.SelectionStart = 3
                Me.DtpDatFrist.SelectionLength = 2
            ElseIf Me.DtpDatFrist.SelectionStart >= 5 Then
                Me.DtpDatFrist.SelectionStart = 6
                Me.DtpDatFrist.SelectionLength = 4
            End If
            Me.intLastField = Me.DtpDatFrist.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Applies the same key handling as DtpDatFrist_KeyUp to DtpDatFristIntern, with the same
    ''' positions, lengths and digit checks.
    ''' </summary>
    Private Sub DtpDatFristIntern_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDatFristIntern.KeyUp
        If e.KeyCode = Keys.Left Then
            If Me.DtpDatFristIntern.SelectionStart = 0 Then
                Me.DtpDatFristIntern.SelectionStart = 6
                Me.DtpDatFristIntern.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.DtpDatFristIntern.SelectionStart = 10 Then
                Me.DtpDatFristIntern.SelectionStart = 0
                Me.DtpDatFristIntern.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFristIntern.SelectionStart = 3 Then
                Me.DtpDatFristIntern.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFristIntern.SelectionStart = 6 Then
                Me.DtpDatFristIntern.SelectionLength = 4
                Exit Sub
            End If
        Else
            If Me.DtpDatFristIntern.SelectionStart = 0 Then
                Me.DtpDatFristIntern.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFristIntern.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpDatFristIntern.Text, 1, 1)) Then
                    Me.DtpDatFristIntern.SelectionStart = 3
                    Me.DtpDatFristIntern.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf Me.DtpDatFristIntern.SelectionStart = 3 Then
                Me.DtpDatFristIntern.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatFristIntern.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpDatFristIntern.Text, 4, 1)) Then
                    Me.DtpDatFristIntern.SelectionStart = 6
                    Me.DtpDatFristIntern.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf Me.DtpDatFristIntern.SelectionStart = 6 Then
                Me.DtpDatFristIntern.SelectionStart = 6
                Me.DtpDatFristIntern.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same first-click snapping as DtpDatErledigt_MouseClick. Because it writes the
    ''' shared intLastField, a snap here lets the next click in any other date field snap again.
    ''' </summary>
    Private Sub DtpDatFristIntern_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpDatFristIntern.MouseClick
        If Me.intLastField <> Me.DtpDatFristIntern.TabIndex Then
            If Me.DtpDatFristIntern.SelectionStart = 0 Or Me.DtpDatFristIntern.SelectionStart = 1 Or Me.DtpDatFristIntern.SelectionStart = 2 Then
                Me.DtpDatFristIntern.SelectionStart = 0
                Me.DtpDatFristIntern.SelectionLength = 2
            ElseIf Me.DtpDatFristIntern.SelectionStart = 2 Or Me.DtpDatFristIntern.SelectionStart = 3 Or Me.DtpDatFristIntern.SelectionStart = 4 Then
                Me.DtpDatFristIntern.SelectionStart = 3
                Me.DtpDatFristIntern.SelectionLength = 2
            ElseIf Me.DtpDatFristIntern.SelectionStart >= 5 Then
                Me.DtpDatFristIntern.SelectionStart = 6
                Me.DtpDatFristIntern.SelectionLength = 4
            End If
            Me.intLastField = Me.DtpDatFristIntern.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Applies the same key handling as DtpDatFrist_KeyUp to DtpDatErfasst.
    ''' </summary>
    Private Sub DtpDatErfasst_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDatErfasst.KeyUp
        If e.KeyCode = Keys.Left Then
            If Me.DtpDatErfasst.SelectionStart = 0 Then
                Me.DtpDatErfasst.SelectionStart = 6
                Me.DtpDatErfasst.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.DtpDatErfasst.SelectionStart = 10 Then
                Me.DtpDatErfasst.SelectionStart = 0
                Me.DtpDatErfasst.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatErfasst.SelectionStart = 3 Then
                Me.DtpDatErfasst.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatErfasst.SelectionStart = 6 Then
                Me.DtpDatErfasst.SelectionLength = 4
                Exit Sub
            End If
        Else
            If Me.DtpDatErfasst.SelectionStart = 0 Then
                Me.DtpDatErfasst.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatErfasst.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpDatErfasst.Text, 1, 1)) Then
                    Me.DtpDatErfasst.SelectionStart = 3
                    Me.DtpDatErfasst.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf Me.DtpDatErfasst.SelectionStart = 3 Then
                Me.DtpDatErfasst.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatErfasst.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpDatErfasst.Text, 4, 1)) Then
                    Me.DtpDatErfasst.SelectionStart = 6
                    Me.DtpDatErfasst.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf Me.DtpDatErfasst.SelectionStart = 6 Then
                Me.DtpDatErfasst.SelectionStart = 6
                Me.DtpDatErfasst.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same first-click snapping for DtpDatErfasst, updating the shared intLastField.
    ''' </summary>
    Private Sub DtpDatErfasst_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpDatErfasst.MouseClick
        If Me.intLastField <> Me.DtpDatErfasst.TabIndex Then
            If Me.DtpDatErfasst.SelectionStart = 0 Or Me.DtpDatErfasst.SelectionStart = 1 Or Me.DtpDatErfasst.SelectionStart = 2 Then
                Me.DtpDatErfasst.SelectionStart = 0
                Me.DtpDatErfasst.SelectionLength = 2
            ElseIf Me.DtpDatErfasst.SelectionStart = 2 Or Me.DtpDatErfasst.SelectionStart = 3 Or Me.DtpDatErfasst.SelectionStart = 4 Then
                Me.DtpDatErfasst.SelectionStart = 3
                Me.DtpDatErfasst.SelectionLength = 2
            ElseIf Me.DtpDatErfasst.SelectionStart >= 5 Then
                Me.DtpDatErfasst.SelectionStart = 6
                Me.DtpDatErfasst.SelectionLength = 4
            End If
            Me.intLastField = Me.DtpDatErfasst.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Applies the same key handling as DtpDatFrist_KeyUp to DtpDatEingang.
    ''' </summary>
    Private Sub DtpDatEingang_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDatEingang.KeyUp
        If e.KeyCode = Keys.Left Then
            If Me.DtpDatEingang.SelectionStart = 0 Then
                Me.DtpDatEingang.SelectionStart = 6
                Me.DtpDatEingang.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.DtpDatEingang.SelectionStart = 10 Then
                Me.DtpDatEingang.SelectionStart = 0
                Me.DtpDatEingang.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatEingang.SelectionStart = 3 Then
                Me.DtpDatEingang.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatEingang.SelectionStart = 6 Then
                Me.DtpDatEingang.SelectionLength = 4
                Exit Sub
            End If
        Else
            If Me.DtpDatEingang.SelectionStart = 0 Then
                Me.DtpDatEingang.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatEingang.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpDatEingang.Text, 1, 1)) Then
                    Me.DtpDatEingang.SelectionStart = 3
                    Me.DtpDatEingang.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf Me.DtpDatEingang.SelectionStart = 3 Then
                Me.DtpDatEingang.SelectionLength = 2
                Exit Sub
            ElseIf Me.DtpDatEingang.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpDatEingang.Text, 4, 1)) Then
                    Me.DtpDatEingang.SelectionStart = 6
                    Me.DtpDatEingang.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf Me.DtpDatEingang.SelectionStart = 6 Then
                Me.DtpDatEingang.SelectionStart = 6
                Me.DtpDatEingang.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same first-click snapping for DtpDatEingang, updating the shared intLastField.
    ''' </summary>
    Private Sub DtpDatEingang_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpDatEingang.MouseClick
        If Me.intLastField <> Me.DtpDatEingang.TabIndex Then
            If Me.DtpDatEingang.SelectionStart = 0 Or Me.DtpDatEingang.SelectionStart = 1 Or Me.DtpDatEingang.SelectionStart = 2 Then
                Me.DtpDatEingang.SelectionStart = 0
                Me.DtpDatEingang.SelectionLength = 2
            ElseIf Me.DtpDatEingang.SelectionStart = 2 Or Me.DtpDatEingang.SelectionStart = 3 Or Me.DtpDatEingang.SelectionStart = 4 Then
                Me.DtpDatEingang.SelectionStart = 3
                Me.DtpDatEingang.SelectionLength = 2
            ElseIf Me.DtpDatEingang.SelectionStart >= 5 Then
                Me.DtpDatEingang.SelectionStart = 6
                Me.DtpDatEingang.SelectionLength = 4
            End If
            Me.intLastField = Me.DtpDatEingang.TabIndex
        End If
    End Sub

#Region "Parent FrmMain suchen"
    ''' <summary>
    ''' Recurses through Parent up to the control that has no parent. Whenever ctrl has a Parent,
    ''' the recursive result replaces any match found at ctrl itself, so the return value depends
    ''' only on that topmost control. It is that control cast to IFormAction if it implements the
    ''' interface, otherwise Nothing. For example, a ctrl that implements IFormAction but whose
    ''' parentless parent does not yields Nothing. Reading Parent on a Nothing ctrl throws.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim MIDParent As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            MIDParent = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            MIDParent = GetMIDParent(ctrl.Parent)
        End If

        Return MIDParent

    End Function
#End Region

#Region "SUCHEN und FINDEN"
    ''' <summary>
    ''' Opens the search dialog modally, and only when it returns OK reloads the list and shows the
    ''' chosen entry.
    ''' </summary>
    Private Sub BtnSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSuchen.Click
        Dim ObjFrm As New FrmRapportePendenzenSuchen
        Dim RetVal As Microsoft.VisualBasic.MsgBoxResult
        Me.CmbProjekteCode.Focus()
        RetVal = ObjFrm.ShowDialog(Me)
        If RetVal = DialogResult.OK Then
            ' bolChange stays False for the whole reload and is set to True at the end, whatever
            ' value it had before.
            bolChange = False
            Me.DatenAnzeigeLoeschen()
            Me.CmbKurzzeichen.Text = ObjFrm.strKurzzeichen
            ' Resets CmbWelchePendenzen to its first entry and copies the dialog's strKurzzeichen
            ' into CmbKurzzeichen before any grid is refilled, so the refill sees these values.
            Me.CmbWelchePendenzen.SelectedIndex = 0
            ' Tab index 1 refills the Pro grid and index 2 the Abt grid; index 0 and any other
            ' index refill the Mit grid.
            If Me.TabControl1.SelectedIndex = 0 Then
                Me.PopulateDataGridPendenzenMit()
                ' REF: http://www.vbforums.com/showthread.php?163024-Determine-what-page-is-the-active-page-using-the-OnChange-event-of-the-Tabcontrol
            ElseIf Me.TabControl1.SelectedIndex = 1 Then
                Me.PopulateDataGridPendenzenPro()
            ElseIf Me.TabControl1.SelectedIndex = 2 Then
                Me.PopulateDataGridPendenzenAbt()
            Else
                Me.PopulateDataGridPendenzenMit()
            End If
            ' The id from the dialog is stored after the refill. ZeileMarkierenMit is called with
            ' it whichever tab was refilled, then DatenAnzeigen shows that record and Seite1Frei
            ' runs.
            Me.intPendenzenListeId = ObjFrm.intPendId
            strMode = ""
            Me.ZeileMarkierenMit(Me.intPendenzenListeId)
            Me.DatenAnzeigen(Me.intPendenzenListeId)
            Me.Seite1Frei()
            bolChange = True
        End If
        ' The dialog is disposed on both the OK and the cancel path, because a form shown with
        ' ShowDialog is not disposed when it closes.
        ObjFrm.Dispose()
    End Sub
#End Region

#Region "Kommentar ausblenden beim Mausklick in einer EDIT-Zone"
    'REF: http://www.vbforums.com/showthread.php?336846-Detect-click-outside-of-textbox
    Private Shadows Sub TxtKommentar_Bemerkuung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBemerkung.Enter, TxtKommentar.Enter
        ' Handles Enter for both TxtBemerkung and TxtKommentar. bolChange is False while
        ' Schrift_RTF_Setzen runs, and afterwards the saved value is restored instead of forcing
        ' True, so entering a box leaves the flag as it found it.
        Dim OldBolChange As Boolean
        OldBolChange = bolChange
        bolChange = False
        Me.Schrift_RTF_Setzen()
        bolChange = OldBolChange
    End Sub
#End Region

    ''' <summary>
    ''' Handles this form's own FormClosed event. It passes the form's current Text as the argument,
    ''' so a caption changed at runtime changes what MdiFensterDarstellen receives.
    ''' </summary>
    Private Sub FrmRapporteUebersicht_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '**** Der zuggehörende Toolbar einblenden
        Try
            'Der zugehörende TOOLBAR wieder sichtbar machen
            'Gab einen Absturz, wenn der TabPage 1 aktiv war (OWN), Toolbar2 eingeblendet war.
            'also nicht gefunden wurde und somit das Objekt NOTHING war.
            Me.GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            ' Only NotImplementedException is caught here; its message appears in an information
            ' box titled "SIEMI", and other exception types pass on out of the handler.
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

End Class
