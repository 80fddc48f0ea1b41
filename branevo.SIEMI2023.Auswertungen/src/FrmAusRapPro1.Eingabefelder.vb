' Event handlers for the report form's input fields: they validate and normalise the range combo
' boxes, keep the from/to project pairs in step, and steer caret and selection inside the two date
' fields. The printer list is filled from the installed printers, and the selected name is kept in
' the shared global gDruckerSIEMI. Most Leave handlers end by writing the sender's tab index to
' intLastField. DtpVonDat_MouseClick reads that value to decide whether a click should snap the
' selection to a date segment. Label clicks set strSortPro and the tab order of the number combos,
' which makes either the project field or the project-number field the active sort key.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

Imports combit.ListLabel31
Imports System.Data.OleDb

Partial Public Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A single handler serves all five radio buttons and recomputes every dependent visibility
    ''' from the current Checked states. It gives the same result whichever button's event fires
    ''' first: the button being cleared and the button being checked both raise CheckedChanged.
    ''' </summary>
    Private Sub On_CheckedChanged(sender As Object, e As EventArgs) Handles RbmitBetr.CheckedChanged, RbOhneBetr.CheckedChanged, RbUeMit.CheckedChanged,
          RbMandmitBetr.CheckedChanged, RbMandohneBetr.CheckedChanged
        ' GroupBox3 is shown for both "Betr" variants; CbDetailQuer is shown only for the "mit"
        ' variant, and CbMitBemIntern is hidden only for RbUeMit.
        If RbOhneBetr.Checked = True Or RbmitBetr.Checked = True Then
            GroupBox3.Visible = True
        Else
            GroupBox3.Visible = False
        End If
        If RbmitBetr.Checked = True Then
            CbDetailQuer.Visible = True
        Else
            CbDetailQuer.Visible = False
        End If
        If RbUeMit.Checked = True Then
            CbMitBemIntern.Visible = False
        Else
            CbMitBemIntern.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Items are appended and never removed here, so a caller that refills the list must clear it
    ''' first, as ComboInstalledPrinters_Leave does.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        Dim i As Int32
        Dim strPrinterName As String

        ' Add list of installed printers found to the combo box.
        Dim objPrinterDoc As New System.Drawing.Printing.PrintDocument
        ' With no stored printer, the default printer of a fresh PrintDocument becomes the wanted
        ' entry.
        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = objPrinterDoc.PrinterSettings.PrinterName
        End If
        ' Each installed printer is added, and the one whose name equals the stored name becomes
        ' the selection.
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            strPrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(strPrinterName)
            If strPrinterName = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next
        ' If the stored printer is no longer installed, the global falls back to the default
        ' printer and the already filled list is searched again without re-adding. If that also
        ' fails, the first entry is taken; with zero printers nothing is selected.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = objPrinterDoc.PrinterSettings.PrinterName
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                strPrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
                If strPrinterName = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub LblVonPro_Click(sender As System.Object, e As System.EventArgs) Handles LblVonPro.Click
        ' The label acts only when it is still in the plain text colour, that is, when it is not
        ' already the active sort field. It then highlights itself with the four marker colour
        ' components (alpha, red, green, blue) and resets the other label.
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' With the project label active, the number combos move to tab indexes 103 and 104,
            ' behind the other fields. Choosing the number label puts them back at 3 and 4.
            CmbVonProNr.TabIndex = 103
            CmbBisProNr.TabIndex = 104
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If
    End Sub

    Private Sub LblVonProNr_Click(sender As System.Object, e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 4
            strSortPro = "pronr"
            CmbVonProNr.Focus()
        End If
    End Sub

    Private Sub CmbVonPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonPro.SelectionChanged
        ' The Focused guard lets only user-driven changes propagate. The Bis combos set below are
        ' not focused, so their own SelectionChanged handlers do nothing.
        If CmbVonPro.Focused Then
            ' The partner combo is updated before the indexes are copied, so any change it makes
            ' to CmbVonProNr is carried into CmbBisProNr. A new Von choice collapses the range to
            ' that single entry, for example Von index 5 sets both Bis combos to 5.
            SetVonProjekteNummerItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    Private Sub ComboInstalledPrinters_SelectionChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' Stores the trimmed name in the global so the chosen printer is the preselected one on
        ' the next fill of the list.
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CbDirekt.Leave, CbohneBar.Leave, CbohneNV.Leave, GroupBox1.Leave, GroupBox2.Leave, GroupBox3.Leave
        ' The tab index is read late-bound from the sender, so one handler can serve checkboxes
        ' and group boxes alike.
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbVonPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        ' An empty field is filled with the first entry, giving the widest lower bound, and the
        ' user is told to choose. A non-empty text that matches no item only produces a message
        ' and is left as typed.
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' A matched entry has its text replaced by the item's DisplayText, so partial or
                ' differently cased input shows in canonical form.
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        ' The partner combo is updated on every exit, whatever branch ran above.
        SetVonProjekteNummerItem()
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbBisPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' The Bis side defaults to the last entry, the widest upper bound. Unlike the Von
                ' side, an unknown text is also reset to the last entry.
                CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        SetBisProjekteNummerItem()
        intLastField = CInt(sender.tabindex)
    End Sub
    Private Sub CmbVonProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        ' Typed text is only matched against the list; an unknown number produces a message and is
        ' left as typed.
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            ' Empty text with no selection falls back to the first entry when the list has any.
            If CmbVonProNr.SelectedIndex < 0 Then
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
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbBisProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                ' An unknown Bis number is replaced by the last entry.
                CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    ' Empty input selects the last entry, and focus is put back on this combo so
                    ' the user sees the substituted value.
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    CmbBisProNr.Focus()
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        SetbisProjekteCodeItem()
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbVonMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text.Trim Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbBisMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text.Trim Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' An empty Bis employee takes the Von employee's index, so the range shrinks to
                ' one person. For example, Von at index 3 also gives Bis index 3.
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbVonLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text.Trim Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbBisLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text.Trim Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' Empty Bis service code defaults to the last entry, matching the other Bis
                ' fields.
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub CmbAbteilung_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
        ' An empty department is accepted as it is, with no message.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ' Focus is kept on the field with an unknown department so the entry can be
                    ' corrected.
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub ComboInstalledPrinters_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ' Clearing before refilling prevents duplicate entries, because
            ' PopulateInstalledPrintersCombo appends. The refill then reselects the stored or
            ' default printer.
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    Private Sub DtpVonDat_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        ' On entry the first two-character segment is preselected, so typing replaces it at once.
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        ' An invalid start date is reset to the global start of the business year, and focus is
        ' returned to the field.
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

    ''' <summary>
    ''' Keeps the selection on one of three segments: two characters at 0, two at 3, and four at 6,
    ''' with a separator at 2 and at 5.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = Keys.Left Then
            ' Left from the first segment wraps around to the segment at 6.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right past the end (caret 10) wraps to the first segment.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                ' Mid is one-based, so position 4 is the first character of the middle segment. It
                ' must be numeric before the selection advances to the four-character segment.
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

    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        ' Once a click has snapped the selection, further clicks in the same field are left alone.
        ' This lasts until a Leave handler writes a different index to intLastField.
        If intLastField = DtpVonDat.TabIndex Then
            Exit Sub
        End If
        ' The caret is mapped to a segment: 0–2 to the first, 3–4 to the second, and 5 or more to
        ' the four-character segment at 6.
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
    End Sub

    Private Sub DtpBisDat_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        ' As with the start date, entry preselects the first segment.
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    Private Sub DtpBisDat_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            ' An invalid end date falls back to today, not to the business-year start used for the
            ' start date.
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = CInt(sender.tabindex)
    End Sub

End Class
