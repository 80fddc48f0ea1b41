' Event handlers for a report form's input controls. Two date fields get segment-wise selection:
' arrow keys, typing and clicks highlight a two- or four-character part of the date text. Text
' combos select their whole text when editing starts. The field intLastField holds a TabIndex and
' is shared by the Leave and MouseClick handlers, so that a click re-snaps the selection only when
' focus has come from another field. Paired combos are kept in step by matching DataValue, option
' buttons control a check box's visibility, and closing the form reports its caption to an
' IFormAction found up the parent chain.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reacts after each key press by moving the selection among the segments at offsets 0 (two
    ''' chars), 3 (two chars) and 6 (four chars) of the date text.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp

        ' Left at offset 0 wraps to the last segment; length 10 simply runs to the end of the
        ' text.
        If e.KeyCode = Keys.Left Then

            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right from offset 10 (end of text) wraps to the first segment; at offsets 3 or 6 it
            ' only widens the selection to the full segment.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' Any other key, typically a digit, is handled by the caret position after typing.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                ' Caret at 2 means the first segment is filled, e.g. after typing "1","5" the text
                ' starts "15", so the selection advances to offset 3.
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                ' Mid is 1-based, so character 4 is the second segment's first character; if it is
                ' numeric, typing moves on to the four-character part.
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
    Private Sub DtpVonDat_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick

        ' Re-snaps only on the first click after arriving from another field, so later clicks
        ' inside this field are left alone.
        If intLastField <> DtpVonDat.TabIndex Then

            ' Offsets 0–2 map to the first segment, 3–4 to the second and 5 or more to the last
            ' segment.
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

            ' Recording the TabIndex makes the next click in this field skip the re-snap.
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Entering the field starts with the first segment selected.
    ''' </summary>
    Private Sub DtpBisDat_Enter(sender As Object, e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    Private Sub DtpBisDat_Leave(sender As Object, e As System.EventArgs) Handles DtpBisDat.Leave

        ' On an invalid value the field is reset to today, focus is pulled back and a beep signals
        ' the reset.
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Today
            DtpBisDat.Focus()
            Beep()
        End If
        ' Late-bound access to sender's TabIndex; the MouseClick handlers compare against this
        ' value.
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp, applied to DtpBisDat.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp

        If e.KeyCode = Keys.Left Then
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
    ''' Same click snapping as DtpVonDat_MouseClick, sharing intLastField with the other date field.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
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

    Private Sub On_AfterEnterEditMode(sender As Object, e As System.EventArgs) Handles CmbVonPro.AfterEnterEditMode, _
                                                                                       CmbBisPro.AfterEnterEditMode, _
                                                                                       CmbVonProNr.AfterEnterEditMode, _
                                                                                       CmbBisProNr.AfterEnterEditMode, _
                                                                                       CmbVonMit.AfterEnterEditMode, _
                                                                                       TxtRapZusatz.AfterEnterEditMode, _
                                                                                       CmbAbteilung.AfterEnterEditMode, _
                                                                                       CmbVonLst.AfterEnterEditMode, _
                                                                                       CmbBisMit.AfterEnterEditMode, _
                                                                                       CmbBisLst.AfterEnterEditMode, _
                                                                                       ComboInstalledPrinters.AfterEnterEditMode

        ' Late-bound on sender, so every listed control needs SelectionStart, SelectionLength and
        ' Text; the whole text is selected so typing replaces it.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    ''' <summary>
    ''' Selects the CmbVonPro item whose DataValue equals the one chosen in CmbVonProNr, or returns
    ''' focus to CmbVonProNr when nothing is chosen.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        If Not IsNothing(CmbVonProNr.SelectedItem) Then

            Dim intPNr As Integer
            Dim intCount As Integer

            intPNr = CmbVonProNr.SelectedItem.DataValue

            intCount = 0

            ' Linear scan from index 0; a matching DataValue is expected to exist in CmbVonPro.
            Do While CmbVonPro.Items(intCount).DataValue <> intPNr
                intCount = intCount + 1
            Loop

            CmbVonPro.SelectedItem = CmbVonPro.Items(intCount)
        Else
            CmbVonProNr.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Mirror of SetVonProjekteCodeItem, syncing CmbVonProNr from CmbVonPro.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()

        If Not IsNothing(CmbVonPro.SelectedItem) Then

            Dim intPNr As Integer
            Dim intCount As Integer

            intPNr = CmbVonPro.SelectedItem.DataValue

            intCount = 0

            Do While CmbVonProNr.Items(intCount).DataValue <> intPNr
                intCount = intCount + 1
            Loop


            CmbVonProNr.SelectedItem = CmbVonProNr.Items(intCount)

        Else
            CmbVonPro.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Same DataValue sync for the Bis pair, from CmbBisProNr to CmbBisPro.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        If Not IsNothing(CmbBisProNr.SelectedItem) Then

            Dim intPNr As Integer
            Dim intCount As Integer

            intPNr = CmbBisProNr.SelectedItem.DataValue

            intCount = 0

            Do While CmbBisPro.Items(intCount).DataValue <> intPNr
                intCount = intCount + 1
            Loop

            CmbBisPro.SelectedItem = CmbBisPro.Items(intCount)
        Else
            CmbBisProNr.Focus()
        End If

    End Sub

    Private Sub Rb_CheckedChanged(sender As Object,
                                  e As EventArgs) Handles RbOffene.CheckedChanged, _
                                                                     RbAufgaben.CheckedChanged, _
                                                                     RbFakturierte.CheckedChanged, _
                                                                     RbAlle.CheckedChanged, _
                                                                     RbBudget.CheckedChanged

        ' Every option button change funnels into one visibility update.
        AnzeigeAnpassen()

    End Sub
    Private Sub AnzeigeAnpassen()

        ' CbFakDat is offered only while RbFakturierte is selected.
        If RbFakturierte.Checked Then
            CbFakDat.Visible = True

        Else
            CbFakDat.Visible = False
            ' Unchecking on hide means its own CheckedChanged handler does nothing, so no option
            ' button is forced back on.
            CbFakDat.Checked = False
        End If
    End Sub
    Private Sub CbFakDat_CheckedChanged(sender As Object, e As EventArgs) Handles CbFakDat.CheckedChanged
        ' Checking the box implies that option, keeping box and option buttons consistent.
        If CbFakDat.Checked Then
            RbFakturierte.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Syncs CmbBisProNr to the DataValue selected in CmbBisPro, focusing CmbBisPro when nothing is
    ''' selected.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()

        If Not IsNothing(CmbBisPro.SelectedItem) Then

            Dim intPNr As Integer
            Dim intCount As Integer

            intPNr = CmbBisPro.SelectedItem.DataValue

            intCount = 0

            Do While CmbBisProNr.Items(intCount).DataValue <> intPNr
                intCount = intCount + 1
            Loop

            CmbBisProNr.SelectedItem = CmbBisProNr.Items(intCount)

        Else
            CmbBisPro.Focus()
        End If
    End Sub
    Private Sub FrmAusArbPro1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Passes this form's caption to the IFormAction found above it via the MdiParent.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As System.NotImplementedException
            ' Only NotImplementedException is caught; its message is shown as information.
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Recursive walk up the Parent chain returning an IFormAction, or Nothing when none implements
    ''' it.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim parentAction As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            parentAction = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            ' A match further up takes precedence: if both the control and its grandparent
            ' implement IFormAction, the grandparent is returned.
            parentAction = If(GetMIDParent(ctrl.Parent), parentAction)
        End If
        Return parentAction
    End Function
    Private Sub On_changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.ValueChanged, CmbBisPro.ValueChanged
        ' Export options appear only when From and To projects show the same text, i.e. a single
        ' project.
        If CmbVonPro.Text = CmbBisPro.Text Then
            CmbExport.Visible = True
            LblExportFormat.Visible = True
        Else
            CmbExport.Visible = False
            LblExportFormat.Visible = False
            ' Hiding resets the export choice to the first entry so a stale format is not kept.
            CmbExport.SelectedIndex = 0
        End If
    End Sub
End Class
