' Validates and links the input fields of a report form that filters by a project range, a start
' and end date, a department and a printer. Checkbox handlers keep two pairs of options consistent
' and end in AnzeigeAnpassen. Selecting a From project copies its position to the To combos and
' reloads the start date from the database. Each Leave handler checks the typed text against the
' combo items and stores the field's TabIndex in intLastField, which DtpVonDat_MouseClick reads.
' The chosen printer is kept in the shared gDruckerSIEMI.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports System.Drawing.Printing
Imports Infragistics.Win

Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CbProMit and CbProLst exclude each other. Unchecking the partner raises its own handler, so
    ''' AnzeigeAnpassen can run twice for one click.
    ''' </summary>
    Private Sub CbProMit_CheckedChanged(sender As Object, e As EventArgs) Handles CbProMit.CheckedChanged
        If CbProMit.Checked Then
            CbProLst.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub
    Private Sub CbProLst_CheckedChanged(sender As Object, e As EventArgs) Handles CbProLst.CheckedChanged
        If CbProLst.Checked Then
            CbProMit.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub
    ''' <summary>
    ''' CbMitOff requires CbMitFr: checking CbMitOff turns CbMitFr on, and unchecking CbMitFr
    ''' (below) turns CbMitOff off, so the handlers never leave CbMitOff checked alone.
    ''' </summary>
    Private Sub CbMitOff_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitOff.CheckedChanged
        If CbMitOff.Checked Then
            CbMitFr.Checked = True
        End If
        AnzeigeAnpassen()
    End Sub
    Private Sub CbMitFr_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitFr.CheckedChanged
        If Not CbMitFr.Checked Then
            CbMitOff.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub
    ''' <summary>
    ''' Sets DtpVonDat to the earliest RapporteDatum of rows with FakturenArt '0' for the project
    ''' resolved from CmbVonPro. The To handlers call it too, but only the From project is queried.
    ''' </summary>
    Sub ErsteLeistungProjektLesen()
        Dim intVonProNr As Integer

        ' This default is set before the query, so when no row matches, the loop never runs and
        ' the start date stays at the fiscal-year start.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        intVonProNr = ProjekteIdLesen(CmbVonPro.Text, False)
        ' The project id is built into the statement as an integer string. ORDER BY ascending with
        ' TOP 1 picks the oldest entry.
        sqlString = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE " _
                         & " FakturenArt = '0' AND ProjekteId =" & CStr(intVonProNr) _
                         & " Order by RapporteDatum Asc"
        Dim objSqlConnection As New SqlConnection
        Dim sqlCwbCmd As SqlCommand = New SqlCommand
        objSqlConnection.ConnectionString = myConnectionString
        objSqlConnection.Open()

        Try
            sqlCwbCmd.Connection = objSqlConnection
            sqlCwbCmd.CommandText = sqlString

            Dim objCwbSqlReader As SqlDataReader = sqlCwbCmd.ExecuteReader()

            ' TOP 1 yields at most one row, so this loop runs zero or one time. A NULL date falls
            ' back to today.
            Do While objCwbSqlReader.Read()
                If objCwbSqlReader.IsDBNull(0) Then
                    DtpVonDat.Value = DateTime.Today
                Else
                    DtpVonDat.Value = objCwbSqlReader.GetDateTime(0)
                End If
            Loop
            objCwbSqlReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myException.Message)
        End Try
        ' Placed after the Try block, so the command and connection are also released after a
        ' SqlException has been caught.
        sqlCwbCmd.Dispose()
        objSqlConnection.Close()

    End Sub
    ''' <summary>
    ''' Lists the installed printers and selects gDruckerSIEMI. It falls back to the system default
    ''' printer, then to the first entry.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()

        Dim nIndex As Integer
        Dim sPrinter As String

        ' Add list of installed printers found to the combo box.
        Dim objDocPrint As New PrintDocument

        ' The system-default printer setting as seen from the control Panel
        ' programm "Drucker.exe"
        If gDruckerSIEMI Is "" Then
            ' A new PrintDocument reports the system default printer, so an unset global starts as
            ' the default.
            gDruckerSIEMI = objDocPrint.PrinterSettings.PrinterName
        End If
        ' The combo index matches the InstalledPrinters index only when the combo starts empty,
        ' which ComboInstalledPrinters_Leave ensures by clearing it first.
        For nIndex = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            sPrinter = Printing.PrinterSettings.InstalledPrinters.Item(nIndex)
            ComboInstalledPrinters.Items.Add(sPrinter)
            If sPrinter = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = nIndex
            End If
        Next

        ' in win7 gDruckerSIEMI might not be the default printer and
        ' thus might not be in the list
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ' take the standard printer
            gDruckerSIEMI = objDocPrint.PrinterSettings.PrinterName
            ' This second pass only searches the items added above for the default printer's name
            ' and adds nothing.
            For nIndex = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
                sPrinter = Printing.PrinterSettings.InstalledPrinters.Item(nIndex)
                If sPrinter = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = nIndex
                End If
            Next

            ' This is the last resort. With no printers installed, the selection stays at -1.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If

        objDocPrint.Dispose()

    End Sub
    ''' <summary>
    ''' Each selection writes the trimmed printer name back to the global gDruckerSIEMI, so other
    ''' code reading that global uses the latest choice.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub
    ''' <summary>
    ''' The Focused test limits this to user selections. Index changes made in code, such as the
    ''' copies into the To combos, don't repeat the work. Order matters: the code combo is synced
    ''' first, then the To pair is collapsed to the same project, then the start date is read.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem()
            ' die Setzung von CmbBisPro muss immer wie bei CmbVonPro sein
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            ' die Setzung von CmbBisProNr muss immer wie bei CmbVonProNr sein
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            ' After the copy above, both combos normally hold the same value, so the red marker is
            ' cleared. Red marks a range over several projects, where the start date reflects only
            ' the From project.
            ErsteLeistungProjektLesen()
            If CmbVonPro.Value <> CmbBisPro.Value Then
                DtpVonDat.Appearance.ForeColor = Color.Red
            Else
                DtpVonDat.Appearance.ForeColor = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as CmbVonPro_SelectionChanged, driven from the number combo:
    ''' SetVonProjekteCodeItem updates CmbVonPro, then both To combos follow.
    ''' </summary>
    Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            ' die Setzung von CmbBisPro muss immer wie bei CmbVonPro sein
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            ' die Setzung von CmbBisProNr muss immer wie bei CmbVonProNr sein
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            ErsteLeistungProjektLesen()
            If CmbVonPro.Value <> CmbBisPro.Value Then
                DtpVonDat.Appearance.ForeColor = Color.Red
            Else
                DtpVonDat.Appearance.ForeColor = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' To-side changes leave the From pair alone. The start date is still read for the From
    ''' project. If the user picks a To project other than the From project, the date turns red.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
            ErsteLeistungProjektLesen()
            If CmbVonPro.Value <> CmbBisPro.Value Then
                DtpVonDat.Appearance.ForeColor = Color.Red
            Else
                DtpVonDat.Appearance.ForeColor = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same as CmbBisPro_SelectionChanged, starting from the To number combo.
    ''' </summary>
    Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
            ErsteLeistungProjektLesen()
            If CmbVonPro.Value <> CmbBisPro.Value Then
                DtpVonDat.Appearance.ForeColor = Color.Red
            Else
                DtpVonDat.Appearance.ForeColor = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only while this label has the normal text colour, so clicking the already marked label
    ''' does nothing. Color.FromArgb takes alpha first, then red, green and blue from
    ''' myArrColorMarkierung3.
    ''' </summary>
    Private Sub LblVonPro_Click(sender As Object, e As EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' TabIndex 102/103 moves the number combos behind the other fields. The sibling
            ' handler sets them to 2/3 to bring them forward. strSortPro records the choice as
            ' "pro" or "pronr".
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If
    End Sub
    Private Sub LblVonProNr_Click(sender As Object, e As EventArgs) Handles LblVonProNr.Click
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
    ''' Shared by several editors. Selecting the whole text on entering edit mode lets typing
    ''' replace the old value. The late-bound sender means each control's own selection properties
    ''' are set.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As System.EventArgs) Handles TxtRapZusatz.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub
    ''' <summary>
    ''' Empty text with items present warns, picks the first project and refocuses. Text matching no
    ''' item (SelectedIndex -1) warns and refocuses. Otherwise the text is normalized to the item's
    ''' DisplayText. Every path then syncs the number combo and records intLastField.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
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
    ''' Empty or unknown To text falls back to the From index, collapsing the range to one project
    ''' before refocusing.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' die Setzung von CmbBisPro muss immer wie bei CmbVonPro sein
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
    ''' Non-empty text without a match reports an unknown number. Empty text without a selection
    ''' selects the first item when the list has any.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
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
                If Not CmbVonProNr.Items.Count <= 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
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
    ''' Unmatched To number text resets to the From number's index. Empty text with no selection
    ''' picks the last item instead; with 5 items, that is index 4, so the range reaches the end of
    ''' the list.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                ' die Setzung von CmbBisProNr muss immer wie bei CmbVonProNr sein
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If Not CmbBisProNr.Items.Count <= 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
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
    ''' The department is optional. Empty or blank text passes without a message, and only non-empty
    ''' text that matches no item warns, beeps and refocuses.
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
    ''' <summary>
    ''' Clearing the printer text rebuilds the list, which reselects gDruckerSIEMI or the default.
    ''' Unknown text warns, and a match is normalized to its DisplayText.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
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
    ''' The date text is handled as segments of 2, 2 and 4 characters at positions 0, 3 and 6, with
    ''' separators at 2 and 5. Entering selects the first segment.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' An invalid start date is reset to the fiscal-year start, and focus is held on the field.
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
    ''' Moves the selection segment by segment. Left at position 0 wraps to the last segment (start
    ''' 6). Right at the end (position 10) wraps to the first. Right at 3 or 6 only widens the
    ''' selection to the whole segment.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' After typing, the caret sits right after a segment. At 2, if the first character is
            ' a digit, the selection jumps to the middle segment. At 5, Mid's 1-based position 4
            ' checks the first digit of that segment before jumping to the four-character segment.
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
    ''' Runs only on the first click after focus arrives from another field, because intLastField is
    ''' then set to this TabIndex. Later clicks keep the caret where it lands. Position 2 is caught
    ''' by the first test, so the middle branch takes 3 and 4. For example, a click at 4 selects
    ''' positions 3–4.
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
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub
    ''' <summary>
    ''' The end date is entered from its first two-character segment, like the start date.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' Unlike the start date, an invalid end date falls back to today.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub
End Class
