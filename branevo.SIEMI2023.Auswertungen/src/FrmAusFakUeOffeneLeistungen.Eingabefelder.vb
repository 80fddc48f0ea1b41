' Drives the input fields of a report form. It seeds the from-date with the earliest matching
' report date, fills the printer list and keeps the global printer name in step, and checks the
' project and project-number range combos when focus leaves them. Each project combo is paired
' with a number combo, and each Leave or user selection change calls the matching Set… helper for
' the partner combo. Clicking either "from" label switches between project and number sorting by
' recolouring the labels, reordering tab indexes and setting strSortPro. The date fields get
' keyboard and mouse handlers that move the selection across text segments at offsets 0, 3 and 6,
' using intLastField, which the Leave handlers fill.
Option Explicit On

Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports System.Drawing.Printing

Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the earliest RapporteDatum among rows with FakturenArt '0' into DtpVonDat. TOP 1 with
    ''' ascending order returns at most one row, so the loop body runs once or not at all. With no
    ''' matching rows, DtpVonDat keeps its current value. Open sits before the Try, so a failure to
    ''' connect is not caught here and reaches the caller.
    ''' </summary>
    Public Sub ErsteLeistungProjekteLesen()
        sqlString = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE  " _
        & "FakturenArt = '0' Order by RapporteDatum Asc"
        Dim myDBConnection As SqlConnection = New SqlConnection()
        Dim myCmd As SqlCommand = New SqlCommand
        myDBConnection.ConnectionString = myConnectionString
        myDBConnection.Open()
        Try
            myCmd.Connection = myDBConnection
            myCmd.CommandText = sqlString
            Dim dr As SqlDataReader = myCmd.ExecuteReader
            While dr.Read()
                ' SQL Server sorts NULL before any date in ascending order. So a single matching
                ' row with a NULL date is the row returned, and the field then falls back to
                ' today.
                If dr.IsDBNull(0) Then
                    DtpVonDat.Value = Date.Today()
                Else
                    DtpVonDat.Value = dr.GetDateTime(0)
                End If
            End While
            ' The reader is closed before the connection below. A SqlException raised by the query
            ' skips this line and ends up in the message box.
            dr.Close()
        Catch myerror As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der ältesten Leistung! " & myerror.Message)
        End Try
        ' This runs after the Try block, so both the success path and the handled SqlException
        ' path close the connection.
        myDBConnection.Close()
    End Sub

    ''' <summary>
    ''' Fills the printer combo and selects the entry whose name equals gDruckerSIEMI. A new
    ''' PrintDocument's PrinterSettings.PrinterName gives the system default printer, which is used
    ''' when no name is stored or the stored one is not installed. Items are appended, not replaced,
    ''' so a caller that refills the list must clear it first, as ComboInstalledPrinters_Leave does.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        Dim i As Integer
        Dim p As String
        Dim list As New PrintDocument()

        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = list.PrinterSettings.PrinterName
        End If

        ' Items are added in the same order as InstalledPrinters, so index i here is also the
        ' item's position in the combo.
        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            p = PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(p)
            If p = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next

        ' Nothing matched the stored name. The list is rebuilt and matched again against the
        ' default printer, which also overwrites the stored name.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ComboInstalledPrinters.Items.Clear()
            gDruckerSIEMI = list.PrinterSettings.PrinterName
            For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
                p = PrinterSettings.InstalledPrinters.Item(i)
                ComboInstalledPrinters.Items.Add(p)
                If p = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next

            ' Last resort: the first installed printer. The Count check leaves nothing selected on
            ' a machine with no printers.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' The trimmed combo text becomes the global printer name, so the choice is kept in
    ''' gDruckerSIEMI rather than only in the control.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' change the printer to print to...
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub
    ''' <summary>
    ''' The Focused check limits the partner update to changes the user makes in this combo.
    ''' Selection changes made in code while focus is elsewhere are ignored here. The same pattern
    ''' holds for the three handlers below.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused = True Then
            SetVonProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused = True Then
            SetVonProjekteCodeItem()
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused = True Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused = True Then
            SetbisProjekteCodeItem()
        End If
    End Sub
    ''' <summary>
    ''' Both date fields' Enter events are also handled by DtpVonDat_Enter and DtpBisDat_Enter,
    ''' which narrow the selection to the first two characters. Which selection remains depends on
    ''' the order in which the handlers run. The call on sender is late-bound.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles DtpVonDat.Enter, DtpBisDat.Enter

        sender.SelectAll()

    End Sub
    ''' <summary>
    ''' Switches to project sorting, but only while this label still has the default text colour, so
    ''' a second click changes nothing. Colours are compared with ToArgb because Color equality also
    ''' compares whether a colour is named, not just its value. The four array elements go to
    ''' FromArgb as alpha, red, green and blue.
    ''' </summary>
    Private Sub LblVonPro_Click(sender As Object, e As EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(
                myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            ' Tab indexes 102 and 103 push the number combos behind the other fields in tab order.
            ' LblVonProNr_Click moves them back to 2 and 3.
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of LblVonPro_Click: it marks this label, moves the number combos to tab positions 2
    ''' and 3, sets strSortPro to "pronr" and focuses the from-number combo.
    ''' </summary>
    Private Sub LblVonProNr_Click(sender As Object, e As EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(
                myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
            strSortPro = "pronr"
            CmbVonProNr.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Three cases. Blank text with a non-empty list shows a message and selects the first entry.
    ''' Text that matches no entry shows a message but leaves the text and lets focus go. A match
    ''' replaces the typed text with the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonPro_Leave(sender As Object, e As EventArgs) Handles CmbVonPro.Leave
        ' --------------------------------------------------------------------
        ' Ist der User von Projekt im Bearbeitungsmodus, ...
        ' --------------------------------------------------------------------
        If CmbVonPro.Text Is "" Then
            ' --------------------------------------------------------------------
            ' Das Feld ist leer, da kein Aufnahmetest vorhanden ist.
            ' --------------------------------------------------------------------
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                ' An empty from-field defaults to the first entry, and the to-field defaults to
                ' the last. Together they span the whole list.
                CmbVonPro.SelectedIndex = 0
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            ' --------------------------------------------------------------------
            ' Selected Index hat nicht gegriffen, der Aufnahmetext ist nicht in 
            ' der Liste vorhanden.
            ' --------------------------------------------------------------------
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            ' --------------------------------------------------------------------
            ' Der Selected Index hat gegriffen und ist in der Liste als 
            ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
            ' der Anzeigetext zugewiesen.
            ' --------------------------------------------------------------------
            CmbVonPro.Text = (CmbVonPro.Items.Item(CmbVonPro.SelectedIndex).DisplayText)
            CmbVonPro.Refresh()
        End If
        ' Runs on every exit, including after a message, so the partner number combo follows
        ' whatever is selected now.
        SetVonProjekteNummerItem()
        ' Late-bound read of the left control's tab index. The date MouseClick handlers compare
        ' intLastField with their own TabIndex.
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same checks as CmbVonPro_Leave, with one difference: text that matches no entry is also
    ''' replaced by the last entry.
    ''' </summary>
    Private Sub CmbBisPro_Leave(sender As Object, e As EventArgs) Handles CmbBisPro.Leave
        ' --------------------------------------------------------------------
        ' Ist der User bis Projekt im Bearbeitungsmodus, ...
        ' --------------------------------------------------------------------
        If CmbBisPro.Text Is "" Then
            ' --------------------------------------------------------------------
            ' Das Feld ist leer, da kein Aufnahmetest vorhanden ist.
            ' --------------------------------------------------------------------
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            ' --------------------------------------------------------------------
            ' Selected Index hat nicht gegriffen, der Aufnahmetext ist nicht in 
            ' der Liste vorhanden.
            ' --------------------------------------------------------------------
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
        Else
            ' --------------------------------------------------------------------
            ' Der Selected Index hat gegriffen und ist in der Liste als 
            ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
            ' der Anzeigetext zugewiesen.
            ' --------------------------------------------------------------------
            CmbBisPro.Text = (CmbBisPro.Items.Item(CmbBisPro.SelectedIndex).DisplayText)
            CmbBisPro.Refresh()
        End If
        SetBisProjekteNummerItem()
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Branches first on whether any text is present. Unmatched text gets a message and is left as
    ''' typed. An empty field with no selection gets a message and, if the list has entries, the
    ''' first one. A selected entry has its DisplayText written back.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(sender As Object, e As EventArgs) Handles CmbVonProNr.Leave
        ' --------------------------------------------------------------------
        ' Ist der User von Projekt Nummer im Bearbeitungsmodus, ...
        ' --------------------------------------------------------------------
        If CmbVonProNr.Text.Length > 0 Then
            ' --------------------------------------------------------------------
            ' Pr.Nr ist nicht leer.
            ' --------------------------------------------------------------------
            If CmbVonProNr.SelectedIndex < 0 Then
                ' --------------------------------------------------------------------
                ' Selected Index hat nicht gegriffen, der Aufnahmetext ist nicht in 
                ' der Liste vorhanden.
                ' --------------------------------------------------------------------
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' --------------------------------------------------------------------
                ' Der Selected Index hat gegriffen und ist in der Liste als 
                ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
                ' der Anzeigetext zugewiesen.
                ' --------------------------------------------------------------------
                CmbVonProNr.Text = (CmbVonProNr.Items.Item(CmbVonProNr.SelectedIndex).DisplayText)
                CmbVonProNr.Refresh()
            End If
        Else
            ' --------------------------------------------------------------------
            ' Pr.Nr ist leer.
            ' --------------------------------------------------------------------
            If CmbVonProNr.SelectedIndex < 0 Then
                ' --------------------------------------------------------------------
                ' Das Feld ist leer, aber der Selected Index hat nicht gegriffen.
                ' --------------------------------------------------------------------
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If

            Else
                ' --------------------------------------------------------------------
                ' Der Selected Index hat gegriffen und ist in der Liste als 
                ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
                ' der Anzeigetext zugewiesen.
                ' --------------------------------------------------------------------
                CmbVonProNr.Text = (CmbVonProNr.Items.Item(CmbVonProNr.SelectedIndex).DisplayText)
                CmbVonProNr.Refresh()
            End If
        End If
        ' Syncs the project-name combo from the number combo, the reverse direction of
        ' CmbVonPro_Leave.
        SetVonProjekteCodeItem()
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Like CmbVonProNr_Leave, except that unmatched or empty input falls back to the last entry
    ''' instead of the first.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(sender As Object, e As EventArgs) Handles CmbBisProNr.Leave
        ' --------------------------------------------------------------------
        ' Ist der User bis Projekt Nummer im Bearbeitungsmodus, ...
        ' --------------------------------------------------------------------
        If CmbBisProNr.Text.Length > 0 Then
            ' --------------------------------------------------------------------
            ' Pr.Nr ist nicht leer.
            ' --------------------------------------------------------------------
            If CmbBisProNr.SelectedIndex < 0 Then
                ' --------------------------------------------------------------------
                ' Selected Index hat nicht gegriffen, der Aufnahmetext ist nicht in 
                ' der Liste vorhanden.
                ' --------------------------------------------------------------------
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
            Else
                ' --------------------------------------------------------------------
                ' Der Selected Index hat gegriffen und ist in der Liste als 
                ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
                ' der Anzeigetext zugewiesen.
                ' --------------------------------------------------------------------
                CmbBisProNr.Text = (CmbBisProNr.Items.Item(CmbBisProNr.SelectedIndex).DisplayText)
                CmbBisProNr.Refresh()
            End If
        Else
            ' --------------------------------------------------------------------
            ' Pr.Nr ist leer.
            ' --------------------------------------------------------------------
            If CmbBisProNr.SelectedIndex < 0 Then
                ' --------------------------------------------------------------------
                ' Das Feld ist leer, aber der Selected Index hat nicht gegriffen.
                ' --------------------------------------------------------------------
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    ' Only in this branch is focus pulled back into the field after the fallback
                    ' entry is set.
                    CmbBisProNr.Focus()
                End If
            Else
                ' --------------------------------------------------------------------
                ' Der Selected Index hat gegriffen und ist in der Liste als 
                ' Aufnahmetext vorhanden. Aus sonstigen Gründen wird dem Aufnahmetext 
                ' der Anzeigetext zugewiesen.
                ' --------------------------------------------------------------------
                CmbBisProNr.Text = (CmbBisProNr.Items.Item(CmbBisProNr.SelectedIndex).DisplayText)
                CmbBisProNr.Refresh()
            End If
        End If
        SetbisProjekteCodeItem()
        intLastField = sender.tabindex

    End Sub
    ''' <summary>
    ''' Whitespace-only text passes unchecked. Text that matches no department shows a message,
    ''' beeps and returns focus, so the user stays in the field until the entry matches or is
    ''' cleared. Unlike the project combos, no partner control is updated.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(sender As Object, e As EventArgs) Handles CmbAbteilung.Leave

        If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = (CmbAbteilung.Items.Item(CmbAbteilung.SelectedIndex).DisplayText)
            End If
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' A blank field rebuilds the list through PopulateInstalledPrintersCombo, which reselects the
    ''' stored or default printer. The Clear is needed because that method appends. Unmatched text
    ''' holds focus in the field, and matched text is normalised to the item's DisplayText.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.Leave

        ' --------------------------------------------------------------------
        ' Ist der User im Drucker Bearbeitungsmodus, ...
        ' --------------------------------------------------------------------
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ' --------------------------------------------------------------------
            ' ... und ist das Feld leer, ....
            ' --------------------------------------------------------------------
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        ElseIf ComboInstalledPrinters.SelectedIndex < 0 Then
            ' --------------------------------------------------------------------
            ' ... und nicht leer, aber der Selected Index hat nicht gegriffen, 
            ' der Text ist nicht in der Liste vorhanden.
            ' --------------------------------------------------------------------
            If ComboInstalledPrinters.Items.Count >= 0 Then
                MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Beep()
                ComboInstalledPrinters.Focus()
            End If
        Else
            ' --------------------------------------------------------------------
            ' ... und hat gegriffen dann ist der Text in der Liste vorhanden. 
            ' Aus sonstigen Gründen wird dem Text den Anzeigetext zugewiesen.
            ' --------------------------------------------------------------------
            ComboInstalledPrinters.Text = (ComboInstalledPrinters.Items.Item(ComboInstalledPrinters.SelectedIndex).DisplayText)
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Starts with the first two-character segment selected.
    ''' </summary>
    Private Sub DtpVonDat_Enter(sender As Object, e As EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub
    ''' <summary>
    ''' An invalid from-date is reset to gBeginnGeschaeftsJahr and focus is returned to the field.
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
    ''' Runs on KeyUp, after the control has applied the key and moved the caret. Segments are two
    ''' characters at offset 0, two at offset 3 and four at offset 6. Left at offset 0 wraps to the
    ''' last segment, and Right at offset 10 wraps to the first.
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
            ' Typing branch. Example: entering "1" and "5" leaves the caret at 2. Mid is 1-based,
            ' so Mid(Text, 1, 1) is "1", which is numeric, and the selection jumps to offset 3,
            ' length 2. At offset 5, the first character of the second segment is checked the same
            ' way before moving to offset 6.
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
    ''' Snaps the selection to the clicked segment only on the first click after arriving from
    ''' another field whose Leave stored a different intLastField. Storing this field's TabIndex
    ''' afterwards lets later clicks place the caret freely. Example: a caret at 4 selects offset 3,
    ''' length 2. A caret at 2 matches the first branch, because that branch is tested first.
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
    ''' Same behaviour as the from-date handlers. The one difference is in Leave, where an invalid
    ''' to-date falls back to today.
    ''' </summary>
    Private Sub DtpBisDat_Enter(sender As Object, e As EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub
    Private Sub DtpBisDat_Leave(sender As Object, e As EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today()
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex

    End Sub
    Private Sub DtpBisDat_KeyUp(sender As Object, e As KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If

        ElseIf e.KeyCode = Keys.Right Then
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
    ''' <summary>
    ''' Mirror of DtpVonDat_MouseClick: the segment snap happens only on the first click after
    ''' another field's Leave stored a different intLastField.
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
End Class
