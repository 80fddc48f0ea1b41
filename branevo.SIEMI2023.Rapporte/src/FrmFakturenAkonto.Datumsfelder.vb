' Handles the input on the down-payment invoice form: it checks the required entries, opens the
' invoice edit form and, when a project is chosen, loads its remarks and currency. Most of the
' code moves the selection inside the date and number fields between day, month and year blocks
' for the keyboard and the mouse. The shared field intLastField holds the tab index of the last
' field left. The click handlers compare it with the clicked field, so a click marks a block or
' the whole number only when the user first arrives from another field.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the entries in a fixed order and stops at the first one that is missing, so only one
    ''' message appears per call. A number field counts as missing when its value is 0. It returns
    ''' True only when service, employee, report number and invoice number are all filled in.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim blnOk As Boolean = True

        If CmbLeistungsCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Leistung wählen!", MsgBoxStyle.Critical, "Fehlermeldung!")
            blnOk = False
        ElseIf CmbMitarbeiter.Text.Trim.Length = 0 Then
            MsgBox("Bitte Mitarbieter wählen!", MsgBoxStyle.Critical, "Fehlermeldung!")
            blnOk = False
        ElseIf UneRapNr.Value = 0 Then
            MsgBox("Bitte Rapport-Nr. eingeben!", MsgBoxStyle.Critical, "Fehlermeldung!")
            blnOk = False
            ' Only the report number field gets the focus back after its message.
            UneRapNr.Focus()
        ElseIf UneFakNr.Value = 0 Then
            MsgBox("Bitte Faktura-Nr. eingeben!", MsgBoxStyle.Critical, "Fehlermeldung!")
            blnOk = False
        End If

        Return blnOk
    End Function

    Private Sub DtpFakDat_ValueChanged(sender As Object, e As EventArgs)
        ' A date before the start of the business year is replaced by today's date, and the focus
        ' returns to the date field.
        If DtpFakDat.Value < gBeginnGeschaeftsJahr Then
            MsgBox("Fakturadatum ausserhalb des Geschäftsjahres!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            DtpFakDat.Value = Date.Today
            DtpFakDat.Focus()
        End If
    End Sub

    Private Sub BtnFakBea_Click(sender As Object, e As EventArgs) Handles BtnFakBea.Click
        Cursor.Current = Cursors.AppStarting
        ' The typed invoice number minus one goes into the shared global before the edit form is
        ' created and shown. For example, 1050 becomes 1049. Text that is not numeric makes CInt
        ' throw.
        gFakturenNummer = CInt(UneFakNr.Text) - 1

        Dim frmBearbeiten As New FrmFakturenBearbeiten

        frmBearbeiten.MdiParent = Me.MdiParent
        frmBearbeiten.Show()
        ' Only a NotImplementedException from the MDI layout call is caught and shown as an
        ' information message; any other exception is passed on to the caller.
        Try
            GetMIDParent(Me.Parent).MdiFensterDarstellen("")
        Catch es As NotImplementedException
            MsgBox(es.Message, vbInformation, "SIEMI")
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CmbProjekteCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
        Dim intProjekteId As Integer

        ' The Focused check limits the sync to selections made while this combo has the focus. A
        ' value set from code while the number combo has the focus therefore does not call back
        ' into the number combo.
        If CmbProjekteCode.Focused = True Then
            Call SetProjekteNummerItem()
        End If

        'Projekte lesen --------------------
        intProjekteId = ProjekteIdLesen(CmbProjekteCode.Text, False)
        'Bemerkungen lesen -----------------
        LblBemerkungen.Text = LesenBemerkungenProjekt(intProjekteId, "Fak")
        ' The remarks label is shown only when the project has remarks that are not blank.
        If LblBemerkungen.Text.Trim.Length > 0 Then
            LblBemerkungen.Visible = True
        Else
            LblBemerkungen.Visible = False
        End If

        ' Wahrungsdetails der Projekte laden
        intLeitwaehrungId = WaehrungIdLesen(gLeitWaehrung)
        ' Both currency ids are stored in form fields. The foreign-currency controls are shown
        ' only when the project currency differs from the leading currency.
        intPWaehrungId = ProjekteWaehrungIdLesen(CmbProjekteCode.Text)
        CmbWaehrung.Text = WaehrungLesen(intPWaehrungId)

        ' Aktuelle Währung anzeigen
        If intPWaehrungId = intLeitwaehrungId Then
            CmbWaehrung.Visible = False
            LblAnzFW.Visible = False
            UneAnzahlFW.Visible = False
            LblFW.Visible = False
        Else
            CmbWaehrung.Visible = True
            LblAnzFW.Visible = True
            UneAnzahlFW.Visible = True
            LblFW.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' When gRapportJahr is above 0, the report suffix is required: leaving it blank shows a
    ''' message and puts the focus back.
    ''' </summary>
    Private Sub TxtRapJahr_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtRapZusatz.Leave
        '..RapportJahr einlesen
        If gRapportJahr > 0 Then
            If TxtRapZusatz.Text.Trim = "" Then
                MsgBox("Bitte Rapportzusatz erfassen!", MsgBoxStyle.Critical, "SIEMI")
                TxtRapZusatz.Focus()
            End If
        End If
    End Sub

    'Routinen um die Cursorposition bei Maskierten Textfenstern zu setzen

    'Cursorposition bei Maskierten Textfenster setzen -----------------------------------------------------------------
    '1. Link: Neue Tabindexeinträge vergeben!
    Private Sub On_leave(ByVal sender As Object, ByVal e As EventArgs) Handles UneFakNr.Leave, UneRapNr.Leave, TxtKommRech.Leave, DtpBisDat.Leave, DtpVonDat.Leave, UneAnzahl.Leave, DtpFakDat.Leave, TxtKommentar.Leave
        ' Records which field was left. The click handlers use this to mark text only on the first
        ' click after arriving from another field.
        intLastField = sender.tabindex
    End Sub

    ' Events, die für alle maskierten Steuerelemente gelten müssen

    Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
        ' Runs only when the code combo has the focus, which keeps the two project combos from
        ' updating each other in a loop.
        If CmbProjekteCode.Focused = True Then
            Call SetProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged
        ' Mirror of the code combo handler: a change the user makes in the number combo updates
        ' the code combo, but a change set from code does not.
        If CmbProjekteNummer.Focused = True Then
            SetProjekteCodeItem()
        End If
    End Sub

    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        ' The offsets in these date handlers assume a ten-character day.month.year text: day at
        ' 0–1, month at 3–4, year at 6–9. Entering the field selects the day block.
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If IsDate(DtpVonDat.Value) = False Then
            ' An invalid start date falls back to the start of the business year. The field keeps
            ' the focus and beeps so the user can correct it.
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = Keys.Left Then 'Linke Pfeiltaste Then
            ' Left arrow at position 0 wraps round to the year block.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            Else
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then ' Rechte Pfeiltaste Then
            ' Right arrow at the end of the text (position 10) wraps round to the day block. At 3
            ' or 6 the selection widens to cover the whole month or year block.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            Else : Exit Sub
            End If
        Else
            ' For any other key, such as a typed digit, the caret position after typing decides
            ' the next block.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                'Prüfen, ob die erste Stelle des Jahres 2x ist
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) = True Then
                    ' After two day digits the caret is at 2, and it jumps to the month block.
                    ' Example: typing 1 and 5 leaves the caret at 2, so positions 3–4 are selected
                    ' next.
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            Else
                If DtpVonDat.SelectionStart = 3 Then
                    DtpVonDat.SelectionLength = 2
                ElseIf DtpVonDat.SelectionStart = 5 Then
                    'Prüfen, ob die erste Stelle des Jahres 2x ist
                    If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) = True Then
                        DtpVonDat.SelectionStart = 6
                        DtpVonDat.SelectionLength = 4
                    End If
                ElseIf DtpVonDat.SelectionStart = 6 Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            End If
        End If
    End Sub

    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        ' Only the first click after arriving from another field snaps to a block. After that
        ' intLastField holds 4, and later clicks place the caret freely until a Leave writes a tab
        ' index again.
        If intLastField <> 4 Then
            ' The clicked caret position picks the block: 0–2 selects the day, 3–4 the month, 5
            ' and above the year. Example: a click at 7 selects positions 6–9.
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
            intLastField = 4
        End If
    End Sub

    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        ' Same block layout as the start date: entering the field selects the day.
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        ' An invalid end date falls back to today rather than to the start of the business year.
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        ' Same key navigation as the start date, applied to the end date.
        If e.KeyCode = Keys.Left Then 'Linke Pfeiltaste Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            Else
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then ' Rechte Pfeiltaste Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            Else : Exit Sub
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                'Prüfen, ob die erste Stelle des Jahres 2x ist
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) = True Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            Else
                If DtpBisDat.SelectionStart = 3 Then
                    DtpBisDat.SelectionLength = 2
                ElseIf DtpBisDat.SelectionStart = 5 Then
                    'Prüfen, ob die erste Stelle des Jahres 2x ist
                    If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) = True Then
                        DtpBisDat.SelectionStart = 6
                        DtpBisDat.SelectionLength = 4
                    End If
                ElseIf DtpBisDat.SelectionStart = 6 Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            End If
        End If
    End Sub

    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        ' The marker value for the end date is 5. A click marks a block only when intLastField
        ' differs from 5.
        If intLastField <> 5 Then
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
            intLastField = 5
        End If
    End Sub

    Private Sub DtpFakDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Enter
        ' The invoice date uses the same block selection as the other two date fields.
        DtpFakDat.SelectionStart = 0
        DtpFakDat.SelectionLength = 2
    End Sub

    Private Sub DtpFakDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Leave
        ' An invalid invoice date falls back to the start of the business year, with a beep and
        ' the focus kept in the field.
        If IsDate(DtpFakDat.Value) = False Then
            DtpFakDat.Value = gBeginnGeschaeftsJahr
            DtpFakDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub DtpFakDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFakDat.KeyUp
        ' Same key navigation as the other date fields, applied to the invoice date.
        If e.KeyCode = Keys.Left Then 'Linke Pfeiltaste Then
            If DtpFakDat.SelectionStart = 0 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 10
            Else
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then ' Rechte Pfeiltaste Then
            If DtpFakDat.SelectionStart = 10 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 3 Then
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 6 Then
                DtpFakDat.SelectionLength = 4
            Else : Exit Sub
            End If
        Else
            If DtpFakDat.SelectionStart = 0 Then
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 2 Then
                'Prüfen, ob die erste Stelle des Jahres 2x ist
                If IsNumeric(Mid(DtpFakDat.Text, 1, 1)) = True Then
                    DtpFakDat.SelectionStart = 3
                    DtpFakDat.SelectionLength = 2
                End If
            Else
                If DtpFakDat.SelectionStart = 3 Then
                    DtpFakDat.SelectionLength = 2
                ElseIf DtpFakDat.SelectionStart = 5 Then
                    'Prüfen, ob die erste Stelle des Jahres 2x ist
                    If IsNumeric(Mid(DtpFakDat.Text, 4, 1)) = True Then
                        DtpFakDat.SelectionStart = 6
                        DtpFakDat.SelectionLength = 4
                    End If
                ElseIf DtpFakDat.SelectionStart = 6 Then
                    DtpFakDat.SelectionStart = 6
                    DtpFakDat.SelectionLength = 4
                End If
            End If
        End If
    End Sub

    Private Sub DtpFakDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpFakDat.MouseClick
        ' This click handler compares against 5 and stores 5, the same marker value the end date
        ' uses.
        If intLastField <> 5 Then
            If DtpFakDat.SelectionStart = 0 Or DtpFakDat.SelectionStart = 1 Or DtpFakDat.SelectionStart = 2 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 2 Or DtpFakDat.SelectionStart = 3 Or DtpFakDat.SelectionStart = 4 Then
                DtpFakDat.SelectionStart = 3
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart >= 5 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 4
            End If
            intLastField = 5
        End If
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneFakNr.AfterEnterEditMode, TxtKommRech.AfterEnterEditMode, CmbProjekteNummer.AfterEnterEditMode, CmbProjekteCode.AfterEnterEditMode, CmbMitarbeiter.AfterEnterEditMode, TxtRapZusatz.AfterEnterEditMode, CmbLeistungsCode.AfterEnterEditMode, CmbWaehrung.AfterEnterEditMode
        ' Selects the whole text when a field enters edit mode, so typing replaces the old value.
        ' The sender is late-bound and its members are resolved at run time.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    Private Sub OnZahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneFakNr.MouseClick, UneRapNr.MouseClick, UneAnzahlFW.MouseClick, UneAnzahl.MouseClick
        ' Number fields mark their whole value on the first click after arriving from another
        ' field.
        Call TextMarkieren(sender)
    End Sub

    Private Sub TextMarkieren(ByVal sender As Object)
        ' A repeat click in the same field leaves the caret where the user clicked.
        If intLastField <> sender.tabindex Then
            ' Only numeric editors get their text selected. For any other sender, intLastField is
            ' still updated.
            If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
                Dim NeNummer As Infragistics.Win.UltraWinEditors.UltraNumericEditor
                NeNummer = sender
                If NeNummer IsNot Nothing Then
                    NeNummer.Editor.SelectionStart = 0
                    NeNummer.Editor.SelectionLength = NeNummer.Editor.TextLength
                End If
            End If
            ' Storing the tab index means the next click in this field fails the check above and
            ' does not select again.
            intLastField = sender.tabindex
        End If
    End Sub

End Class
