' Validates and normalises the report's selection fields as the user moves between them: project,
' employee and service-code ranges, department, printer, and a from/to date range. Each Leave
' handler either accepts the typed text and replaces it with the matching item's display text, or
' shows a message and falls back to a default, usually the first item for "from" fields and the
' last for "to" fields. Project name and project number combos are kept in step through the
' SetVon…/SetBis… helpers. Every Leave handler records the sender's TabIndex in intLastField,
' which the date field's click handler reads to decide whether a click is the first one after
' entering.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Late-bound call: every control wired here must expose SelectAll at runtime, or this throws.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr.Enter, DtpBisDat.Enter, DtpVonDat.Enter
        sender.SelectAll()
    End Sub

    ''' <summary>
    ''' Only UltraCheckEditor and CheckBox senders get the pale yellow background back, and the
    ''' editor variant sets it through Appearance; senders of any other type pass through unchanged.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr.Leave, DtpBisDat.Leave, DtpVonDat.Leave
        'Highlight-Farbe löschen         
        If TypeOf sender Is UltraCheckEditor Then
            sender.Appearance.Backcolor = Color.FromArgb(255, 255, 192)
        ElseIf TypeOf sender Is CheckBox Then
            sender.Backcolor = Color.FromArgb(255, 255, 192)
        End If
    End Sub


    ''' <summary>
    ''' Switches the project sort to "by name". It acts only while this label still has the default
    ''' text colour, so clicking the already active label does nothing. The four array entries are
    ''' passed to Color.FromArgb in alpha, red, green, blue order.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb() = SystemColors.ControlText.ToArgb() Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' The high TabIndex values 103/104 move the project number combos behind the other
            ' fields in the tab order while sorting by name.
            Me.CmbVonProNr.TabIndex = 103
            Me.CmbBisProNr.TabIndex = 104
            strSortPro = "pro"
        End If
    End Sub

    ''' <summary>
    ''' Mirror of LblVonPro_Click: highlights this label, resets the other one, and sets strSortPro
    ''' to "pronr". TabIndex 3/4 puts the number combos early in the tab order.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb() = SystemColors.ControlText.ToArgb() Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            Me.CmbVonProNr.TabIndex = 3
            Me.CmbBisProNr.TabIndex = 4
            strSortPro = "pronr"
        End If
    End Sub

    ''' <summary>
    ''' The Focused check limits syncing to changes made by the user. A selection set in code on an
    ''' unfocused combo does not fire the reverse update, so the name and number combos cannot keep
    ''' updating each other.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    ''' <summary>
    ''' Marks the whole text on entering edit mode, so typing replaces the value instead of
    ''' appending to it. The sender is late-bound and needs SelectionStart, SelectionLength and
    ''' Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbBisLst.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode

        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length

    End Sub

    ''' <summary>
    ''' An empty "from" project falls back to the first item, but only if the list has entries.
    ''' Unknown text only raises a message and stays in the field. A match is rewritten with the
    ''' item's display text.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            If CmbVonPro.SelectedIndex() < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        ' Runs on every exit, whatever the branch, so the project number combo always follows the
        ' final state of this combo.
        SetVonProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same as CmbVonPro_Leave, except that both the empty case and the unknown case reset to the
    ''' last item. For example, with 12 items the index becomes 11, which keeps the range open at
    ''' the top end.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            End If
        Else
            If CmbBisPro.SelectedIndex() < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        SetBisProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Tests the text length before SelectedIndex. With text present and no match, only a message
    ''' is shown. With empty text and no selection, the first item is chosen if there is one. A
    ''' matched entry is rewritten with its display text. SetVonProjekteCodeItem then syncs the name
    ''' combo.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then   'Wert von gesperrter Combo kann leider nicht im SelectedIndex-Array gesucht werden
            If CmbVonProNr.SelectedIndex < 0 Then     'deshalb Ersatz durch Abfrage auf Länge > 0
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then     'keine Verarbeitung mehr nötig, falls Combo gesperrt
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        SetVonProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Like CmbVonProNr_Leave, but the fallback is the last item. In the empty case focus is also
    ''' forced back here, though only when the list has entries.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then   'Wert von gesperrter Combo kann leider nicht im SelectedIndex-Array gesucht werden
            If CmbBisProNr.SelectedIndex() < 0 Then     'deshalb Ersatz durch Abfrage auf Länge > 0
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex() < 0 Then     'keine Verarbeitung mehr nötig, falls Combo gesperrt
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    CmbBisProNr.Focus()
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        SetbisProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty or whitespace-only text picks the first employee. Unknown text gets a message but is
    ''' left as typed.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text.Trim Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex() < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty "to" employee copies the "from" combo's index, which turns the range into that single
    ''' employee. If CmbVonMit has no selection, its index of -1 is passed on unchanged.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text.Trim Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex() < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same pattern for service codes: empty defaults to the first code, unknown text only raises a
    ''' message.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text.Trim Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex() < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty "to" service code defaults to the last code, so the range runs to the end of the list.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text.Trim Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex() < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' The department may stay empty, because no default is set. Unknown text gives a message and a
    ''' beep, and puts focus back on the combo. A match is rewritten with its display text.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
        If CmbAbteilung.Text.Trim.Length() > 0 Then
            If CmbAbteilung.SelectedIndex() < 0 Then
                If CmbAbteilung.Items.Count() >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Clearing the printer field rebuilds the list through PopulateInstalledPrintersCombo rather
    ''' than rejecting the input. Unknown names are refused in the same way as the department.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length() = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex() < 0 Then
                If ComboInstalledPrinters.Items.Count() >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Selects the first two-character segment when the field is entered. The day, month and year
    ''' parts sit at positions 0, 3 and 6, with lengths 2, 2 and 4.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength() = 2
    End Sub

    ''' <summary>
    ''' A value that IsDate rejects is reset to gBeginnGeschaeftsJahr. Focus stays in the field so
    ''' the user can correct it.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection between the three segments after each key release. Left at position 0
    ''' wraps to the year segment. Right at 10, the end of the text, wraps back to the day. Any
    ''' other key realigns the selection or jumps ahead once a segment is filled.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp

        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                ' The length of 10 reaches past the end of the text, so the selection simply
                ' covers the year segment.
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
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength() = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 2 Then

                ' The caret at 2 means the day segment has just been typed. If the first character
                ' is a digit, the selection jumps to the month at position 3.
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength() = 2
                    Exit Sub
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength() = 2
                Exit Sub
            ElseIf DtpVonDat.SelectionStart = 5 Then

                ' Same jump for the month: with the caret at 5 and a digit at character 4, the
                ' year (6, length 4) is selected next.
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength() = 4
                    Exit Sub
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength() = 4
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Snaps a click to the segment under the caret, but only on the first click after arriving
    ''' from another field, so later clicks in the same field can place the caret freely. A click in
    ''' the date also switches the range option to the time range.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick

        If intLastField <> DtpVonDat.TabIndex Then   'letztes Feld war nicht identisch mit jetzigem Feld

            ' Position 2 is caught here and never reaches the month branch. For example, a caret
            ' at 2 selects the day, at 4 the month (3, 2), and at 7 the year (6, 4).
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength() = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength() = 4
            End If

            ' Storing this field's own TabIndex makes later clicks skip the snapping until another
            ' field's Leave handler overwrites intLastField.
            intLastField = DtpVonDat.TabIndex   'letztes bearbeitetes Feld = jetziges Feld
            RbZeitbereich.Checked = True
        End If

    End Sub

    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength() = 2
    End Sub

    ''' <summary>
    ''' Same check as DtpVonDat_Leave, but an invalid "to" date falls back to today.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub
End Class
