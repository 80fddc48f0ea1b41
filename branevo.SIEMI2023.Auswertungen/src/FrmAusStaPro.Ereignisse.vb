Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' The field handling of the project list window, as its sibling windows do it: printer list,
''' project combos that follow each other, date fields that select day, month and year, the
''' two exclusive "blocked" boxes and the sort choice that only the list with the last report
''' uses.
''' </summary>
Partial Public Class FrmAusStaPro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the printer combo in installed order, so each loop index is also the combo index. This
    ''' relies on the combo being empty on entry. The Leave handler clears it before calling again.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        Dim PrintDoc As New PrintDocument()
        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
        End If
        ' Each entry whose name equals gDruckerSIEMI becomes the selection. Selecting raises
        ' SelectionChanged, which writes the same trimmed name back to gDruckerSIEMI.
        For intI As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            ComboInstalledPrinters.Items.Add(PrinterSettings.InstalledPrinters(intI))
            If PrinterSettings.InstalledPrinters(intI) = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = intI
            End If
        Next
        ' With no matching printer, the first one is chosen, and its SelectionChanged stores that
        ' name in gDruckerSIEMI. With no printers installed, nothing is selected.
        If ComboInstalledPrinters.SelectedIndex < 0 And ComboInstalledPrinters.Items.Count > 0 Then
            ComboInstalledPrinters.SelectedIndex = 0
        End If
        PrintDoc.Dispose()
    End Sub

    ''' <summary>
    ''' Drops the first four characters of each list entry and joins the rest with " / " after a
    ''' single prefix. Example: "0001Alpha" and "0002Beta" give "Projektgruppe(n): Alpha / Beta". An
    ''' empty list gives an empty string.
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String
        Dim strAngezeigt As String = ""
        For Each strTemp As String In LbProjektGruppen.Items
            If strAngezeigt.Length > 0 Then
                strAngezeigt += " / " + Mid(strTemp, 5, strTemp.Length - 4)
            Else
                strAngezeigt += "Projektgruppe(n): " + Mid(strTemp, 5, strTemp.Length - 4)
            End If
        Next
        Return strAngezeigt
    End Function

    ''' <summary>
    ''' The result comes from the topmost ancestor. A control that has a parent returns whatever its
    ''' parent's call returns. So a control is returned as itself only when it has no parent and
    ''' implements IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim parentAction As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            parentAction = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            parentAction = GetMIDParent(ctrl.Parent)
        End If
        Return parentAction
    End Function

    Private Sub FrmAusStaPro_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The window title is passed to MdiFensterDarstellen of the IFormAction found from the MDI
        ' parent, if there is one.
        Dim mdi As IFormAction = GetMIDParent(Me.MdiParent)
        If mdi IsNot Nothing Then mdi.MdiFensterDarstellen(Text)
    End Sub

    Private Sub FrmAusStaPro_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' The help topic is whatever AktivesFensterHilfe returns for this form's name.
        Help.ShowHelp(Parent, ModuleVariablen.HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Name, 0))
    End Sub

    ''' <summary>
    ''' "without blocked" and "only blocked" exclude each other.
    ''' </summary>
    Private Sub CbGesperrt_CheckedChanged(sender As Object, e As EventArgs) Handles CbGesperrt.CheckedChanged
        ' Unchecking the other box raises its CheckedChanged. That handler does nothing because
        ' its box is now unchecked, so the two handlers do not loop.
        If CbGesperrt.Checked Then CbNurGesperrt.Checked = False
    End Sub

    Private Sub CbNurGesperrt_CheckedChanged(sender As Object, e As EventArgs) Handles CbNurGesperrt.CheckedChanged
        If CbNurGesperrt.Checked Then CbGesperrt.Checked = False
    End Sub

    ''' <summary>
    ''' Only the overview with the last report entry can be sorted by that date.
    ''' </summary>
    Private Sub Rb_CheckedChanged(sender As Object, e As EventArgs) Handles RbDetail.CheckedChanged, RbProGru.CheckedChanged,
            RbUeber.CheckedChanged, RbUeberAZ.CheckedChanged, RbUeberRap.CheckedChanged
        ' This runs for both the button being checked and the one being unchecked. The result
        ' depends only on RbUeberRap, so the order of the two events does not matter.
        GroupBox2.Visible = RbUeberRap.Checked
    End Sub

    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles CmbAbteilung.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode,
            CmbBisProNr.AfterEnterEditMode, CmbMitarbeiter.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode,
            ComboInstalledPrinters.AfterEnterEditMode
        ' Members are resolved at run time on the sender, which covers every combo listed. The
        ' whole text is selected so typing replaces it.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    Private Sub LblVonPro_Click(sender As Object, e As EventArgs) Handles LblVonPro.Click
        ' Colors are compared as ARGB values, so a named color and an equal ARGB color count as
        ' the same. Clicking an already highlighted label does nothing.
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' Moves the number combos to tab positions 103 and 104, and "pro" is saved on closing
            ' as the sort key for the next load.
            CmbVonProNr.TabIndex = 103
            CmbBisProNr.TabIndex = 104
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If
    End Sub

    Private Sub LblVonProNr_Click(sender As Object, e As EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            ' Puts the number combos at tab positions 3 and 4, and "pronr" makes the number combos
            ' lead the preselection on the next load.
            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 4
            strSortPro = "pronr"
            CmbVonProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The item of cmbZiel with the DataValue (ProjekteId) of the selected item of cmbQuelle.
    ''' </summary>
    Private Shared Sub GleichesProjektWaehlen(cmbQuelle As UltraComboEditor, cmbZiel As UltraComboEditor)
        ' With no source selection, nothing changes. With no item of the same ProjekteId in the
        ' target, the target keeps its selection.
        If cmbQuelle.SelectedItem Is Nothing Then Exit Sub
        For intI As Integer = 0 To cmbZiel.Items.Count - 1
            If cmbZiel.Items(intI).DataValue = cmbQuelle.SelectedItem.DataValue Then
                ' This raises SelectionChanged on the target, but the target is not focused, so
                ' its handler does not pass the change on.
                cmbZiel.SelectedIndex = intI
                Exit Sub
            End If
        Next
    End Sub

    Private Sub CmbVonPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonPro.SelectionChanged
        ' Only a change made in the focused combo is passed on, so the selections set here do not
        ' start further rounds.
        If CmbVonPro.Focused Then
            GleichesProjektWaehlen(CmbVonPro, CmbVonProNr)
            ' The Bis combo is set by index, which relies on both datasets coming from the same
            ' query in the same row order. Example: choosing index 4 sets CmbBisPro to index 4,
            ' and both number combos to the ProjekteId of that row.
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            GleichesProjektWaehlen(CmbBisPro, CmbBisProNr)
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            GleichesProjektWaehlen(CmbVonProNr, CmbVonPro)
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            GleichesProjektWaehlen(CmbBisProNr, CmbBisPro)
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisPro.SelectionChanged
        ' A Bis change updates only its partner combo and leaves the Von combos as they are.
        If CmbBisPro.Focused Then GleichesProjektWaehlen(CmbBisPro, CmbBisProNr)
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then GleichesProjektWaehlen(CmbBisProNr, CmbBisPro)
    End Sub

    Private Sub ComboInstalledPrinters_SelectionChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' The stored name preselects the printer whenever the combo is rebuilt.
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' A project combo left empty or with an unknown entry gets the message and its first (von)
    ''' or the von project's (bis) entry; a known entry shows its full text.
    ''' </summary>
    Private Sub CmbPro_Leave(sender As Object, e As EventArgs) Handles CmbVonPro.Leave, CmbBisPro.Leave, CmbVonProNr.Leave, CmbBisProNr.Leave
        Dim cmb As UltraComboEditor = CType(sender, UltraComboEditor)
        ' Von combos fall back to the first entry and Bis combos to the last. Example: CmbBisProNr
        ' gives the field name "Bis " & gProjektBezeichnungEZ & "-Nr.".
        Dim bolVon As Boolean = (cmb Is CmbVonPro Or cmb Is CmbVonProNr)
        Dim strFeld As String = If(bolVon, "Von ", "Bis ") & gProjektBezeichnungEZ & If(cmb Is CmbVonProNr Or cmb Is CmbBisProNr, "-Nr.", "")
        ' A combo without entries is not checked at all.
        If cmb.Items.Count > 0 Then
            If cmb.Text.Trim.Length = 0 Then
                MsgBox("Bitte " & strFeld & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                cmb.SelectedIndex = If(bolVon, 0, cmb.Items.Count - 1)
            ElseIf cmb.SelectedIndex < 0 Then
                MsgBox(strFeld & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                cmb.SelectedIndex = If(bolVon, 0, cmb.Items.Count - 1)
            Else
                ' Rewriting the text with the item's display text replaces whatever was typed.
                cmb.Text = cmb.Items(cmb.SelectedIndex).DisplayText
            End If
        End If
        ' Dtp_MouseClick compares this tab index with a date field's own to tell a click that
        ' arrives from another field.
        intLastField = cmb.TabIndex
    End Sub

    ''' <summary>
    ''' Department, person in charge and printer: empty is allowed, an unknown entry keeps the focus.
    ''' </summary>
    Private Sub CmbListe_Leave(sender As Object, e As EventArgs) Handles CmbAbteilung.Leave, CmbMitarbeiter.Leave, ComboInstalledPrinters.Leave
        Dim cmb As UltraComboEditor = CType(sender, UltraComboEditor)
        If cmb.Text.Trim.Length > 0 Then
            ' A nonempty text that matches no item is rejected. The beep and Focus call keep the
            ' user in the field.
            If cmb.SelectedIndex < 0 Then
                If cmb Is CmbAbteilung Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                ElseIf cmb Is CmbMitarbeiter Then
                    MsgBox("Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Else
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                End If
                Beep()
                cmb.Focus()
            Else
                cmb.Text = cmb.Items(cmb.SelectedIndex).DisplayText
            End If
        ElseIf cmb Is ComboInstalledPrinters Then
            ' An emptied printer combo is rebuilt, so it again shows the printer in gDruckerSIEMI
            ' or the first one.
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        End If
        intLastField = cmb.TabIndex
    End Sub

    Private Sub Dtp_Enter(sender As Object, e As EventArgs) Handles DtpVonDat.Enter, DtpBisDat.Enter, DtpVonDatE.Enter, DtpBisDatE.Enter
        Dim dtp As UltraDateTimeEditor = CType(sender, UltraDateTimeEditor)
        ' Entering a date field selects the day, the first two characters of "dd.MM.yyyy".
        dtp.SelectionStart = 0
        dtp.SelectionLength = 2
    End Sub

    Private Sub Dtp_Leave(sender As Object, e As EventArgs) Handles DtpVonDat.Leave, DtpBisDat.Leave, DtpVonDatE.Leave, DtpBisDatE.Leave
        ' The opening and end dates may stay empty: then they do not restrict the list.
        intLastField = CType(sender, Control).TabIndex
    End Sub

    ''' <summary>
    ''' Arrows and typing move the selection between day (0), month (3) and year (6) of "dd.MM.yyyy".
    ''' </summary>
    Private Sub Dtp_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpVonDat.KeyUp, DtpBisDat.KeyUp, DtpVonDatE.KeyUp, DtpBisDatE.KeyUp
        Dim dtp As UltraDateTimeEditor = CType(sender, UltraDateTimeEditor)
        ' Left at the day wraps around to the year.
        If e.KeyCode = Keys.Left Then
            If dtp.SelectionStart = 0 Then
                dtp.SelectionStart = 6
                dtp.SelectionLength = 4
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right from the end of the text (position 10) wraps around to the day.
            If dtp.SelectionStart = 10 Then
                dtp.SelectionStart = 0
                dtp.SelectionLength = 2
            ElseIf dtp.SelectionStart = 3 Then
                dtp.SelectionLength = 2
            ElseIf dtp.SelectionStart = 6 Then
                dtp.SelectionLength = 4
            End If
        Else
            ' Any other key runs after the caret moved. Example: typing "1" and "5" in the day
            ' leaves the caret at 2, and since character 1 is a digit, the month (positions 3 to
            ' 4) is selected next.
            If dtp.SelectionStart = 0 Or dtp.SelectionStart = 3 Then
                dtp.SelectionLength = 2
            ElseIf dtp.SelectionStart = 2 And IsNumeric(Mid(dtp.Text, 1, 1)) Then
                dtp.SelectionStart = 3
                dtp.SelectionLength = 2
            ElseIf dtp.SelectionStart = 5 And IsNumeric(Mid(dtp.Text, 4, 1)) Then
                dtp.SelectionStart = 6
                dtp.SelectionLength = 4
            ElseIf dtp.SelectionStart = 6 Then
                dtp.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub Dtp_MouseClick(sender As Object, e As MouseEventArgs) Handles DtpVonDat.MouseClick, DtpBisDat.MouseClick, DtpVonDatE.MouseClick, DtpBisDatE.MouseClick
        Dim dtp As UltraDateTimeEditor = CType(sender, UltraDateTimeEditor)
        ' Only the first click after coming from another field snaps the selection to a whole
        ' part. Later clicks in the same field leave the caret free.
        If intLastField <> dtp.TabIndex Then
            ' Positions 0 to 2 select the day, 3 to 4 the month, and anything later the year.
            ' Example: a click at position 4 selects characters 3 to 4.
            If dtp.SelectionStart <= 2 Then
                dtp.SelectionStart = 0
                dtp.SelectionLength = 2
            ElseIf dtp.SelectionStart <= 4 Then
                dtp.SelectionStart = 3
                dtp.SelectionLength = 2
            Else
                dtp.SelectionStart = 6
                dtp.SelectionLength = 4
            End If
            intLastField = dtp.TabIndex
        End If
    End Sub

End Class
