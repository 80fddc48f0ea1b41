' Runs the event handling of a report filter form. The two date pickers treat their text as three
' segments: two characters from position 0, two from 3 and four from 6. Clicks, entering the
' field, arrow keys and typing move the selection onto one whole segment. Other handlers select
' all text when editing starts, show or hide option checkboxes by report type, keep the project
' number and project name combos on the same project, and notify the hosting window on close. The
' intLastField value, set by the click and Leave handlers, makes a click snap to a segment only
' when it comes from another field.
Imports Infragistics.Win.UltraWinEditors
Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snaps the selection only on the first click after another field was active, so later clicks
    ''' in the same picker keep the caret where the user put it. Caret 0 to 2 selects the first
    ''' segment; 2 is taken by the first test, so the second branch only sees 3 or 4. Example: a
    ''' click at 4 selects positions 3 and 4, and a click at 7 selects the four characters from 6.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpVonDat.MouseClick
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
            ' Storing this picker's TabIndex stops the snap on further clicks until intLastField
            ' changes.
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Entering the field always starts on the first two-character segment.
    ''' </summary>
    Private Sub DtpBisDat_Enter(sender As Object, e As EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' If the value is not a date, it is reset to today and focus is pulled back with a beep, so
    ''' the user cannot leave with an invalid date.
    ''' </summary>
    Private Sub DtpBisDat_Leave(sender As Object, e As EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        ' Late-bound access to sender, so this picker counts as the last field and a following
        ' click in it will not snap.
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Runs after the key has moved the caret, so SelectionStart is the new position. Arrow keys
    ''' wrap between the first and last segments. Other keys advance automatically once a segment is
    ''' typed full.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                ' Left from the first segment wraps around to the year, with a length of 10
                ' instead of the 4 used elsewhere.
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 2 Then
                ' Mid is 1-based, so this checks the first character. Example: typing 1 then 5
                ' leaves the caret at 2 with text starting with 15, and selection jumps to
                ' positions 3 and 4.
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 5 Then
                ' Mid(Text, 4, 1) is the character at position 3, the first one of the middle
                ' segment.
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same segment snapping as DtpVonDat_MouseClick, applied to this picker.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpBisDat.MouseClick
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
    ''' One handler for many editors. Because sender is used late-bound, every listed control needs
    ''' SelectionStart, SelectionLength and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles TxtProBudget.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbZust.AfterEnterEditMode, CmbBisLst.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, CmbAnsatzNr.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode, TxtRapZusatz.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    ''' <summary>
    ''' Fires for the radio being unchecked and for the one being checked, and each time it reads
    ''' the current state. Alle, Offene and Fakturierte show all eight checkboxes. Budget and
    ''' Aufgaben hide only CbAkonto and CbFakDat.
    ''' </summary>
    Private Sub On_checkedchange(sender As Object, e As EventArgs) Handles RbAufgaben.CheckedChanged, RbFakturierte.CheckedChanged, RbOffene.CheckedChanged, RbAlle.CheckedChanged, RbBudget.CheckedChanged
        If RbAlle.Checked Then
            CbmitBudget.Visible = True
            CbAkonto.Visible = True
            CbFakDat.Visible = True
            CbProMit.Visible = True
            CbProMitSeitenumbruch.Visible = True
            CbProAdr.Visible = True
            CbAllePro.Visible = True
            Cbnverr.Visible = True
        ElseIf RbOffene.Checked Then
            CbmitBudget.Visible = True
            CbAkonto.Visible = True
            CbFakDat.Visible = True
            CbProMit.Visible = True
            CbProMitSeitenumbruch.Visible = True
            CbProAdr.Visible = True
            CbAllePro.Visible = True
            Cbnverr.Visible = True
        ElseIf RbFakturierte.Checked Then
            CbmitBudget.Visible = True
            CbAkonto.Visible = True
            CbFakDat.Visible = True
            CbProMit.Visible = True
            CbProMitSeitenumbruch.Visible = True
            CbProAdr.Visible = True
            CbAllePro.Visible = True
            Cbnverr.Visible = True
        ElseIf RbBudget.Checked Or RbAufgaben.Checked Then
            CbmitBudget.Visible = True
            CbAkonto.Visible = False
            CbFakDat.Visible = False
            CbProMit.Visible = True
            CbProMitSeitenumbruch.Visible = True
            CbProAdr.Visible = True
            CbAllePro.Visible = True
            Cbnverr.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the project name entry with the same DataValue as the chosen project number. The
    ''' four Set methods are mirror pairs for the from and to ranges and the two directions. With no
    ''' selection, focus goes back to the source combo.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        If Not IsNothing(CmbVonProNr.SelectedItem) Then
            Dim intPronr As Integer = CInt(CmbVonProNr.SelectedItem.DataValue)
            Dim x As Integer
            ' Linear search from index 0 with no upper bound, so it needs a matching item to exist
            ' in the target list.
            While CmbVonPro.Items(x).DataValue <> intPronr
                x = x + 1
            End While
            CmbVonPro.SelectedItem = CmbVonPro.Items(x)
        Else
            CmbVonProNr.Focus()
        End If
    End Sub

    Private Sub SetVonProjekteNummerItem()
        If Not IsNothing(CmbVonPro.SelectedItem) Then
            Dim intPronr As Integer = CInt(CmbVonPro.SelectedItem.DataValue)
            Dim x As Integer
            While CmbVonProNr.Items(x).DataValue <> intPronr
                x = x + 1
            End While
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(x)
        Else
            CmbVonPro.Focus()
        End If
    End Sub

    Private Sub SetbisProjekteCodeItem()
        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            Dim intPronr As Integer = CInt(CmbBisProNr.SelectedItem.DataValue)
            Dim x As Integer
            While CmbBisPro.Items(x).DataValue <> intPronr
                x = x + 1
            End While
            CmbBisPro.SelectedItem = CmbBisPro.Items(x)
        Else
            CmbBisProNr.Focus()
        End If
    End Sub

    Private Sub SetBisProjekteNummerItem()
        If Not IsNothing(CmbBisPro.SelectedItem) Then
            Dim intPronr As Integer = CInt(CmbBisPro.SelectedItem.DataValue)
            Dim x As Integer
            While CmbBisProNr.Items(x).DataValue <> intPronr
                x = x + 1
            End While
            CmbBisProNr.SelectedItem = CmbBisProNr.Items(x)
        Else
            CmbBisPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' On close, the window found by GetMIDParent is asked to handle this form by its caption. A
    ''' NotImplementedException from the host is shown as an information message instead of being
    ''' raised.
    ''' </summary>
    Private Sub FrmAusUms_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch enie As NotImplementedException
            MsgBox(enie.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Recurses up the Parent chain. The parent's result replaces any match found lower down, so
    ''' the value comes from the topmost ancestor.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As Common.IFormAction
        Dim frm As Common.IFormAction = Nothing
        If TypeOf ctrl Is Common.IFormAction Then
            frm = CType(ctrl, Common.IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            frm = GetMIDParent(ctrl.Parent)
        End If
        Return frm
    End Function

    ''' <summary>
    ''' Per-project-employee output excludes the budget: the option is unchecked and locked, the
    ''' percentage is reset to 0 and both budget fields are hidden. Unchecking brings the budget
    ''' option back as checked and enabled.
    ''' </summary>
    Private Sub CbProMit_CheckedChanged(sender As Object, e As EventArgs) Handles CbProMit.CheckedChanged
        If CbProMit.Checked Then
            CbmitBudget.Checked = False
            CbmitBudget.Enabled = False
            TxtProBudget.Value = 0
            TxtProBudget.Visible = False
            LblProzBudget.Visible = False
        Else
            CbmitBudget.Checked = True
            CbmitBudget.Enabled = True
            CbmitBudget.Checked = True
            TxtProBudget.Visible = True
            LblProzBudget.Visible = True
        End If
    End Sub
End Class
