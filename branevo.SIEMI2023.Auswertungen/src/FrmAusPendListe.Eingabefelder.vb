' Validates and guides input on the range-selection fields of a list form: from/to project,
' project number, employee, date pickers and printer. Each Leave handler checks the entry against
' the combo's items, warns with a message box, falls back to a default selection and refocuses the
' field, then records the field's TabIndex in the shared intLastField. The date pickers step the
' selection between the fields of a ten-character date text on Enter, KeyUp and MouseClick. The
' two project labels switch sorting between name and number.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusPendListe
    Inherits Form

#Region "Controls"

#End Region

#Region "Declarations"

#End Region

#Region "Events"

    ''' <summary>
    ''' Shared Leave handler for both date pickers; it only records which field was left last, which
    ''' the MouseClick handlers read to decide whether to re-place the selection.
    ''' </summary>
    Private Sub On_leave(sender As Object, e As EventArgs) Handles DtpBisDat.Leave, DtpVonDat.Leave
        intLastField = sender.TabIndex
    End Sub
    ''' <summary>
    ''' Acts only while the label still shows the normal text colour, so a second click on the
    ''' already-marked label changes nothing. Marking it highlights this label, resets the number
    ''' label and pushes the number combos to TabIndex 103/105. It also sets strSortPro to "pro" and
    ''' preselects the first project.
    ''' </summary>
    Private Sub LblVonPro_Click(sender As Object, e As EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 103
            CmbBisProNr.TabIndex = 105
            strSortPro = "pro"
            intLastField = sender.TabIndex
            CmbVonPro.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Mirror of LblVonPro_Click: highlights the number label and moves the number combos back to
    ''' TabIndex 3/5. It sets strSortPro to "pronr" and preselects the first project number.
    ''' </summary>
    Private Sub LblVonProNr_Click(sender As Object, e As EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 5
            strSortPro = "pronr"
            intLastField = sender.TabIndex
            CmbVonProNr.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole text when any of these combos enters edit mode, so typing replaces the old
    ''' value; sender is late-bound, so every listed control must expose SelectionStart,
    ''' SelectionLength and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles _
        CmbBisMit.AfterEnterEditMode, _
        CmbVonMit.AfterEnterEditMode, _
        CmbBisPro.AfterEnterEditMode, _
        CmbVonPro.AfterEnterEditMode, _
        CmbBisProNr.AfterEnterEditMode, _
        CmbVonProNr.AfterEnterEditMode, _
        ComboInstalledPrinters.AfterEnterEditMode

        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
        intLastField = sender.TabIndex
    End Sub

    ''' <summary>
    ''' If items exist, the first branch warns and falls back to the first project. Text that
    ''' matches no item (SelectedIndex &lt; 0) is reported and the field keeps focus. A valid pick
    ''' rewrites the text to the item's DisplayText. SetVonProjekteNummerItem runs on every path,
    ''' even after an error, so it sees whatever selection remains.
    ''' </summary>
    Private Sub CmbVonPro_Leave(sender As Object, e As EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
                CmbVonPro.Focus()
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbVonPro.Focus()
        Else
            CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
            CmbVonPro.Refresh()
        End If
        SetVonProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same checks as CmbVonPro_Leave, but both error paths fall back to the from-project's index.
    ''' A rejected end value therefore starts equal to the range start, e.g. from index 4 gives to
    ''' index 4.
    ''' </summary>
    Private Sub CmbBisPro_Leave(sender As Object, e As EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisPro.Focus()
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisPro.Focus()
        Else
            CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
            CmbBisPro.Refresh()
        End If
        SetBisProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' A typed number that matches no item is reported, and the field keeps focus without changing
    ''' the selection. With no text and no selection, the first item is chosen if the list is not
    ''' empty. SetVonProjekteCodeItem follows on every path.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(sender As Object, e As EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then CmbVonProNr.SelectedIndex = 0
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        SetVonProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An unmatched typed number falls back to the from-number's index. Empty text with no
    ''' selection falls back to the last item instead, so the range reaches the end of the list.
    ''' With 12 items that is index 11.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(sender As Object, e As EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        SetbisProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Employee start: unlike the project combos, the error paths do not refocus the field, so the
    ''' user can move on after the message.
    ''' </summary>
    Private Sub CmbVonMit_Leave(sender As Object, e As EventArgs) Handles CmbVonMit.Leave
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
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Employee end: the first branch copies the from-employee's index, keeping start and end equal
    ''' until changed.
    ''' </summary>
    Private Sub CmbBisMit_Leave(sender As Object, e As EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        ElseIf CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            CmbBisMit.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text clears the list and refills it through
    ''' PopulateInstalledPrintersCombo. Otherwise an unmatched name keeps focus with a message and a
    ''' beep, and a match is normalised to the item's DisplayText.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(sender As Object, e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        ElseIf ComboInstalledPrinters.SelectedIndex < 0 Then
            If ComboInstalledPrinters.Items.Count >= 0 Then
                MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Beep()
                ComboInstalledPrinters.Focus()
            End If
        Else
            ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Each entry starts with the first two-character field of the date text selected.
    ''' </summary>
    Private Sub DtpVonDat_Enter(sender As Object, e As EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid value is replaced by gBeginnGeschaeftsJahr, and focus returns to the picker with
    ''' a beep.
    ''' </summary>
    Private Sub DtpVonDat_Leave(sender As Object, e As EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Keeps the selection on one date field after each key. The text has two-character fields at 0
    ''' and 3, separators at 2 and 5, and a four-character field at 6.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpVonDat.KeyUp
        ' Left from the first field wraps to the last one; length 10 from position 6 simply runs
        ' to the end of the text.
        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            ' For other keys, the caret position after typing decides the jump. For example, two
            ' digits typed into the first field leave the caret at 2; if character 1 is numeric,
            ' the selection moves to 3 with length 2.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 5 Then
                ' Likewise, a caret at 5 after the second field moves on to the four-character
                ' field at 6, but only when character 4 is a digit.
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Skipped when this picker was the last recorded field, so repeated clicks inside it leave the
    ''' user's selection alone. Otherwise the click position snaps to a field: 0–2 → first field,
    ''' 3–4 → second, 5 and above → last. A click landing at 4 selects positions 3–4.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField = DtpVonDat.TabIndex Then Exit Sub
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
        ' Recording the picker here makes later clicks take the early exit until another field
        ' records itself.
        intLastField = DtpVonDat.TabIndex
    End Sub

    ''' <summary>
    ''' Same start selection as DtpVonDat_Enter.
    ''' </summary>
    Private Sub DtpBisDat_Enter(sender As Object, e As EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' The end date falls back to today instead of the business-year start used for the start date.
    ''' </summary>
    Private Sub DtpBisDat_Leave(sender As Object, e As EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same field-stepping rules as DtpVonDat_KeyUp, applied to the end-date picker.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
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
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
                Exit Sub
            ElseIf DtpBisDat.SelectionStart = 5 Then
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
    ''' Same click snapping as DtpVonDat_MouseClick, guarded by the same intLastField check.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField = DtpBisDat.TabIndex Then Exit Sub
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
    End Sub

    ''' <summary>
    ''' Selects the full content of both fields on entry; selectAll is late-bound on sender.
    ''' </summary>
    Private Sub On_enter(sender As Object, e As EventArgs) Handles UneFallNr.Enter, UneJahr.Enter
        sender.selectAll()
    End Sub

#End Region

End Class
