' Drives the input fields of the invoice evaluation form: it shows, hides and resets filter
' controls to match the selected report option, fills the printer list, and checks project,
' department and printer combos when the user leaves them. The date fields are handled as three
' segments (day at 0–1, month at 3–4, year from 6) and are selected one segment at a time. The
' form field intLastField holds the tab index of the last field handled, so a mouse click selects
' text only on the first click into a field. The global gDruckerSIEMI holds the chosen printer
' name.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Eigene Sub's"
    ''' <summary>
    ''' Recomputes visibility from the checked radio buttons in three independent blocks. Each
    ''' control that gets hidden is also reset (unchecked, amount set to 0, bank index -1) so an
    ''' earlier choice does not stay set while it cannot be seen.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        ' The VAT list checkbox and the sort group box are never shown together: the two VAT
        ' report options show the checkbox, every other option shows the sort group.
        If RbVereinnahmt.Checked = True Or RbVereinbart.Checked = True Then
            CbMWSTLst.Visible = True
            GbSort.Visible = False
        Else
            CbMWSTLst.Visible = False
            GbSort.Visible = True
        End If
        ' Amount range and project grouping belong to the open, paid, all and payments lists. Of
        ' these, only payments hides the checkbox CbohneSpZa.
        If RbOffen.Checked = True Or RbBezahlt.Checked = True Or RbAlle.Checked = True Or RbZahlungen.Checked = True Then
            CbGruProjekte.Visible = True
            LbBetragVon.Visible = True
            LbBetragBis.Visible = True
            UneVonBetrag.Visible = True
            UneBisBetrag.Visible = True
            If RbZahlungen.Checked = True Then
                CbohneSpZa.Visible = False
            Else
                CbohneSpZa.Visible = True
            End If
            LblStichDatum.Visible = False
            DtpStichDatum.Visible = False
            ' The reference date is reset to today while hidden, so it starts from today when the
            ' due list is chosen again.
            DtpStichDatum.Value = DateTime.Today
            RbSortFakDat.Checked = False
            RbSortFakDat.Visible = False
        Else
            CbGruProjekte.Checked = False
            CbGruProjekte.Visible = False
            LbBetragVon.Visible = False
            LbBetragBis.Visible = False
            UneVonBetrag.Value = 0
            UneVonBetrag.Visible = False
            UneBisBetrag.Value = 0
            UneBisBetrag.Visible = False
            If RbFaellig.Checked = True Then
                CbohneSpZa.Visible = True
                LblStichDatum.Visible = True
                DtpStichDatum.Visible = True
                RbSortFakDat.Visible = True
            Else
                CbohneSpZa.Checked = False
                CbohneSpZa.Visible = False
                LblStichDatum.Visible = False
                DtpStichDatum.Value = Nothing
                DtpStichDatum.Visible = False
            End If
        End If
        ' The bank filter applies to paid, payments and both VAT options. For the rest,
        ' SelectedIndex -1 drops any selected bank.
        If RbBezahlt.Checked = True Or RbZahlungen.Checked = True Or _
                RbVereinbart.Checked = True Or RbVereinnahmt.Checked = True Then
            CmbBanken.Visible = True
            LbBanken.Visible = True
        Else
            CmbBanken.SelectedIndex = -1
            CmbBanken.Visible = False
            LbBanken.Visible = False
        End If
        ' FromArgb takes the four array elements as alpha, red, green and blue. Only when project
        ' numbers are active and the label is drawn in that color does the project sort get the
        ' "-Nr." suffix and the "only project no." checkbox.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            RbSortPro.Text = gProjektBezeichnungEZ & "-Nr."
            CbNurProNr.Visible = True
        Else
            RbSortPro.Text = gProjektBezeichnungEZ
            CbNurProNr.Visible = False
            CbNurProNr.Checked = False
        End If
    End Sub

#End Region

#Region "Controlls"
    ''' <summary>
    ''' Five radio buttons share this Click handler. RbZahlungen uses CheckedChanged instead, which
    ''' fires both when it becomes checked and when it loses its check, so leaving the payments
    ''' option also refreshes the layout.
    ''' </summary>
    Private Sub RbAlle_Click(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles RbVereinnahmt.Click, _
                                                 RbAlle.Click, _
                                                 RbBezahlt.Click, _
                                                 RbOffen.Click, _
                                                 RbVereinbart.Click
        AnzeigeAnpassen()
    End Sub

    Private Sub RbZahlungen_CheckedChanged(ByVal sender As Object, _
            ByVal e As EventArgs) Handles RbZahlungen.CheckedChanged
        AnzeigeAnpassen()
    End Sub

    ''' <summary>
    ''' Toggles only the reference date label and picker. The other dependent controls are set when
    ''' AnzeigeAnpassen runs from the radio handlers above.
    ''' </summary>
    Private Sub RbFaellig_CheckedChanged(sender As Object, e As EventArgs) Handles RbFaellig.CheckedChanged
        If RbFaellig.Checked Then
            LblStichDatum.Visible = True
            DtpStichDatum.Visible = True
        Else
            LblStichDatum.Visible = False
            DtpStichDatum.Visible = False
        End If
    End Sub

#Region "Drucker"
    ''' <summary>
    ''' Picks the printer in three steps: the stored gDruckerSIEMI name, then the system default
    ''' printer, then the first installed printer. For example, if the stored name is no longer
    ''' installed, the default printer's name is stored and selected.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        'Drucker Combo
        Dim pd As New System.Drawing.Printing.PrintDocument()


        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = pd.PrinterSettings.PrinterName
        End If

        ' get the names of the printers installed on the local machine
        ' and place them in the combo
        Dim printer As String
        Dim intI As Integer

        ComboInstalledPrinters.Items.Clear()

        ' The loop is index based so that a combo index always equals the index in
        ' InstalledPrinters, which lets SelectedIndex be set to intI directly.
        For intI = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count() - 1
            printer = System.Drawing.Printing.PrinterSettings.InstalledPrinters(intI)
            ComboInstalledPrinters.Items.Add(printer)
            If printer = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = intI
        Next

        ' Second pass runs only when the stored name was not among the installed printers.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = pd.PrinterSettings.PrinterName

            For intI = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count() - 1
                printer = System.Drawing.Printing.PrinterSettings.InstalledPrinters(intI)
                If printer = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = intI
            Next
            ' Falls back to the first entry only when at least one printer was listed. With none,
            ' the combo stays empty.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then ComboInstalledPrinters.SelectedIndex = 0
        End If
        ' The PrintDocument was created only to read the default printer name.
        pd.Dispose()
        'Drucker Combo
    End Sub
    ''' <summary>
    ''' Keeps the global printer name in step with the combo, trimmed of surrounding spaces.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

#End Region

#Region "VON-Betrag"
    Private Sub Betrag_MouseClick(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneVonBetrag.MouseClick, _
                                                                    UneBisBetrag.MouseClick
        TextMarkieren(sender)
    End Sub
    ''' <summary>
    ''' Selects all text only if the field differs from intLastField. Storing the tab index
    ''' afterwards means later clicks in the same field place the caret normally. The tabindex and
    ''' selectall calls on sender are late bound.
    ''' </summary>
    Private Sub TextMarkieren(ByVal sender As Object)
        If intLastField <> sender.tabindex Then
            If TypeOf (sender) Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
                Dim UltraControl As Infragistics.Win.UltraWinEditors.UltraNumericEditor = sender
                If Not UltraControl Is Nothing Then
                    With UltraControl
                        .Editor.SelectionStart = 0
                        .Editor.SelectionLength = .Editor.TextLength
                    End With
                End If
            End If
            intLastField = sender.tabindex
        End If
    End Sub


#End Region

#Region "ENTER - Combo und Textbox"
    ''' <summary>
    ''' Selects the whole content when a numeric field gains focus. This is a late-bound call on
    ''' sender.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles UneVonBetrag.Enter, _
                                                UneBisBetrag.Enter, _
                                                UneFakNrKreisBis.Enter, UneFakNrKreisVon.Enter
        sender.selectall()
    End Sub

#End Region

#Region "LEAVE - Combo und Textbox"

#Region "PROJEKT"

    ''' <summary>
    ''' Empty text with items present shows a message and selects the first project. Text that
    ''' matches no item only shows a message and keeps the text. A valid selection rewrites the text
    ''' to the item's display text. SetBisProjekteNummerItem runs in every case.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
            CmbVonPro.Refresh()
        End If
        SetBisProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty or unknown input falls back to the from-project's index, so the range then covers that
    ''' single project.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
        Else
            CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
            CmbBisPro.Refresh()
        End If
        SetBisProjekteNummerItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Typed text that matches no item only shows a message. An empty field with no selection shows
    ''' a message and selects the first item when the list has any. SetVonProjekteCodeItem runs in
    ''' every case.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then CmbVonProNr.SelectedIndex = 0
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        SetVonProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Unknown typed text copies the from-number's index. An empty field takes the last item, so
    ''' the range runs to the end of the list; with 5 items that is index 4.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        SetbisProjekteCodeItem()
        intLastField = sender.tabindex
    End Sub

#End Region

#Region "ABTEILUNG"
    ''' <summary>
    ''' Empty text leaves the field without a message. Text that matches no department shows a
    ''' message, beeps and puts focus back on the combo.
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
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

#End Region

#Region "DRUCKER"
    ''' <summary>
    ''' Clearing the text refills the list, which restores the stored or default printer. An unknown
    ''' name shows a message and puts focus back on the combo.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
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

        intLastField = sender.tabindex
    End Sub

#End Region

#Region "VON-DATUM"
    ''' <summary>
    ''' Entering the field starts with the day segment selected.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' A value that is not a valid date is replaced by the start of the business year, and focus
    ''' returns to the field.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Steps the selection between segments after each key. Left at position 0 wraps to the year,
    ''' and Right at position 10 wraps to the day. After any other key, a caret at 2 or 5 jumps to
    ''' the next segment when the character before the dot is numeric. For example, typing "1" then
    ''' "5" into "15.03.2024" leaves the caret at 2, Mid(text, 1, 1) = "1", so month 3–4 is
    ''' selected.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then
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

    ''' <summary>
    ''' On the first click into the field, snaps the selection to the segment holding the caret. A
    ''' caret at 4 selects the month (3, length 2), and 7 selects the year (6, length 4). Storing
    ''' the tab index stops further clicks from snapping.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or _
               DtpVonDat.SelectionStart = 1 Or _
               DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or _
                   DtpVonDat.SelectionStart = 3 Or _
                   DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub
#End Region

#Region "BIS-DATUM"
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid value falls back to today rather than the business year start.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Segment stepping is the same as in DtpVonDat_KeyUp: positions 0, 3 and 6 start day, month
    ''' and year.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then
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

#End Region

#End Region

#End Region


End Class
