' Handles the employee form's dd.mm.yyyy date fields: each click or key lands on the day, month or
' year part, and an invalid date is cleared when the field is left. It also creates a new
' target/actual year from the selected grid row, computes the holiday balance carried into that
' dialog, keeps the hourly and monthly wage boxes exclusive, and opens the hourly-rates dialog
' once the employee is saved. The form-level state intLastField, bolChange, strModeM and
' intMitarbeiterId is shared with the rest of the class.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    'Aufbau einer Standard SQL-Anweisung
    'Mitarbeiter
    'Aktueller Modus M - Master-Window (Neu, Aendern)

    Private Sub UmeEinDat_MouseClick(sender As Object, e As MouseEventArgs) _
        Handles UmeEinDat.MouseClick
        ' intLastField holds the TabIndex last written by a Leave or MouseClick handler. A click
        ' returns early when it equals this field's TabIndex, which is what this handler writes at
        ' its end. So only the first click after another field was recorded snaps the selection to
        ' a date part.
        If intLastField = UmeEinDat.TabIndex Then Return
        ' The mask is dd.mm.yyyy: the day is at 0-1, the month at 3-4, the year at 6-9, and the
        ' dots are at 2 and 5. A caret at 0 to 2 selects the day. For example, a click that leaves
        ' the caret at 4 selects the month (start 3, length 2).
        If UmeEinDat.SelectionStart = 0 Or UmeEinDat.SelectionStart = 1 Or UmeEinDat.SelectionStart = 2 Then
            UmeEinDat.SelectionStart = 0
            UmeEinDat.SelectionLength = 2
        Else
            If UmeEinDat.SelectionStart = 2 Or UmeEinDat.SelectionStart = 3 Or UmeEinDat.SelectionStart = 4 Then
                UmeEinDat.SelectionStart = 3
                UmeEinDat.SelectionLength = 2
            Else
                ' A caret at 5 or beyond, the second dot or inside the year, selects the four year
                ' digits.
                If UmeEinDat.SelectionStart >= 5 Then
                    UmeEinDat.SelectionStart = 6
                    UmeEinDat.SelectionLength = 4
                End If
            End If
        End If
        intLastField = UmeEinDat.TabIndex
    End Sub

    Private Sub UmeAusDat_Enter(sender As Object, e As EventArgs) _
        Handles UmeAusDat.Enter
        ' Entering the field by keyboard or focus always starts on the day part.
        UmeAusDat.SelectionStart = 0
        UmeAusDat.SelectionLength = 2
    End Sub

    Private Sub UmeAusDat_Leave(sender As Object, e As EventArgs) Handles UmeAusDat.Leave
        ' An incomplete or impossible entry, such as 31.02., fails IsDate and is replaced by
        ' Nothing, so no invalid date stays in the field. The field's own TabIndex is then
        ' recorded for the MouseClick check.
        If Not IsDate(UmeAusDat.Value) Then UmeAusDat.Value = Nothing
        intLastField = sender.tabindex
    End Sub

    Private Sub UmeAusDat_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles UmeAusDat.KeyUp
        ' KeyUp runs after the control has moved the caret. Left pressed at position 0 wraps round
        ' to the year part.
        If e.KeyCode = Keys.Left Then
            If UmeAusDat.SelectionStart = 0 Then
                UmeAusDat.SelectionStart = 6
                UmeAusDat.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Right pressed at the end of the text (10) wraps to the day. Landing on 3 or 6 widens
            ' the selection to the whole month or year.
            If UmeAusDat.SelectionStart = 10 Then
                UmeAusDat.SelectionStart = 0
                UmeAusDat.SelectionLength = 2
                Exit Sub
            ElseIf UmeAusDat.SelectionStart = 3 Then
                UmeAusDat.SelectionLength = 2
                Exit Sub
            ElseIf UmeAusDat.SelectionStart = 6 Then
                UmeAusDat.SelectionLength = 4
                Exit Sub
            End If
        Else
            ' For any other key, typically a typed digit, the caret position tells which part is
            ' being filled.
            If UmeAusDat.SelectionStart = 0 Then
                UmeAusDat.SelectionLength = 2
                Exit Sub
            ElseIf UmeAusDat.SelectionStart = 2 Then
                If IsNumeric(Mid(UmeAusDat.Text, 1, 1)) Then
                    UmeAusDat.SelectionStart = 3
                    UmeAusDat.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf UmeAusDat.SelectionStart = 3 Then
                UmeAusDat.SelectionLength = 2
                Exit Sub
            ElseIf UmeAusDat.SelectionStart = 5 Then
                ' Caret 5 means the month is complete. Mid(Text, 4, 1) is the first month digit at
                ' index 3, and a digit there moves the selection on to the year.
                If IsNumeric(Mid(UmeAusDat.Text, 4, 1)) Then
                    UmeAusDat.SelectionStart = 6
                    UmeAusDat.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf UmeAusDat.SelectionStart = 6 Then
                UmeAusDat.SelectionStart = 6
                UmeAusDat.SelectionLength = 4
                Exit Sub
            End If
        End If
    End Sub

    Private Sub UmeAusDat_MouseClick(sender As Object, e As MouseEventArgs) _
        Handles UmeAusDat.MouseClick
        If intLastField = UmeAusDat.TabIndex Then Return
        If UmeAusDat.SelectionStart = 0 Or UmeAusDat.SelectionStart = 1 Or UmeAusDat.SelectionStart = 2 Then
            UmeAusDat.SelectionStart = 0
            UmeAusDat.SelectionLength = 2
        Else
            If UmeAusDat.SelectionStart = 2 Or UmeAusDat.SelectionStart = 3 Or UmeAusDat.SelectionStart = 4 Then
                UmeAusDat.SelectionStart = 3
                UmeAusDat.SelectionLength = 2
            Else
                If UmeAusDat.SelectionStart >= 5 Then
                    UmeAusDat.SelectionStart = 6
                    UmeAusDat.SelectionLength = 4
                End If
            End If
        End If
        intLastField = UmeAusDat.TabIndex
    End Sub

    ''' <summary>
    ''' Same day-first selection as UmeAusDat_Enter.
    ''' </summary>
    Private Sub UmeDatumVisum1_Enter(sender As Object, e As EventArgs) _
        Handles UmeDatumVisum1.Enter
        UmeDatumVisum1.SelectionStart = 0
        UmeDatumVisum1.SelectionLength = 2
    End Sub

    Private Sub UmeDatumVisum1_Leave(sender As Object, e As EventArgs) _
        Handles UmeDatumVisum1.Leave
        ' Clears an invalid visa date and records the TabIndex, as UmeAusDat_Leave does.
        If Not IsDate(UmeDatumVisum1.Value) Then UmeDatumVisum1.Value = Nothing
        intLastField = sender.tabindex
    End Sub

    Private Sub UmeDatumVisum1_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles UmeDatumVisum1.KeyUp
        ' Same segment navigation as UmeAusDat_KeyUp, applied to the visa date field.
        If e.KeyCode = Keys.Left Then
            If UmeDatumVisum1.SelectionStart = 0 Then
                UmeDatumVisum1.SelectionStart = 6
                UmeDatumVisum1.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If UmeDatumVisum1.SelectionStart = 10 Then
                UmeDatumVisum1.SelectionStart = 0
                UmeDatumVisum1.SelectionLength = 2
                Exit Sub
            ElseIf UmeDatumVisum1.SelectionStart = 3 Then
                UmeDatumVisum1.SelectionLength = 2
                Exit Sub
            ElseIf UmeDatumVisum1.SelectionStart = 6 Then
                UmeDatumVisum1.SelectionLength = 4
                Exit Sub
            End If
        Else
            If UmeDatumVisum1.SelectionStart = 0 Then
                UmeDatumVisum1.SelectionLength = 2
                Exit Sub
            ElseIf UmeDatumVisum1.SelectionStart = 2 Then
                If IsNumeric(Mid(UmeDatumVisum1.Text, 1, 1)) Then
                    UmeDatumVisum1.SelectionStart = 3
                    UmeDatumVisum1.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf UmeDatumVisum1.SelectionStart = 3 Then
                UmeDatumVisum1.SelectionLength = 2
                Exit Sub
            ElseIf UmeDatumVisum1.SelectionStart = 5 Then
                If IsNumeric(Mid(UmeDatumVisum1.Text, 4, 1)) Then
                    UmeDatumVisum1.SelectionStart = 6
                    UmeDatumVisum1.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf UmeDatumVisum1.SelectionStart = 6 Then
                UmeDatumVisum1.SelectionStart = 6
                UmeDatumVisum1.SelectionLength = 4
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Proposes the next fiscal year from the selected target/actual row and opens
    ''' FrmMitarbeiterSollIst to create it. The previous year's holiday and flexitime balances are
    ''' carried over.
    ''' </summary>
    Private Sub BtnNeuSIVJ_Click(sender As Object, e As EventArgs) Handles BtnNeuSIVJ.Click
        Dim intDsIndex As Integer
        Dim i, rows As Integer
        Dim strGJahr, strSollZeitId As String
        Dim strNeuerGJahr, strVorlageneuerGj As String


        Cursor.Current = Cursors.AppStarting

        ' The current year is the fallback base when the row holds no numeric year or target-time
        ' id.
        i = Today.Year
        rows = DataGridSollIst.BindingContext(DataGridSollIst.DataSource, DataGridSollIst.DataMember).Count
        intDsIndex = DataGridSollIst.CurrentCellAddress.Y


        ' With no current cell the first row is used if there is one; an empty grid stops with a
        ' message.
        If intDsIndex < 0 Then
            If rows > 0 Then
                intDsIndex = 0
            Else
                MsgBox("Bitte zuerst eine Vorgabe wählen!", MsgBoxStyle.Information,
                       "SIEMI")
                Exit Sub
            End If
        End If
        Dim strSollIst As String
        If intDsIndex >= 0 Then
            ' Column 1 holds the year used as the previous year, and column 2 holds the
            ' target-time id used as the template.
            strSollIst = DataGridSollIst.Item(1, intDsIndex).Value 'GJahr als VJ
            If DataGridSollIst.Item(2, intDsIndex).Value.ToString IsNot "" Then
                strSollZeitId = DataGridSollIst.Item(2, intDsIndex).Value
            Else
                strSollZeitId = ""
            End If


            If IsNumeric(strSollIst) = True Then
                ' A numeric year is incremented: 2023 gives 2024. Anything else gives the current
                ' year plus one.
                strNeuerGJahr = CStr(CInt(strSollIst) + 1)
            Else
                strNeuerGJahr = CStr(i + 1)
            End If

            If IsNumeric(strSollZeitId) = True Then
                strVorlageneuerGj = CStr(CInt(strSollZeitId) + 1)
            Else
                strVorlageneuerGj = CStr(i + 1)
            End If

            ' The proposed template id is kept only if SollZeitIdLesen returns a positive value;
            ' otherwise the dialog's template box stays empty.
            If SollZeitIdLesen(strVorlageneuerGj) <= 0 Then strVorlageneuerGj = ""


            Dim SollIstForm As FrmMitarbeiterSollIst = New FrmMitarbeiterSollIst
            ' The employee id is looked up again from the trimmed short code, so the dialog and
            ' the later grid refresh use the same id.
            intMitarbeiterId = MitarbeiterIdLesen(TxtKurzzeichen.Text.Trim)
            SollIstForm.TopMost = True
            SollIstForm.intMitarbeiterId = intMitarbeiterId
            ' strGJahr is set to the previous year before DatenLoeschen and DatenLesen, so the
            ' dialog loads that year's data. The year box is then overwritten with the new year,
            ' and strGJahr is cleared once loading is done.
            SollIstForm.strGJahr = strSollIst
            SollIstForm.DatenLoeschen()
            SollIstForm.DatenLesen()
            SollIstForm.TxtGJahr.Text = strNeuerGJahr
            ' FerienGuthabenLesen and GleitzeitGuthabenLesen compute the remaining balances of the
            ' previous year, which become the new year's carried-over values.
            SollIstForm.UneFerienVJ.Value = FerienGuthabenLesen(intMitarbeiterId, strSollIst, strSollZeitId)
            SollIstForm.UneGleitzeitVJ.Value = GleitzeitGuthabenLesen(intMitarbeiterId, strSollIst, strSollZeitId)
            SollIstForm.CmbSollZeit.Text = strVorlageneuerGj
            SollIstForm.ToolStripStatusLabel1.Text = "Neu"
            SollIstForm.strGJahr = ""

            Cursor.Current = Cursors.Default
            ' Only on OK are the grid reloaded, the new year row selected, BtnNeu1 disabled when
            ' AnzMitarbeiterUeberpruefen returns False, and the year list refreshed.
            If SollIstForm.ShowDialog(Me) = DialogResult.OK Then
                PopulateSollIstGrid(intMitarbeiterId)
                strGJahr = SollIstForm.TxtGJahr.Text.Trim
                ZeileMarkierenSollIst(strGJahr)
                If AnzMitarbeiterUeberpruefen(False) = False Then BtnNeu1.Enabled = False
                PopulateGJahr()
            End If
            ' A form shown with ShowDialog is not disposed on close, so it is disposed here
            ' explicitly.
            SollIstForm.Dispose()
        Else
            MsgBox("Bitte eine Vorlage wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub


    ''' <summary>
    ''' Same first-click segment snapping as UmeAusDat_MouseClick.
    ''' </summary>
    Private Sub UmeDatumVisum1_MouseClick(sender As Object, e As MouseEventArgs) _
        Handles UmeDatumVisum1.MouseClick
        If intLastField = UmeDatumVisum1.TabIndex Then Return
        If UmeDatumVisum1.SelectionStart = 0 Or UmeDatumVisum1.SelectionStart = 1 Or
           UmeDatumVisum1.SelectionStart = 2 Then
            UmeDatumVisum1.SelectionStart = 0
            UmeDatumVisum1.SelectionLength = 2
        Else
            If UmeDatumVisum1.SelectionStart = 2 Or UmeDatumVisum1.SelectionStart = 3 Or
               UmeDatumVisum1.SelectionStart = 4 Then
                UmeDatumVisum1.SelectionStart = 3
                UmeDatumVisum1.SelectionLength = 2
            Else
                If UmeDatumVisum1.SelectionStart >= 5 Then
                    UmeDatumVisum1.SelectionStart = 6
                    UmeDatumVisum1.SelectionLength = 4
                End If
            End If
        End If
        intLastField = UmeDatumVisum1.TabIndex
    End Sub

    Private Sub CbMitGespSollzeit_CheckedChanged(sender As Object, e As EventArgs) Handles _
        CbMitGespSollzeit.CheckedChanged
        PopulateSollZeitGrid()
    End Sub


    ''' <summary>
    ''' Returns the holiday entitlement for year strGJ (Ferien plus FerienVJ) minus the holiday days
    ''' booked in that calendar year. For example, 25 plus 3 minus 10.5 booked gives 17.5.
    ''' </summary>
    Private Function FerienGuthabenLesen(intMitId As Integer, strGJ As String, strSollIstCode As String) _
        As Double

        Dim strRapporteDateMinVon As String
        Dim strRapporteDateMinBis As String
        Dim datRapporteDateMinVon As Date
        Dim datRapporteDateMinBis As Date
        Dim dblVJ, dblAnzahl As Double


        ' A non-numeric year returns 0 before any connection is opened.
        If Not IsNumeric(strGJ) Then Return 0
        strRapporteDateMinVon = "01.01." + strGJ
        ' The year bounds are built as dd.MM.yyyy text and parsed by CDate under the current
        ' culture.
        datRapporteDateMinVon = CDate(strRapporteDateMinVon)
        strRapporteDateMinBis = "31.12." + strGJ
        datRapporteDateMinBis = CDate(strRapporteDateMinBis)

        Dim myconn As New SqlClient.SqlConnection
        Dim mycmd As New SqlClient.SqlCommand
        Dim myDatareader As SqlClient.SqlDataReader

        myconn.ConnectionString = myConnectionString
        myconn.Open()

        ' mLeistungen is joined through the WHERE clause. Only reports with service code 900000
        ' and FakturenArt 0 or 1 are counted.
        SqlString = "SELECT Sum(Anzahl)AS SumAnzahl from mrapporte,mLeistungen"
        SqlString &= " where MitarbeiterId = @MitarbeiterId "
        SqlString &= " and (RapporteDatum >= @RapporteDatumVon and RapporteDatum <= @RapporteDatumBis)"
        SqlString &= " and (FakturenArt = 0 or FakturenArt = 1)"
        SqlString &= " and mrapporte.LeistungenId=mLeistungen.LeistungenId"
        SqlString &= " and mLeistungen.LeistungenCode = 900000 "

        Try
            mycmd.Connection = myconn
            mycmd.CommandText = SqlString
            mycmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
            mycmd.Parameters.Add("@RapporteDatumVon", SqlDbType.SmallDateTime, 8, "RapporteDatum").Value = _
                datRapporteDateMinVon
            mycmd.Parameters.Add("@RapporteDatumBis", SqlDbType.SmallDateTime, 8, "RapporteDatum").Value = _
                datRapporteDateMinBis


            myDatareader = mycmd.ExecuteReader()
            While myDatareader.Read
                ' SUM returns one row, and that row is NULL when nothing matches. dblAnzahl then
                ' stays 0.
                If Not myDatareader.IsDBNull(0) Then dblAnzahl = myDatareader.GetDouble(0)
            End While
            myDatareader.Close()
            ' FormatNumber yields a string rounded to two decimals, which is converted back into
            ' the Double.
            dblAnzahl = FormatNumber(dblAnzahl, 2)
        Catch ex As DataException
            MsgBox("Fehler bei der Berechnung der Ist-Zeit für das Gleitzeitsaldo: " & ex.Message, MsgBoxStyle.Critical, _
                   "SIEMI")
        End Try

        dblVJ = 0
        SqlString = "Select mMitarbeiterSollIst.Ferien, mMitarbeiterSollIst.FerienVJ "
        SqlString &= " FROM mMitarbeiterSollIst Inner Join mSollZeit On mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId"
        SqlString &= " Where mMitarbeiterSollIst.GJahr = @GJahr2 "
        SqlString &= " AND mMitarbeiterSollIst.MitarbeiterId = @MitarbeiterId2 "

        'Vorjahressaldo aus Vorjahr holen
        Try
            ' The same command object is reused and still carries the first query's parameters.
            ' The second query therefore uses the distinct names @GJahr2 and @MitarbeiterId2.
            mycmd.Connection = myconn
            mycmd.CommandText = SqlString
            mycmd.Parameters.Add("@GJahr2", SqlDbType.VarChar, 10, "GJahr").Value = strGJ.Trim
            mycmd.Parameters.Add("@MitarbeiterId2", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
            myDatareader = mycmd.ExecuteReader()
            While myDatareader.Read
                ' Column 0 is assigned, not added. If several rows match, only the last row's
                ' Ferien plus FerienVJ remains.
                If Not myDatareader.IsDBNull(0) Then dblVJ = myDatareader.GetDouble(0)
                If Not myDatareader.IsDBNull(1) Then dblVJ = dblVJ + myDatareader.GetDouble(1)
            End While
            myDatareader.Close()
            dblVJ = FormatNumber(dblVJ, 2)
        Catch ex As DataException
            MsgBox("Fehler beim Einlesen der Stammdaten des Mitarbeiters: " & ex.Message, MsgBoxStyle.Critical,
                   "SIEMI")
        End Try
        myconn.Close()
        ' The result is the entitlement minus the booked days. A year with no entitlement row but
        ' with bookings gives a negative value.
        FerienGuthabenLesen = dblVJ - dblAnzahl

    End Function

    Private Sub CmbGJahr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbGJahr.SelectionChanged
        ' bolChange guards against reloading while the form itself is filling controls.
        If ((bolChange)) Then
            Text = "Mitarbeiter bearbeiten"
            PopulateDataGrid()
        End If
    End Sub

    Private Sub FrmMitarbeiter_FormClosed(sender As Object, _
                                          e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The MDI parent is told by window title that this form closed. A
            ' NotImplementedException from it is only shown, not rethrown.
            GetMIDParent(MdiParent).MdiFensterDarstellen(Text)
        Catch excep As NotImplementedException
            MsgBox(excep.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' The walk climbs the Parent chain recursively. A result found further up replaces this
    ''' control's own match, so the value is the root of the chain cast to IFormAction, or Nothing
    ''' if the root does not implement it.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim valReturn As IFormAction = Nothing
        If TypeOf (ctrl) Is IFormAction Then
            valReturn = CType(ctrl, IFormAction)
        End If
        If Not (ctrl.Parent) Is Nothing Then
            valReturn = GetMIDParent(ctrl.Parent)
        End If

        Return valReturn
    End Function

    Private Sub FrmMitarbeiter_HelpRequested(sender As Object, _
                                             hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' The help topic depends on the form name and the selected tab page.
        Dim strHelpKey As String = AktivesFensterHilfe(Me.Name, CShort(TabControl1.SelectedIndex))
        Help.ShowHelp(Parent, HilfeDatei, HelpNavigator.Topic, strHelpKey)
    End Sub

    Private Sub CbStundenlohn_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CbStundenlohn.CheckedChanged
        If ((bolChange)) Then
            Seite1Geaendert()
            ' Checking one wage type unchecks the other. The other box's handler then runs as
            ' well, but it changes nothing further because its box is now unchecked.
            If CbStundenlohn.Checked = True Then CbMonatslohn.Checked = False
        End If
    End Sub

    Private Sub CbMonatslohn_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CbMonatslohn.CheckedChanged
        If ((bolChange)) Then
            Seite1Geaendert()
            If CbMonatslohn.Checked = True Then CbStundenlohn.Checked = False
        End If
    End Sub

    Private Sub BtnStdAnsaetze_Click(sender As Object, e As EventArgs) Handles BtnStdAnsaetze.Click

        Dim DatenOk As Boolean

        Cursor.Current = Cursors.AppStarting
        ' In new mode the employee must be saved first, because the rates dialog works with the
        ' stored employee id.
        If strModeM = "Neu" Then
            DatenOk = False
            If MsgBox(("Der neue Mitarbeiter muss zuerst gespeichert werden!" & Chr(13)) _
                      & ("Soll der Mitarbeiter " & TxtKurzzeichen.Text.Trim & " gespeichert werden?"), MsgBoxStyle.YesNo) _
                = MsgBoxResult.Yes Then
                'Aktuelle Daten speichern
                If DatenSpeichern() = True Then
                    DatenOk = True
                    ' After a successful save, the record is reloaded and the mode leaves Neu, so
                    ' later clicks skip the question.
                    DatenLesen(TxtKurzzeichen.Text.Trim)
                    strModeM = ""
                    Seite1Geaendert()
                    PopulateGJahr()
                End If
            End If
            ' DialogResult is reset to None, which keeps this form open if it is being shown as a
            ' dialog.
            DialogResult = DialogResult.None
        Else
            'Kopfdaten sind schon in Datenbank
            DatenOk = True
        End If

        If DatenOk = True Then
            Dim StundenAnsaetzeForm As FrmMitarbeiterAnsaetze = New FrmMitarbeiterAnsaetze
            ' The data and id are reloaded before the rates dialog opens, so it gets the stored
            ' employee's current id.
            DatenLesen(TxtKurzzeichen.Text.Trim)
            intMitarbeiterId = MitarbeiterIdLesen(TxtKurzzeichen.Text)
            StundenAnsaetzeForm.TopMost = True
            StundenAnsaetzeForm.intMitarbeiterId = intMitarbeiterId
            StundenAnsaetzeForm.ShowDialog(Me)
            StundenAnsaetzeForm.Dispose()
        End If

    End Sub

End Class
