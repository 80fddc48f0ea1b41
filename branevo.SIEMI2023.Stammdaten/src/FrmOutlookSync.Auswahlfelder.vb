' Validates the range-selection fields of the Outlook sync form and fills the Outlook contacts
' subfolder list. Each combo's Leave handler checks that typed text matches a list entry, shows a
' message and refocuses on failure, and otherwise rewrites the text to the item's DisplayText.
' Project name and project number combos are kept in step by copying SelectedIndex, so both lists
' must hold the same entries in the same order. Every Leave handler stores the field's TabIndex in
' intLastField, which the date click handler reads to snap the selection to a date segment only on
' the first click after focus arrives from another field.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports branevo.SIEMI2023.Common
Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Late-binds to Outlook and reads the subfolders of the default contacts folder through the
    ''' MAPI namespace. Names are taken by 1-based index via Item(i). "Kein Unterordner" is always
    ''' added as the last entry. With zero subfolders the loop runs from 1 to 0 and does nothing, so
    ''' index 0 is that entry. Otherwise the stored folder in TxtOrdner is preselected, or "Kein
    ''' Unterordner" if it is empty.
    ''' </summary>
    Private Sub UnterOrdner()

        Dim NamesSpace As Object = CreateObject("Outlook.Application").GetNamespace("MAPI")
        Dim folder As Object = NamesSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
        folder.Folders.GetFirst()

        CmbSubfolder.Items.Clear()

        For i As Int32 = 1 To CInt(folder.Folders.Count.ToString)
            CmbSubfolder.Items.Add(folder.Folders.Item(i).Name.Trim)
            folder.Folders.GetNext()
        Next

        CmbSubfolder.Items.Add("Kein Unterordner")

        If CDbl(folder.Folders.Count.ToString) < 1.0# Then
            CmbSubfolder.SelectedIndex = 0
        Else
            If TxtOrdner.Text = "" Then
                CmbSubfolder.Text = "Kein Unterordner"
            Else
                CmbSubfolder.Text = TxtOrdner.Text
            End If
        End If

        ' Ends the MAPI session opened at the top; the combo already holds plain strings, so
        ' nothing from Outlook is used after this.
        NamesSpace.Logoff()

    End Sub

    Private Sub CmbVonPro_Leave(sender As Object, e As System.EventArgs) Handles CmbVonPro.Leave

        ' An empty field is only rejected when there is something to choose. Both combos are then
        ' reset to the first entry, the lowest start value.
        If CmbVonPro.Text = "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
                CmbVonProNr.SelectedIndex = 0
                CmbVonPro.Focus()
            End If
        Else
            ' Text that matches no item leaves SelectedIndex at -1. Focus is returned without
            ' changing the selection, so the user has to correct the text.
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.Focus()
            Else
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
                ' Mirrors the choice into the number combo, which relies on both lists sharing
                ' order and length.
                CmbVonProNr.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbBisPro_Leave(sender As Object, e As System.EventArgs) Handles CmbBisPro.Leave

        If CmbBisPro.Text = "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' The end of the range defaults to the start selection. For example, if the start
                ' is at index 3, the end becomes index 3, giving a one-project range.
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
                CmbBisPro.Focus()
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
                CmbBisPro.Focus()
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
                CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbVonProNr_Leave(sender As Object, e As System.EventArgs) Handles CmbVonProNr.Leave

        ' The number combo reverses the sync direction: its index is pushed into the name combo.
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            End If
        Else
            ' An empty number with no selection falls back to the first entry. If an item is still
            ' selected, the empty text is refilled from it.
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                    CmbVonPro.SelectedIndex = 0
                    CmbVonProNr.Focus()
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbBisProNr_Leave(sender As Object, e As System.EventArgs) Handles CmbBisProNr.Leave

        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                ' An unknown end number resets to the first entry, or clears the text when the
                ' list is empty, before refocusing.
                If CmbBisProNr.Items.Count > 0 Then CmbBisProNr.SelectedIndex = 0 Else CmbBisProNr.Text = ""
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
                CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    ' An empty end number defaults to the last entry. For example, with 10 items
                    ' index 9 is chosen, so the range reaches to the end of the list.
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
                    CmbBisProNr.Focus()
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
                CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbVonMit_Leave(sender As Object, e As System.EventArgs) Handles CmbVonMit.Leave

        ' Same rules as the project start field, but with no linked number combo.
        If CmbVonMit.Text = "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
                CmbVonMit.Focus()
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.Focus()
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbBisMit_Leave(sender As Object, e As System.EventArgs) Handles CmbBisMit.Leave

        If CmbBisMit.Text = "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' As with projects, an empty end employee takes the start employee's index.
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
                CmbBisMit.Focus()
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.Focus()
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbAbteilung_Leave(sender As Object, e As System.EventArgs) Handles CmbAbteilung.Leave

        ' An empty or blank department is accepted without a message, which leaves the field
        ' unfiltered. Only text that matches no entry is rejected.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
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

    Private Sub CmbVonAdr_Leave(sender As Object, e As System.EventArgs) Handles CmbVonAdr.Leave

        ' Unlike the project and employee fields, an empty address field only warns and refocuses;
        ' no default entry is selected.
        If CmbVonAdr.Text = "" Then
            If CmbVonAdr.Items.Count > 0 Then
                MsgBox("Bitte von Adresse wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonAdr.Focus()
            End If
        Else
            If CmbVonAdr.SelectedIndex < 0 Then
                MsgBox("Von Adresse nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonAdr.Focus()
            Else
                CmbVonAdr.Text = CmbVonAdr.Items(CmbVonAdr.SelectedIndex).DisplayText
                CmbVonAdr.Refresh()
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub CmbBisAdr_Leave(sender As Object, e As System.EventArgs) Handles CmbBisAdr.Leave

        If CmbBisAdr.Text = "" Then
            If CmbBisAdr.Items.Count > 0 Then
                MsgBox("Bitte bis Adresse wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisAdr.Focus()
            End If
        Else
            If CmbBisAdr.SelectedIndex < 0 Then
                MsgBox("Bis Adresse nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisAdr.Focus()
            Else
                CmbBisAdr.Text = CmbBisAdr.Items(CmbBisAdr.SelectedIndex).DisplayText
                CmbBisAdr.Refresh()
            End If
        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Preselects the first two characters so typing replaces the day segment at once.
    ''' </summary>
    Private Sub DtpVonDat_Enter(sender As Object, e As System.EventArgs) Handles DtpVonDat.Enter

        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2

    End Sub

    Private Sub DtpVonDat_Leave(sender As Object, e As System.EventArgs) Handles DtpVonDat.Leave

        ' An invalid start date falls back to gBeginnGeschaeftsJahr, and focus is kept here with a
        ' beep.
        If (Not IsDate(DtpVonDat.Value)) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' The text is handled as three segments: offset 0 with length 2, offset 3 with length 2, and
    ''' offset 6 with length 4. One separator character sits between each.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp

        ' Left arrow at the first segment wraps to the last one. Its length of 10 selects
        ' everything from offset 6 to the end.
        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right arrow past the end (offset 10) wraps to the first segment. Landing on offset 3
            ' or 6 selects that whole segment.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' Any other key is treated as typing. Once the caret stops right after a segment
            ' (offset 2 or 5), the next segment is selected automatically.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                ' Mid is 1-based, so Mid(Text, 1, 1) is the first day character. The jump to the
                ' month only happens if it is a digit.
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) = True Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                ' Mid(Text, 4, 1) is the character at offset 3, the first month character. A digit
                ' there moves the selection to the year.
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) = True Then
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

        ' The snap only happens when intLastField holds another field's TabIndex, which means
        ' focus has just arrived. Setting it to this field afterward stops later clicks from
        ' re-snapping until another field's Leave changes it.
        If intLastField <> DtpVonDat.TabIndex Then
            ' Click offsets 0 to 2 select the day. Offset 2 is already taken here, so the second
            ' branch only acts on 3 and 4. Offset 5 or more selects the year.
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

    Private Sub DtpBisDat_Enter(sender As Object, e As System.EventArgs) Handles DtpBisDat.Enter

        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2


    End Sub

    Private Sub DtpBisDat_Leave(sender As Object, e As System.EventArgs) Handles DtpBisDat.Leave

        ' An invalid end date falls back to today, unlike the start date, which uses the
        ' business-year start.
        If (Not IsDate(DtpBisDat.Value)) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If

        intLastField = sender.tabindex

    End Sub

End Class
