' Handles the input fields of a report-selection form. The checkbox handlers keep conflicting
' report options apart and relabel the per-employee options, and clicks on the project labels
' switch the sort between name and number. The Leave handlers check each range combo and reset bad
' entries to a first, last or matching "von" item. The project name and number combos are kept on
' the same index through the Leave handlers and the focus-guarded SelectionChanged handlers, which
' call the Set...Item helpers. Each Leave handler ends by storing the sender's TabIndex in
' intLastField, and the printer combo reads and writes gDruckerSIEMI.
Imports Infragistics.Win
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common.ModuleVariablen
Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form-Designer generierter Code"
#End Region

    ''' <summary>
    ''' Makes CbAkonto and CbmitBudget exclusive. Clearing CbmitBudget first raises its own handler,
    ''' whose Else branch shows and enables CbProMitSeitenumbruch again, so the lines after it must
    ''' hide that box again. Moving them above the uncheck would leave the box visible.
    ''' </summary>
    Private Sub CbAkonto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbAkonto.CheckedChanged
        If CbAkonto.Checked = True Then
            CbmitBudget.Checked = False
            CbProMitSeitenumbruch.Checked = False
            CbProMitSeitenumbruch.Enabled = False
            CbProMitSeitenumbruch.Visible = False
            ' With CbAkonto checked only the plain per-employee list is offered, so CbProMit takes
            ' the label that CbProMitSeitenumbruch carries otherwise.
            CbProMit.Text = "Umsatzliste pro Mitarbeiter"
            Cbnverr.Checked = False
            Cbnverr.Visible = False
        Else
            ' Unchecking blanks CbProMit's label and restores the page-break option under its full
            ' label. Cbnverr is shown again but keeps the unchecked state set above.
            CbProMit.Text = " "
            CbProMitSeitenumbruch.Enabled = True
            CbProMitSeitenumbruch.Visible = True
            CbProMitSeitenumbruch.Text = "Umsatzliste pro Mitarbeiter / mit Seitenumbruch"
            Cbnverr.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the CbAkonto handler. Clearing CbAkonto here runs that handler's Else branch,
    ''' which shows CbProMitSeitenumbruch and Cbnverr. The lines below then hide both per-employee
    ''' boxes again, while Cbnverr stays visible.
    ''' </summary>
    Private Sub CbmitBudget_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbmitBudget.CheckedChanged
        If CbmitBudget.Checked = True Then
            CbAkonto.Checked = False
            CbProMitSeitenumbruch.Checked = False
            CbProMitSeitenumbruch.Enabled = False
            CbProMitSeitenumbruch.Visible = False
            CbProMit.Checked = False
            CbProMit.Enabled = False
            CbProMit.Visible = False
            CbProMitSeitenumbruch.Text = "Umsatzliste pro Mitarbeiter"
        Else
            CbProMitSeitenumbruch.Enabled = True
            CbProMitSeitenumbruch.Visible = True
            CbProMit.Enabled = True
            CbProMit.Visible = True
            CbProMitSeitenumbruch.Text = "Umsatzliste pro Mitarbeiter / mit Seitenumbruch"
        End If
    End Sub


    ''' <summary>
    ''' Fills the printer combo and selects the printer named in gDruckerSIEMI, falling back to the
    ''' system default printer when no name is stored. If the stored name is not among the installed
    ''' printers, the list is rebuilt and matched against the default printer name. If that also
    ''' fails, the first item is taken. Example: the stored name is not installed and the default
    ''' printer is third in the list, so the second pass sets SelectedIndex to 2.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        Dim intAnzahlDrucker As Integer
        Dim strDrucker As String
        Dim pd As New PrintDocument()

        ComboInstalledPrinters.Items.Clear()
        ' An empty stored name is replaced by the default printer of a fresh PrintDocument before
        ' matching.
        If gDruckerSIEMI = "" Then
            gDruckerSIEMI = pd.PrinterSettings.PrinterName
        End If

        For intAnzahlDrucker = 0 To PrinterSettings.InstalledPrinters.Count - 1
            strDrucker = PrinterSettings.InstalledPrinters.Item(intAnzahlDrucker)
            ComboInstalledPrinters.Items.Add(strDrucker)
            If strDrucker = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = intAnzahlDrucker
            End If
        Next
        ' No match in the first pass. The list is cleared and refilled so that the default printer
        ' can be matched instead.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ComboInstalledPrinters.Items.Clear()
            gDruckerSIEMI = pd.PrinterSettings.PrinterName
            For intAnzahlDrucker = 0 To PrinterSettings.InstalledPrinters.Count - 1
                strDrucker = PrinterSettings.InstalledPrinters.Item(intAnzahlDrucker)
                ComboInstalledPrinters.Items.Add(strDrucker)
                If strDrucker = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = intAnzahlDrucker
                End If
            Next
            ' With no installed printers both loops add nothing, and the Count guard avoids
            ' setting index 0 on an empty list.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
        pd.Dispose()
    End Sub


    ''' <summary>
    ''' Switches the project range to name order, but only while this label is not yet highlighted.
    ''' ToArgb is compared because Color equality also compares whether a color is a named system
    ''' color, so a FromArgb color would never equal SystemColors.ControlText.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' Moves the number combos to high tab indexes so that tabbing reaches the name combos
            ' first while sorting by name.
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Counterpart of LblVonPro_Click: highlights the number label, sets strSortPro to "pronr" and
    ''' puts the number combos back at tab indexes 2 and 3.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
            strSortPro = "pronr"
            CmbVonProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Syncs only while the user works in this combo. Indexes that the Leave handlers assign in
    ''' code to the unfocused partner therefore do not trigger a sync back in the other direction.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused = True Then
            Call SetVonProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused = True Then
            Call SetVonProjekteCodeItem()
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused = True Then
            Call SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused = True Then
            Call SetbisProjekteCodeItem()
        End If
    End Sub

    ''' <summary>
    ''' Keeps gDruckerSIEMI equal to the trimmed printer name each time the selection changes.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' Shared handler that only records the tab position of the control just left. For Cbnverr the
    ''' value is recorded on Enter rather than on Leave. The sender.tabindex access is late-bound on
    ''' Object.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbAllePro.Leave, CbDirekt.Leave, CbFakDat.Leave, CbAkonto.Leave, CbProAdr.Leave, CbProMit.Leave, GroupBox1.Leave, GroupBox2.Leave, GroupBox3.Leave, Cbnverr.Enter, CbmitBudget.Leave, TxtRapZusatz.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty text with items available forces the first project. Text that matches no item
    ''' (SelectedIndex -1) is reset to the first project as well, and focus is sent back.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text = "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
                CmbVonPro.Focus()
            End If
        Else
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
                CmbVonPro.Focus()
            Else
                ' Replaces the typed text with the item's display text, then copies the index into
                ' CmbVonProNr. This relies on both combos listing the projects in the same order.
                CmbVonPro.Text = CmbVonPro.Items.Item(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
                CmbVonProNr.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        End If
        ' Runs on every path, so the number combo is synced even after a reset.
        Call SetVonProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same checks as CmbVonPro_Leave. A missing or unknown "bis" project falls back to the index
    ''' chosen in CmbVonPro, which makes the range a single project.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text = "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisPro.Focus()
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisPro.Focus()
            Else
                CmbBisPro.Text = CmbBisPro.Items.Item(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
                CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
            End If
        End If
        Call SetBisProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Validates the "von" project number and mirrors its index into CmbVonPro. Typed text with no
    ''' matching item only shows a message and refocuses, with no reset. An empty text with no
    ''' selection resets to the first item if there is one.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items.Item(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items.Item(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            End If
        End If
        Call SetVonProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An unknown typed number falls back to the "von" number's index. An empty field with no
    ''' selection jumps to the last item instead; with 50 items that is index 49, which opens the
    ''' range to its end.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items.Item(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
                CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items.Item(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
                CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
            End If
        End If
        Call SetbisProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty "von" employee is set to the first item. Unknown typed text only raises a message:
    ''' the text stays and focus is not returned.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text = "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items.Item(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty "bis" employee takes the "von" employee's index. Unknown text is only reported.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text = "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items.Item(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty "von" service code is set to the first item. Unknown text is only reported and
    ''' kept.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text = "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items.Item(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty "bis" service code is set to the last item (Count - 1), so the range runs to the
    ''' end of the list. Unknown text is only reported.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text = "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items.Item(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty department is accepted without a message. Non-empty text matching no item is
    ''' reported, and focus returns to the combo.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
        If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                ' Normalizes the entry to the exact display text of the selected item.
                CmbAbteilung.Text = CmbAbteilung.Items.Item(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub ComboInstalledPrinters_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave

        ' Clearing the printer field does not leave it empty: the list is rebuilt and the stored
        ' or default printer is selected again.
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            Call PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items.Item(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Trimming first makes whitespace-only input count as empty, so it passes without a message.
    ''' </summary>
    Private Sub CmbZust_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbZust.Leave
        CmbZust.Text = CmbZust.Text.Trim
        If CmbZust.Text.Length > 0 Then
            If CmbZust.SelectedIndex < 0 Then
                If CmbZust.Items.Count >= 0 Then
                    MsgBox("Zuständige(r) Mitarbeiter(in) nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbZust.Focus()
                End If
            Else
                CmbZust.Text = CmbZust.Items.Item(CmbZust.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same pattern as CmbZust_Leave: an empty entry is allowed, and text not matching a list item
    ''' is rejected with focus returned.
    ''' </summary>
    Private Sub CmbAnsatzNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAnsatzNr.Leave
        CmbAnsatzNr.Text = CmbAnsatzNr.Text.Trim
        If CmbAnsatzNr.Text.Length > 0 Then
            If CmbAnsatzNr.SelectedIndex < 0 Then
                If CmbAnsatzNr.Items.Count >= 0 Then
                    MsgBox("Ansatz-Nr. nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAnsatzNr.Focus()
                End If
            Else
                CmbAnsatzNr.Text = CmbAnsatzNr.Items.Item(CmbAnsatzNr.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Selects the first two characters on entry so that typing overwrites the first date segment.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' A value that IsDate rejects is replaced by gBeginnGeschaeftsJahr and focus is kept on the
    ''' field.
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
    ''' Moves the selection segment by segment through the date text. The offsets imply
    ''' two-character segments at 0 and 3, separators at 2 and 5, and a four-character segment from
    ''' 6 to 9.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        ' Left at the start wraps around to the last segment.
        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right at the end (offset 10) wraps to the first segment. Landing on offset 3 or 6
            ' widens the selection to cover that segment.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' After typing, a caret at the separator (offset 2 or 5) jumps to the next segment,
            ' but only when that field's first character is a digit. Mid is 1-based, so Mid(Text,
            ' 4, 1) reads offset 3.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpVonDat.Text, 1, 1)) = True Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpVonDat.Text, 4, 1)) = True Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub
End Class
