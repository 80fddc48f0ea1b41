' Gives the sync form's input fields their behavior: DtpBisDat is edited in fixed text segments,
' editable fields select all their content, the subfolder and reminder-time combos are checked
' when focus leaves them, and the project and project-number combos stay index-aligned. Several
' Leave handlers store the TabIndex of the field just left in the shared intLastField.
' DtpBisDat_MouseClick compares against that value to spot the first click after arriving from
' another field. PopulateZeit fills the list that CmbErinnerungsZeit_Leave checks against. On
' close, the form's Text is passed to MdiFensterDarstellen on the IFormAction that GetMIDParent
' finds.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selection between three text segments: positions 0–1 (length 2), 3–4 (length 2)
    ''' and 6–9 (length 4). Arrow keys wrap around, and typing moves on to the next segment.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpBisDat.KeyUp

        If e.KeyCode = Keys.Left Then

            ' Left at the very start wraps to the last segment.
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If

        ElseIf e.KeyCode = Keys.Right Then

            ' Right at the end (position 10) wraps back to the first segment; at 3 or 6 it
            ' re-selects the segment there.
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4

            End If

        Else
            ' Any other key is treated as typing, so the caret position shows how far the current
            ' segment is filled.
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 2 Then
                ' After typing two day characters the caret is at 2; if the first character (Mid
                ' is 1-based) is a digit, the selection jumps to the month. For example, typing
                ' "15" selects positions 3–4.
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If

            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 5 Then
                ' Mid position 4 is index 3, the first month character; if it is a digit, the
                ' selection jumps to the 4-character year.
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

    Private Sub DtpBisDat_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpBisDat.MouseClick
        ' Runs only on the first click after another field was recorded in intLastField. Later
        ' clicks leave the caret where the user put it until a Leave handler overwrites
        ' intLastField.
        If intLastField <> DtpBisDat.TabIndex Then
            ' A caret at 2 matches this branch first, so it selects the day segment, not the
            ' month.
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
    Private Sub On_AfterEnterEditMode(sender As System.Object, e As System.EventArgs) Handles CmbVonAdr.AfterEnterEditMode, TxtJahr.AfterEnterEditMode, TxtOrdner.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, CmbBisAdr.AfterEnterEditMode, CmbSubfolder.AfterEnterEditMode
        ' SelectAll is called late-bound on Object, so every control in the Handles list must
        ' expose it at run time.
        sender.selectall
    End Sub
    Private Sub CmbSubfolder_Leave(sender As Object, e As System.EventArgs) Handles CmbSubfolder.Leave
        ' Empty text is corrected only when there are items to fall back on; an empty list lets
        ' the field stay empty.
        If CmbSubfolder.Text = "" Then
            If CmbSubfolder.Items.Count > 0 Then
                MsgBox("Bitte Unterordner für Export wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbSubfolder.SelectedIndex = 0
                CmbSubfolder.Focus()
            End If
        Else
            ' Text typed that matches no item gives SelectedIndex -1 and resets to the first item,
            ' or clears the text when the list has no items.
            If CmbSubfolder.SelectedIndex < 0 Then
                MsgBox("Unterordner für Export nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbSubfolder.Items.Count > 0 Then CmbSubfolder.SelectedIndex = 0 Else CmbSubfolder.Text = ""
                CmbSubfolder.Focus()
            Else
                ' Rewrites the text from the matched item so it shows exactly that item's display
                ' text.
                CmbSubfolder.Text = CmbSubfolder.Items.Item(CmbSubfolder.SelectedIndex).DisplayText
                CmbSubfolder.Refresh()
            End If
        End If
        ' Recorded even when focus was pulled back above, so DtpBisDat_MouseClick sees this field
        ' as the last one.
        intLastField = sender.tabindex
    End Sub

    Private Sub On_leave(sender As Object, e As System.EventArgs) Handles TxtJahr.Leave
        intLastField = sender.tabindex
    End Sub

    Private Sub CmbVonPro_SelectionChanged(sender As Object, e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        ' The Focused check limits syncing to user changes: the combos set here are not focused,
        ' so their own handlers do nothing and no loop follows. The four lists are assumed to
        ' share the same item order.
        If CmbVonPro.Focused Then
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbVonProNr.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonPro.SelectedIndex
        End If
    End Sub
    Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            CmbBisPro.SelectedIndex = CmbVonProNr.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' The "Bis" pair only syncs with each other, so an end project can differ from the start
    ''' project.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(sender As Object, e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then
            CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
        End If
    End Sub
    Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
        End If
    End Sub
    Private Sub LblVonPro_Click(sender As Object, e As System.EventArgs) Handles LblVonProjekt.Click
        ' Only acts when this label is not already highlighted. It highlights this label, resets
        ' the other one and moves the number combos to tab indexes 106/107.
        If LblVonProjekt.ForeColor = SystemColors.ControlText Then
            ' The four array values map to alpha, red, green and blue in Color.FromArgb.
            LblVonProjekt.ForeColor = Color.FromArgb(ModuleVariablen.myArrColorMarkierung3(0), ModuleVariablen.myArrColorMarkierung3(1), ModuleVariablen.myArrColorMarkierung3(2), ModuleVariablen.myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 106
            CmbBisProNr.TabIndex = 107
        End If
    End Sub
    Private Sub LblVonProNr_Click(sender As Object, e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(ModuleVariablen.myArrColorMarkierung3(0), ModuleVariablen.myArrColorMarkierung3(1), ModuleVariablen.myArrColorMarkierung3(2), ModuleVariablen.myArrColorMarkierung3(3))
            LblVonProjekt.ForeColor = SystemColors.ControlText
            ' With the number label active, the number combos return to tab indexes 6/7.
            CmbVonProNr.TabIndex = 6
            CmbBisProNr.TabIndex = 7
        End If
    End Sub
    Private Sub PopulateZeit()
        Dim strTmp As String

        CmbErinnerungsZeit.Items.Clear()

        ' Builds 48 half-hour entries from "00:00" to "23:30"; hours below 10 get a leading zero,
        ' so 7 gives "07:00" and "07:30".
        For i As Integer = 0 To 23
            If i < 10 Then strTmp = "0" & i Else strTmp = i
            CmbErinnerungsZeit.Items.Add(strTmp & ":00")
            CmbErinnerungsZeit.Items.Add(strTmp & ":30")
        Next
    End Sub
    Private Sub CmbErinnerungsZeit_Leave(sender As System.Object, e As System.EventArgs) Handles CmbErinnerungsZeit.Leave
        If CmbErinnerungsZeit.Text = "" Then
            If CmbErinnerungsZeit.Items.Count > 0 Then
                MsgBox("Bitte Erinnerungszeit wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbErinnerungsZeit.SelectedIndex = 0
                CmbErinnerungsZeit.Focus()
            End If
        Else
            ' Unlike the subfolder check, an unmatched time always falls back to index 0.
            If CmbErinnerungsZeit.SelectedIndex < 0 Then
                MsgBox("Erinnerungszeit nicht erlaubt!", MsgBoxStyle.Critical, "SIEMI")
                CmbErinnerungsZeit.SelectedIndex = 0
                CmbErinnerungsZeit.Focus()
            Else
                CmbErinnerungsZeit.Text = CmbErinnerungsZeit.Items.Item(CmbErinnerungsZeit.SelectedIndex).DisplayText
                CmbErinnerungsZeit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    Private Sub UneErrMinuten_MouseClick(sender As Object, e As MouseEventArgs) Handles UneErrMinuten.MouseClick
        sender.selectall
    End Sub

    Private Sub UneErrMinuten_Enter(sender As Object, e As EventArgs) Handles UneErrMinuten.Enter
        sender.selectall
    End Sub
    Private Sub FrmOutlookSync_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' A NullReferenceException from an absent MdiParent or from a Nothing result of
            ' GetMIDParent is caught here and shown as a message.
            Call GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Recursion overwrites frmTmp with the parent's result, so the answer depends only on the
    ''' topmost ancestor: it is that control if it implements IFormAction, otherwise Nothing. A
    ''' top-level MdiParent with no Parent is returned itself.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim frmTmp As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            frmTmp = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then
            frmTmp = GetMIDParent(ctrl.Parent)
        End If
        Return frmTmp
    End Function

    Private Sub UneErrMinuten_Leave(sender As Object, e As EventArgs) Handles UneErrMinuten.Leave
        ' Records this field in intLastField like the other Leave handlers.
        intLastField = sender.tabindex

    End Sub

End Class
