' Lets the admin form set or reset the accounting-transfer flags (BuchungFibu, ZahlungFibu) on
' mRechnung rows for a chosen range of invoice numbers, and also holds shared focus helpers and a
' run that passes each address of the firm to DatenSpeichernProjekt. Selecting tab 4 calls
' PopulateFakNr, which loads the firm's invoice numbers into the Von and Bis combos and then looks
' up the project code and invoice date for each end of the range. The combo events repeat these
' lookups whenever the user changes or leaves a combo, and BtnFlagEinAus_Click runs a single
' UPDATE over the range. The methods share state only through the combo texts and the Von/Bis
' labels. The project lookup must run before the date lookup, because the date methods decide "not
' found" from the project labels.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the whole content when the control is entered or its editor opens, so typing
    ''' replaces the old value instead of being inserted into it; sender is late-bound, so SelectAll
    ''' is resolved on the actual control at run time.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
       TxtDPI.Enter, TxtKW.Enter, TxtZoom.Enter, UDTmwst2.AfterEnterEditMode,
       UDTmwst1.AfterEnterEditMode, DtpDatumAusbuchen.Enter
        sender.SelectAll()
    End Sub
    ''' <summary>
    ''' Restores the back color stored in saveBackColor, but only for senders that are an
    ''' UltraCheckEditor (via its Appearance) or a plain CheckBox; any other sender type leaves this
    ''' handler unchanged.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    TxtDPI.Leave, TxtKW.Leave, TxtZoom.Leave, UDTmwst1.Leave, UDTmwst2.Leave,
        DtpDatumAusbuchen.Leave

        If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraCheckEditor Then
            sender.Appearance.Backcolor = saveBackColor
        ElseIf TypeOf sender Is CheckBox Then
            sender.Backcolor = saveBackColor
        End If
    End Sub
    ''' <summary>
    ''' Binds Enter and Esc to the OK and close buttons of the tab that was clicked, so the default
    ''' buttons always belong to the visible page; an index above 4 leaves the previous buttons in
    ''' place.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        If TabControl1.SelectedIndex = 0 Then
            Me.AcceptButton = BtnSave
            Me.CancelButton = BtnClose
        ElseIf TabControl1.SelectedIndex = 1 Then
            Me.AcceptButton = BtnOKRapExport
            Me.CancelButton = BtnClose2
        ElseIf TabControl1.SelectedIndex = 2 Then
            Me.AcceptButton = BtnOKRapImport
            Me.CancelButton = BtnClose3
        ElseIf TabControl1.SelectedIndex = 3 Then
            Me.AcceptButton = BtnUpdate
            Me.CancelButton = BtnClose4
        ElseIf TabControl1.SelectedIndex = 4 Then
            Me.AcceptButton = BtnFlagEinAus
            Me.CancelButton = BtnClose5
            ' The invoice lists are reloaded on every click of this tab, so invoices written since
            ' the last visit appear and any earlier Von/Bis choice is replaced.
            PopulateFakNr()
        End If
    End Sub

    ''' <summary>
    ''' Fills both range combos with the invoice numbers of the current firm (gFirma) in ascending
    ''' order, preselects the lowest as Von and the highest as Bis, and then fills the project and
    ''' date labels for both ends.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim strQuery As String
        Dim connection As New SqlClient.SqlConnection
        Dim sqlReader As SqlClient.SqlDataReader
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim cmdReader As New SqlClient.SqlCommand

        ' Both lists and texts are cleared first, so a repeated call does not append duplicate
        ' numbers or keep a stale selection.
        Me.CmbVonFakNr.Items.Clear()
        Me.CmbVonFakNr.Text = ""
        Me.CmbBisFakNr.Items.Clear()
        Me.CmbBisFakNr.Text = ""

        connection.ConnectionString = myConnectionString
        connection.Open()

        strQuery = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strQuery = strQuery & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strQuery = strQuery & " mProjekte.FirmaId=@FirmaId"
        strQuery = strQuery & " order by mRechnung.FakturenNummer ASC "
        Try
            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FirmaId", gFirma)
            sqlReader = cmdReader.ExecuteReader()
            Do While sqlReader.Read()
                If Not sqlReader.IsDBNull(0) Then
                    ' The number is read with GetInt32 and stored as text in both lists, and the
                    ' later lookups convert it back with CInt; NULL numbers are skipped.
                    Me.CmbVonFakNr.Items.Add(CStr(sqlReader.GetInt32(0)))
                    Me.CmbBisFakNr.Items.Add(CStr(sqlReader.GetInt32(0)))
                End If
            Loop
            sqlReader.Close()
        Catch DBex As DataException
            Call MsgBox(DBex.Message, vbCritical)
        End Try
        connection.Close()

        ' By default the range covers every listed invoice; for example, with numbers 1001, 1002
        ' and 1005, Von shows 1001 and Bis shows 1005.
        If Me.CmbVonFakNr.Items.Count > 0 Then
            Me.CmbVonFakNr.SelectedIndex = 0
            Me.CmbBisFakNr.SelectedIndex = Me.CmbBisFakNr.Items.Count - 1
        Else
            ' With no invoices for the firm, the combos are made nullable and accept text that is
            ' not in the list, so they can stay empty instead of requiring a selection.
            Me.CmbVonFakNr.Nullable = True
            Me.CmbBisFakNr.Nullable = True
            Me.CmbVonFakNr.LimitToList = False
            Me.CmbBisFakNr.LimitToList = False
        End If

        ' Project lookups come first, because each date lookup reports "not found" based on the
        ' project label that the project lookup has just set or cleared.
        Call VonProjektAnzeigen()
        Call BisProjektAnzeigen()

        Call VonFakturenDatumAnzeigen()
        Call BisFakturenDatumAnzeigen()

    End Sub

    ''' <summary>
    ''' Shows the invoice date for the Von number in LblVonDatum, reading only invoices of
    ''' FakturenArt 1 or 2.
    ''' </summary>
    Private Sub VonFakturenDatumAnzeigen()
        Dim strQuery As String
        Dim intFakNr As Integer
        Dim connection As New SqlClient.SqlConnection
        Dim sqlReader As SqlClient.SqlDataReader
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim cmdReader As New SqlClient.SqlCommand


        ' Empty Von text clears the date label and exits without any database access.
        If Me.CmbVonFakNr.Text.Trim.Length = 0 Then
            Me.CmbVonFakNr.Text = ""
            Me.LblVonDatum.Text = ""
            Exit Sub
        End If

        intFakNr = CInt(Me.CmbVonFakNr.Text.Trim)
        Me.LblVonDatum.Text = ""

        strQuery = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenDatum "
        strQuery = strQuery & " FROM mRechnung Where "
        strQuery = strQuery & " mRechnung.FakturenNummer = @FakNr"
        ' This query has no firm filter, unlike the project lookup; it matches on the number and
        ' on FakturenArt 1 or 2 only.
        strQuery = strQuery & " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"

        connection.ConnectionString = myConnectionString
        connection.Open()
        Try
            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FakNr", intFakNr)

            sqlReader = cmdReader.ExecuteReader()
            Do While sqlReader.Read()
                If Not sqlReader.IsDBNull(1) Then
                    ' The first row with a non-NULL date wins, and CStr formats it in the current
                    ' culture; if no such row exists, the label stays empty.
                    Me.LblVonDatum.Text = CStr(sqlReader.GetDateTime(1))
                    Exit Do
                End If
            Loop
            sqlReader.Close()
        Catch DBex As DataException
            Call MsgBox(DBex.Message, vbCritical)
        End Try
        connection.Close()
        ' The "not found" check reads the project label, not the date label, so a number that has
        ' a project but no invoice of FakturenArt 1 or 2 ends with an empty date and no message.
        If Me.LblVonProjekt.Text.Trim.Length = 0 Then
            Call MsgBox("Keine Faktura-Nr. " & Me.CmbVonFakNr.Text & " gefunden!", vbInformation)
            Me.CmbVonFakNr.Text = ""
            Me.CmbBisFakNr.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Bis counterpart of VonFakturenDatumAnzeigen; it fills LblBisDatum from the same FakturenArt
    ''' 1 or 2 query.
    ''' </summary>
    Private Sub BisFakturenDatumAnzeigen()
        Dim strQuery As String
        Dim intFakNr As Integer
        Dim connection As New SqlClient.SqlConnection
        Dim sqlReader As SqlClient.SqlDataReader
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim cmdReader As New SqlClient.SqlCommand


        If Me.CmbBisFakNr.Text.Trim.Length = 0 Then
            Me.CmbBisFakNr.Text = ""
            Me.LblBisDatum.Text = ""
            Exit Sub
        End If

        intFakNr = CInt(Me.CmbBisFakNr.Text.Trim)
        Me.LblBisDatum.Text = ""

        strQuery = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenDatum "
        strQuery = strQuery & " FROM mRechnung Where "
        strQuery = strQuery & " mRechnung.FakturenNummer = @FakNr"
        strQuery = strQuery & " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"

        connection.ConnectionString = myConnectionString
        connection.Open()
        Try
            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FakNr", intFakNr)

            sqlReader = cmdReader.ExecuteReader()
            Do While sqlReader.Read()
                If Not sqlReader.IsDBNull(1) Then
                    Me.LblBisDatum.Text = CStr(sqlReader.GetDateTime(1))
                    Exit Do
                End If
            Loop
            sqlReader.Close()
        Catch DBex As DataException
            Call MsgBox(DBex.Message, vbCritical)
        End Try
        connection.Close()
        ' Unlike the Von version, only the Bis text is cleared when the project label is empty.
        If Me.LblBisProjekt.Text.Trim.Length = 0 Then
            Call MsgBox("Keine Faktura-Nr. " & Me.CmbBisFakNr.Text & " gefunden!", vbInformation)
            Me.CmbBisFakNr.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the Von combo, its text is forced back to a listed invoice number; an
    ''' empty list skips all checks.
    ''' </summary>
    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If Me.CmbVonFakNr.Items.Count > 0 Then
            ' Empty text: the user is told to choose, the first number is selected again, the
            ' labels are refreshed, and focus returns to the combo.
            If Me.CmbVonFakNr.Text Is "" Then
                If Me.CmbVonFakNr.Items.Count > 0 Then
                    Call MsgBox("Bitte von Faktura-Nr. wählen!", vbCritical + vbOKOnly, "SIEMI")
                    Me.CmbVonFakNr.SelectedIndex = 0
                    Call VonProjektAnzeigen()
                    Call VonFakturenDatumAnzeigen()
                    Me.CmbVonFakNr.Focus()
                    Exit Sub
                End If
            Else
                ' A negative SelectedIndex means the typed text matches no list item, so the same
                ' reset to the first number is applied.
                If Me.CmbVonFakNr.SelectedIndex < 0 Then
                    Call MsgBox("Von Faktura-Nr. nicht vorhanden!", vbCritical + vbOKOnly, "SIEMI")
                    If Me.CmbVonFakNr.Items.Count > 0 Then
                        Me.CmbVonFakNr.SelectedIndex = 0
                        Call VonProjektAnzeigen()
                        Call VonFakturenDatumAnzeigen()
                        Me.CmbVonFakNr.Focus()
                        Exit Sub
                    End If
                Else
                    ' The text is rewritten from the selected item's DisplayText, so the value
                    ' used by later lookups is exactly the listed form.
                    Me.CmbVonFakNr.Text = Me.CmbVonFakNr.Items(Me.CmbVonFakNr.SelectedIndex).DisplayText
                    Me.CmbVonFakNr.Refresh()
                    Call VonProjektAnzeigen()
                    Call VonFakturenDatumAnzeigen()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Bis counterpart of the Leave check; on empty or unlisted text it falls back to the last,
    ''' highest number instead of the first.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If Me.CmbBisFakNr.Items.Count > 0 Then
            If Me.CmbBisFakNr.Text Is "" Then
                If Me.CmbBisFakNr.Items.Count > 0 Then
                    Call MsgBox("Bitte bis Faktura-Nr. wählen!", vbCritical + vbOKOnly, "SIEMI")
                    Me.CmbBisFakNr.SelectedIndex = Me.CmbBisFakNr.Items.Count - 1
                    Call BisProjektAnzeigen()
                    Call BisFakturenDatumAnzeigen()
                    Me.CmbBisFakNr.Focus()
                    Exit Sub
                End If
            Else
                If Me.CmbBisFakNr.SelectedIndex < 0 Then
                    Call MsgBox("Bis Faktura-Nr. nicht vorhanden!", vbCritical + vbOKOnly, "SIEMI")
                    If Me.CmbBisFakNr.Items.Count > 0 Then
                        Me.CmbBisFakNr.SelectedIndex = Me.CmbBisFakNr.Items.Count - 1
                        Call BisProjektAnzeigen()
                        Call BisFakturenDatumAnzeigen()
                        Me.CmbBisFakNr.Focus()
                        Exit Sub
                    End If
                Else
                    Me.CmbBisFakNr.Text = Me.CmbBisFakNr.Items(Me.CmbBisFakNr.SelectedIndex).DisplayText
                    Me.CmbBisFakNr.Refresh()
                    Call BisProjektAnzeigen()
                    Call BisFakturenDatumAnzeigen()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The Focused guard limits the refresh to selections made by the user; changes made from code
    ''' while another control has focus do not trigger these lookups.
    ''' </summary>
    Private Sub CmbVonFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.SelectionChanged
        If CmbVonFakNr.Focused Then
            Call VonProjektAnzeigen()
            Call VonFakturenDatumAnzeigen()
            ' Choosing a Von number collapses the range to that single invoice; for example,
            ' picking 1003 sets Bis to 1003 as well, and the user then widens it with the Bis
            ' combo.
            Me.CmbBisFakNr.Text = Me.CmbVonFakNr.Text
            Call BisProjektAnzeigen()
            Call BisFakturenDatumAnzeigen()
        End If
    End Sub
    ''' <summary>
    ''' A Bis change refreshes only the Bis labels; the Von side is left unchanged.
    ''' </summary>
    Private Sub CmbBisFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.SelectionChanged
        If CmbBisFakNr.Focused Then
            Call BisProjektAnzeigen()
            Call BisFakturenDatumAnzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Shows in LblVonProjekt the project code of the Von invoice, limited to projects of the
    ''' current firm.
    ''' </summary>
    Private Sub VonProjektAnzeigen()
        Dim strQuery As String
        Dim intFakNr As Integer
        Dim connection As New SqlClient.SqlConnection
        Dim sqlReader As SqlClient.SqlDataReader
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim cmdReader As New SqlClient.SqlCommand


        ' Empty Von text clears the project label and exits before any CInt conversion.
        If Me.CmbVonFakNr.Text.Trim.Length = 0 Then
            Me.CmbVonFakNr.Text = ""
            Me.LblVonProjekt.Text = ""
            Exit Sub
        End If

        intFakNr = CInt(Me.CmbVonFakNr.Text.Trim)
        Me.LblVonProjekt.Text = ""

        strQuery = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
        strQuery = strQuery & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strQuery = strQuery & " mProjekte.FirmaId=@FirmaId"
        strQuery = strQuery & " AND mRechnung.FakturenNummer = @FakNr"

        connection.ConnectionString = myConnectionString
        connection.Open()
        Try
            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FirmaId", gFirma)
            cmdReader.Parameters.AddWithValue("@FakNr", intFakNr)

            sqlReader = cmdReader.ExecuteReader()
            Do While sqlReader.Read()
                ' The first row with a non-NULL ProjekteCode is used; the label stays empty if the
                ' number belongs to no project of this firm.
                If Not sqlReader.IsDBNull(2) Then
                    Me.LblVonProjekt.Text = CStr(sqlReader.GetString(2))
                    Exit Do
                End If
            Loop
            sqlReader.Close()
        Catch DBex As DataException
            Call MsgBox(DBex.Message, vbCritical)
        End Try
        connection.Close()
        ' Not found clears both Von and Bis texts, so the Von date lookup that follows sees empty
        ' text and only clears its label.
        If Me.LblVonProjekt.Text.Trim.Length = 0 Then
            Call MsgBox("Keine Faktura-Nr. " & Me.CmbVonFakNr.Text & " gefunden!", vbInformation)
            Me.CmbVonFakNr.Text = ""
            Me.CmbBisFakNr.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Bis counterpart of VonProjektAnzeigen; it fills LblBisProjekt for the Bis invoice number.
    ''' </summary>
    Private Sub BisProjektAnzeigen()
        Dim strQuery As String
        Dim intFakNr As Integer
        Dim connection As New SqlClient.SqlConnection
        Dim sqlReader As SqlClient.SqlDataReader
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim cmdReader As New SqlClient.SqlCommand


        ' Empty Bis text is handled by clearing the selection (index -1) rather than by setting
        ' the text.
        If Me.CmbBisFakNr.Text.Trim.Length = 0 Then
            Me.CmbBisFakNr.SelectedIndex = -1
            Me.LblBisProjekt.Text = ""
            Exit Sub
        End If

        intFakNr = CInt(Me.CmbBisFakNr.Text.Trim)
        Me.LblBisProjekt.Text = ""

        strQuery = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
        strQuery = strQuery & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strQuery = strQuery & " mProjekte.FirmaId=@FirmaId"
        strQuery = strQuery & " AND mRechnung.FakturenNummer = @FakNr"

        connection.ConnectionString = myConnectionString
        connection.Open()
        Try
            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FirmaId", gFirma)
            cmdReader.Parameters.AddWithValue("@FakNr", intFakNr)

            sqlReader = cmdReader.ExecuteReader()
            Do While sqlReader.Read()
                If Not sqlReader.IsDBNull(2) Then
                    Me.LblBisProjekt.Text = CStr(sqlReader.GetString(2))
                    Exit Do
                End If
            Loop
            sqlReader.Close()
        Catch DBex As DataException
            Call MsgBox(DBex.Message, vbCritical)
        End Try
        connection.Close()
        ' Only the Bis text is cleared here, so a valid Von choice survives a failed Bis lookup.
        If Me.LblBisProjekt.Text.Trim.Length = 0 Then
            Call MsgBox("Keine Faktura-Nr. " & Me.CmbBisFakNr.Text & " gefunden!", vbInformation)
            Me.CmbBisFakNr.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Closes the whole form from the flag tab's close button, which TabControl1_Click also binds
    ''' to Esc.
    ''' </summary>
    Private Sub BtnClose5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose5.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets ('1') or resets ('0') BuchungFibu and/or ZahlungFibu on all invoices of the firm from
    ''' Von to Bis, after checking the inputs and asking the user for confirmation.
    ''' </summary>
    Private Sub BtnFlagEinAus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFlagEinAus.Click
        Dim msg_string As String
        Dim strQuery As String
        Dim cFlagChar As Char
        Dim lVonFakNr, lBisFakNr As Long
        Dim dateAktuelleZeit As Date
        Dim Datumsstring As String


        dateAktuelleZeit = Date.Now
        Datumsstring = CStr(dateAktuelleZeit)

        Dim connection As New SqlClient.SqlConnection
        Dim sqlCommand As New SqlClient.SqlCommand

        ' CInt on empty or non-numeric text throws InvalidCastException; both limits then become
        ' 0, which the next check treats as "not chosen".
        Try
            lVonFakNr = CInt(Me.CmbVonFakNr.Text)
            lBisFakNr = CInt(Me.CmbBisFakNr.Text)
        Catch ex2 As System.InvalidCastException
            lVonFakNr = 0
            lBisFakNr = 0
        End Try

        ' A zero limit stops the run; invoice number 0 itself can therefore never be used as a
        ' limit.
        If lVonFakNr = 0 Or lBisFakNr = 0 Then
            Call MsgBox("Bitte zuerst von/bis Fakturen-Nr. auswählen!", vbCritical + vbOKOnly, "SIEMI")
            Exit Sub
        End If

        ' The radio buttons choose the flag value; when neither is checked, nothing is changed and
        ' the method exits before any database access.
        If Me.RbDelFlag.Checked Then
            msg_string = "Wollen Sie die Kennzeichnungen (Flags) für die bereits transferierten Fakturen " & Me.CmbVonFakNr.Text & " bis " & Me.CmbBisFakNr.Text & vbCr
            msg_string = msg_string & "zurücksetzen? (Buchungen und allfällige Zahlungen)"
            cFlagChar = "0"c
        ElseIf Me.RbSetFlag.Checked Then
            msg_string = "Wollen Sie die Kennzeichnung (Flag für transferierte Fakturen) für die Fakturen  " & Me.CmbVonFakNr.Text & " bis " & Me.CmbBisFakNr.Text & vbCr
            msg_string = msg_string & "setzen? (Buchungen und allfällige Zahlungen)"
            cFlagChar = "1"c
        Else
            Call MsgBox("Keine Kennzeichnungen (Flags) verändert!", vbInformation, "SIEMI Information")
            Exit Sub
        End If

        ' The checkboxes choose which columns are updated and add a matching note to the question;
        ' with neither checked, the method exits here, so the UPDATE below always has at least one
        ' flag column.
        If Me.CbLeistungen.Checked And Me.CbZahlungen.Checked Then
            msg_string = msg_string & " (Leistungen und allfällige Zahlungen)"
        ElseIf Me.CbLeistungen.Checked Then
            msg_string = msg_string & " (Leistungen)"
        ElseIf Me.CbZahlungen.Checked Then
            msg_string = msg_string & " (Zahlungen)"
        Else
            Call MsgBox("Bitte Leistungen und/oder Zahlungen wählen!", vbInformation, "SIEMI Information")
            Exit Sub
        End If

        ' Only a Yes answer opens the connection and writes; No leaves the data unchanged.
        If MsgBox(msg_string, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

            System.Windows.Forms.Cursor.Current = Cursors.AppStarting

            connection.ConnectionString = myConnectionString
            connection.Open()

            Try
                ' Every SET fragment ends with a comma because UpdatedBy always follows; for
                ' example, Set with only Zahlungen gives "UPDATE mRechnung Set ZahlungFibu =
                ' @Flag, UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where ...".
                strQuery = "UPDATE mRechnung Set "
                If Me.CbLeistungen.Checked And Me.CbZahlungen.Checked Then
                    strQuery = strQuery & " BuchungFibu = @Flag,  ZahlungFibu = @Flag,"
                ElseIf Me.CbLeistungen.Checked Then
                    strQuery = strQuery & " BuchungFibu = @Flag, "
                ElseIf Me.CbZahlungen.Checked Then
                    strQuery = strQuery & " ZahlungFibu = @Flag,"
                Else
                    strQuery = strQuery & " BuchungFibu = @Flag,  ZahlungFibu = @Flag,"
                End If
                strQuery = strQuery & " UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate"
                ' Both limits are inclusive; 1001 to 1003 updates 1001, 1002 and 1003. If Von is
                ' greater than Bis, no row matches. As in the list queries, only rows of this
                ' firm's projects are updated; there is no FakturenArt condition, so every such
                ' mRechnung row in the number range is updated.
                strQuery = strQuery & " Where FakturenNummer >= @VonFakNr AND FakturenNummer <= @BisFakNr"
                strQuery = strQuery & " AND ProjekteId IN (SELECT ProjekteId FROM mProjekte WHERE FirmaId = @FirmaId)"

                Try
                    sqlCommand.Connection = connection
                    sqlCommand.CommandText = strQuery
                    ' The flag is sent as a one-character string, "0" or "1", and the same @Flag
                    ' parameter serves both columns.
                    sqlCommand.Parameters.AddWithValue("@Flag", CStr(cFlagChar))
                    sqlCommand.Parameters.AddWithValue("@UpdatedBy", gUserId)
                    ' The timestamp is passed as a date, so the server's date format does not
                    ' matter.
                    sqlCommand.Parameters.AddWithValue("@UpdatedDate", dateAktuelleZeit)
                    sqlCommand.Parameters.AddWithValue("@VonFakNr", lVonFakNr)
                    sqlCommand.Parameters.AddWithValue("@BisFakNr", lBisFakNr)
                    sqlCommand.Parameters.AddWithValue("@FirmaId", gFirma)
                    sqlCommand.ExecuteNonQuery()
                    sqlCommand.Dispose()
                Catch ex2 As DataException
                    Call MsgBox("Fehler beim Zurücksetzen bzw. Setzen der Kennzeichnungen (Flags)! " & ex2.Message, vbCritical + vbOKOnly, "SIEMI")
                End Try

            Catch ex As DataException
                Call MsgBox("Fehler beim Zurücksetzen bzw. Setzen der Kennzeichnungen (Flags)!" & ex.Message, vbInformation + vbOKOnly, "SIEMI")
            End Try
            connection.Close()

        End If

    End Sub

    ''' <summary>
    ''' Selects the whole text when a range combo enters edit mode or one of these text boxes is
    ''' entered, so a new value replaces the old one.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode, _
    TxtPKNr.Enter, _
    TxtAdrSageId.Enter, TxtDebiKto.Enter
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Goes through all addresses of this firm in Suchschluessel order and hands each AdressenId and
    ''' Suchschluessel to DatenSpeichernProjekt. The first False result stops the run, and addresses
    ''' after it are not processed.
    ''' </summary>
    Private Sub BtnProErstellen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnProErstellen.Click
        Dim strQuery As String                                                  'Datenbankstring
        Dim connection As New SqlClient.SqlConnection                   'Verbindung zur Datenbank
        Dim sqlReader As SqlClient.SqlDataReader                                'SQL Reader
        Dim cmdReader As New SqlClient.SqlCommand                               'SQL Commando
        Dim intProjId As Integer
        Dim strProjCode As String                                     'für Einlesen der Adressen
        Dim read_OK As Boolean
        strProjCode = ""
        intProjId = 0
        read_OK = False
        Try
            connection.ConnectionString = myConnectionString            'Verbindung zur Datenbank herstellen
            connection.Open()


            ' Reads every address of the current firm, sorted by Suchschluessel, which sets the
            ' order in which DatenSpeichernProjekt is called.
            strQuery = "SELECT AdressenId, Suchschluessel FROM mAdressen Where FirmaId = @FirmaId Order by Suchschluessel"

            cmdReader.Connection = connection
            cmdReader.CommandText = strQuery
            cmdReader.Parameters.AddWithValue("@FirmaId", gFirma)

            sqlReader = cmdReader.ExecuteReader()

            Do While sqlReader.Read()
                If Not sqlReader.IsDBNull(0) Then
                    ' GetValue is converted with CInt, so the ID column may be any numeric type
                    ' whose value fits in an Integer.
                    intProjId = CInt(sqlReader.GetValue(0))
                End If
                If Not sqlReader.IsDBNull(1) Then
                    strProjCode = CStr(sqlReader.GetString(1))
                End If
                ' An address is handed on only with a positive ID and a Suchschluessel that is not
                ' blank after trimming.
                If intProjId > 0 And strProjCode.Trim.Length > 0 Then
                    read_OK = DatenSpeichernProjekt(intProjId, strProjCode)
                    If read_OK = False Then Exit Do
                End If
            Loop

            sqlReader.Close()
            connection.Close()

        Catch sql_ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & sql_ex.Message, vbCritical + vbOKOnly, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try


    End Sub

End Class
