' Code behind the Akonto invoice form covering its combo boxes, invoice number ranges
' (Nummernkreise), closing and field focus. On leaving, each combo box checks the typed text
' against its items, shows its item text and records the tab index it left in intLastField. The
' project code and project number combos are kept pointing at the same project by matching
' DataValue. A number range is either picked from a search dialog, which also sets the starting
' invoice number, or saved under a name in mFunktionen as "von-bis" text for the
' FrmFakturenFakturieren window. Closing the form tells the MDI parent chain to update its window
' display.
Imports Infragistics.Win
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.PublicFunctions
Imports branevo.SIEMI2023.Common
Imports DocumentFormat.OpenXml
Imports branevo.SIEMI2023.Common.ModulePrintFunctions
Imports System.Linq


Partial Public Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the text is empty and items exist, the user is warned and the first project is
    ''' selected. Typed text with no matching item only gets a warning. A match replaces the text
    ''' with the item's DisplayText.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(sender As Object, e As System.EventArgs) Handles CmbProjekteCode.Leave
        If CmbProjekteCode.Text Is "" Then
            If CmbProjekteCode.Items.Count > 0 Then
                MsgBox("Bitte von " + gProjektBezeichnungEZ + " wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbProjekteCode.SelectedIndex = 0
            End If
        Else
            If CmbProjekteCode.SelectedIndex < 0 Then
                MsgBox("Von " + gProjektBezeichnungEZ + " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbProjekteCode.Text = CmbProjekteCode.Items(CmbProjekteCode.SelectedIndex).DisplayText

                CmbProjekteCode.Refresh()
            End If
        End If
        ' The project number combo is matched to the chosen code only while this combo still
        ' reports focus.
        If CmbProjekteCode.Focused Then
            SetProjekteNummerItem()
        End If
        ' Late-bound read of the sender's TabIndex, so the last field left is remembered whatever
        ' control raised the event.
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same checks as the code combo. Here an empty field with no selection also gets a warning,
    ''' then selects the first item and takes focus back so a project number is always set.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(sender As Object, e As System.EventArgs) Handles CmbProjekteNummer.Leave
        If CmbProjekteNummer.Text.Length > 0 Then
            If CmbProjekteNummer.SelectedIndex < 0 Then
                MsgBox("Von " + gProjektBezeichnungEZ + "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
                CmbProjekteNummer.Refresh()
            End If
        Else
            If CmbProjekteNummer.SelectedIndex < 0 Then
                MsgBox("Von " + gProjektBezeichnungEZ + "-Nr nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbProjekteNummer.Items.Count > 0 Then
                    CmbProjekteNummer.SelectedIndex = 0
                    CmbProjekteNummer.Focus()
                End If
            Else
                CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
                CmbProjekteNummer.Refresh()
            End If
        End If

        ' Syncs in the other direction, code combo to number combo, under the same focus condition
        ' as CmbProjekteCode_Leave.
        If CmbProjekteNummer.Focused Then
            SetProjekteCodeItem()
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Unlike the other combos, an empty field only shows a warning and selects no employee.
    ''' </summary>
    Private Sub CmbMitarbeiter_Leave(sender As Object, e As System.EventArgs) Handles CmbMitarbeiter.Leave
        If CmbMitarbeiter.Text Is "" Then
            If CmbMitarbeiter.Items.Count > 0 Then
                MsgBox("Bitte Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Else
            If CmbMitarbeiter.SelectedIndex < 0 Then
                MsgBox("Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbMitarbeiter.Text = CmbMitarbeiter.Items(CmbMitarbeiter.SelectedIndex).DisplayText
                CmbMitarbeiter.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' An empty field falls back to the last item in the list, not the first.
    ''' </summary>
    Private Sub CmbLeistungsCode_Leave(sender As Object, e As System.EventArgs) Handles CmbLeistungsCode.Leave
        If CmbLeistungsCode.Text Is "" Then
            If CmbLeistungsCode.Items.Count > 0 Then
                MsgBox("Bitte Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbLeistungsCode.SelectedIndex = Me.CmbLeistungsCode.Items.Count - 1
            End If
        Else
            If CmbLeistungsCode.SelectedIndex < 0 Then
                MsgBox("Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbLeistungsCode.Text = CmbLeistungsCode.Items(CmbLeistungsCode.SelectedIndex).DisplayText
                CmbLeistungsCode.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same pattern as the service code combo, with the last currency item as the fallback.
    ''' </summary>
    Private Sub CmbWaehrung_Leave(sender As Object, e As System.EventArgs) Handles CmbWaehrung.Leave
        If CmbWaehrung.Text Is "" Then
            If CmbWaehrung.Items.Count > 0 Then
                MsgBox("Bitte Währung wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbWaehrung.SelectedIndex = Me.CmbWaehrung.Items.Count - 1
            End If
        Else
            If CmbWaehrung.SelectedIndex < 0 Then
                MsgBox("Währung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbWaehrung.Text = CmbWaehrung.Items(CmbWaehrung.SelectedIndex).DisplayText
                CmbWaehrung.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    '############################################################################################
    '    Combo-Eingabe strukturieren siehe 
    'http://www.vbforums.com/showthread.php?244047-TextBox-Autocomplete
    '############################################################################################
    Private Sub SetProjekteCodeItem()

        ' Selects the code item whose DataValue equals the selected number item's DataValue, so
        ' both combos show the same project.
        Dim intSearch As Integer
        Dim intCount As Integer = 0

        ' Non-numeric or missing DataValues leave the code combo untouched.
        If Not IsNothing(CmbProjekteNummer.SelectedItem) Then
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
                intSearch = CmbProjekteNummer.SelectedItem.DataValue
                ' Linear search from index 0. It relies on every number item having a code item
                ' with the same DataValue; reading past the last item would raise an index error.
                Do While CmbProjekteCode.Items(intCount).DataValue <> intSearch
                    intCount = intCount + 1
                Loop
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(intCount)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Mirror of SetProjekteCodeItem: finds the number item whose DataValue equals the selected
    ''' code item's DataValue, under the same matching-item condition.
    ''' </summary>
    Private Sub SetProjekteNummerItem()

        Dim intSearch As Integer
        Dim intCount As Integer = 0

        If Not IsNothing(CmbProjekteCode.SelectedItem) Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
                intSearch = CmbProjekteCode.SelectedItem.DataValue

                Do While CmbProjekteNummer.Items(intCount).DataValue <> intSearch
                    intCount = intCount + 1
                Loop
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(intCount)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens the search dialog in range mode and parses its result text as "von-bis". For example,
    ''' "1000-1999" sets the lower bound to 1000 and the upper bound to 1999.
    ''' </summary>
    Private Sub BtnWahl_Click(sender As Object, e As System.EventArgs) Handles BtnWahl.Click
        Cursor.Current = Cursors.AppStarting
        Dim frmWahl As New Auswertungen.FrmAdressenWahlSQLSuchen
        frmWahl.Text = "Nummernkreise"
        ' The window key is FrmFakturenFakturieren, so ranges stored for that window are offered
        ' here too.
        frmWahl.strFenster = "FrmFakturenFakturieren"
        Dim arrBereich() As String
        With frmWahl
            .Refresh()
            Cursor.Current = Cursors.Default
            If .ShowDialog(Me) = DialogResult.OK Then
                ' Both bounds are reset to 0 first, so a text without exactly one hyphen, or a
                ' non-numeric part, leaves that bound at 0.
                UneFakNrKreisVon.Value = 0
                UneFakNrKreisBis.Value = 0
                arrBereich = Split(.strSQLText, "-")
                If arrBereich.Length = 2 Then
                    If IsNumeric(arrBereich(0)) Then
                        UneFakNrKreisVon.Value = CInt(arrBereich(0))
                    End If
                    If IsNumeric(arrBereich(1)) Then
                        UneFakNrKreisBis.Value = CInt(arrBereich(1))
                    End If
                End If
            End If
            ' Runs even when the dialog is cancelled. The last invoice number read is raised to at
            ' least the lower bound: a read value of 500 with a range from 1000 gives 1000.
            UneFakNr.Value = LetzteFakturaLesenNeu()
            If UneFakNr.Value < UneFakNrKreisVon.Value Then
                UneFakNr.Value = UneFakNrKreisVon.Value
            End If
            intLetzteFakturaNr = UneFakNr.Value
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Saves the current range as a named entry in mFunktionen, updating the row found for that
    ''' name or inserting a new one.
    ''' </summary>
    Private Sub BtnSaveFunk_Click(sender As Object, e As System.EventArgs) Handles BtnSaveFunk.Click
        Cursor.Current = Cursors.AppStarting
        Dim strSQL, strSQLCheck As String
        Dim strDatum As String = CStr(Now)
        Dim intFunkId As Integer
        Dim strBez, strText As String
        Dim strFenster As String = "FrmFakturenFakturieren"
        ' Both bounds must be above 0. With 1000 and 1999 the stored text is "1000-1999", the same
        ' format BtnWahl_Click parses.
        If UneFakNrKreisVon.Value > 0 And UneFakNrKreisBis.Value > 0 Then
            strText = CStr(UneFakNrKreisVon.Value) & "-" & CStr(UneFakNrKreisBis.Value)
        Else
            MsgBox("Bitte zuerst einen Bereich definieren.", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' A name already linked to this range text is offered as the default in the input box,
        ' then passed through FncText2.
        strBez = ModuleTools.FunktionenBezLesen(strText, strFenster)
        strBez = InputBox("Bitte eine Bezeichnung zum Speichern des Nummernkreises eingeben:", "Bezeichnung", strBez)
        strBez = ModuleTools.FncText2(strBez)
        ' An empty name, which is also what the input box returns on Cancel, stops the save.
        If strBez Is "" Then
            MsgBox("Speichern abgebrochen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If
        intFunkId = ModuleTools.FunktionenIdLesen(strBez, strFenster)
        If intFunkId <= 99999 Then
            intFunkId = ModuleTools.FunktionenIdLesen(strBez, strFenster)
            ' A positive id means a row with this name exists for the window, so that row is
            ' updated.
            If intFunkId > 0 Then
                ' Looks for a different row in the same window that already uses the name.
                ' ExecuteScalar returns the first column (FunktionenId) of the first hit, or
                ' Nothing when there is none.
                strSQLCheck = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bez AND"
                strSQLCheck += " Fenster = 'FrmFakturenFakturieren' "
                strSQLCheck += " AND FunktionenId <> @FunkId "
                Dim conn As New SqlConnection
                Dim cmd As New SqlCommand
                Dim cmdCheck As New SqlCommand
                conn.ConnectionString = myConnectionString
                conn.Open()
                cmdCheck.Connection = conn
                cmdCheck.CommandText = strSQLCheck
                cmdCheck.Parameters.Add("@Bez", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBez
                cmdCheck.Parameters.Add("@FunkId", SqlDbType.Int, 4, "FunktionenId").Value = intFunkId
                Dim objCheck As Object
                ' Check errors close the connection and are rethrown to the caller.
                Try
                    objCheck = cmdCheck.ExecuteScalar()
                Catch
                    conn.Close()
                    Throw
                End Try
                ' Any row found stops the save with a duplicate-name message, after closing the
                ' connection.
                If objCheck > 0 Then
                    Me.Refresh()
                    MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical)
                    conn.Close()
                    Exit Sub
                End If
                strSQL = "UPDATE mFunktionen Set Bezeichnung = @Bezeichnung, "
                strSQL += " FirmaId = @FirmaId, "
                strSQL += " Text = @Text, "
                strSQL += " UpdatedBy = @Updatedby, "
                strSQL += " UpdatedDate = @UpdatedDate "
                strSQL += " Where FunktionenId = @FunktionenId "
                Try
                    cmd.Connection = conn
                    cmd.CommandText = strSQL
                    cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBez
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmd.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = strText
                    cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    ' Timestamp is the text form of Now taken at the start of the click.
                    cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                    cmd.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId").Value = intFunkId
                    cmd.ExecuteNonQuery()
                Catch ex As SqlException
                    MsgBox(ex.Message)
                End Try
                conn.Close()
            Else
                ' No id was found, so before inserting this checks whether any row in the window
                ' already carries the name.
                strSQLCheck = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bez AND"
                strSQLCheck += " Fenster = 'FrmFakturenFakturieren' "
                Dim conn As New SqlConnection
                Dim cmd As New SqlCommand
                Dim cmdCheck As New SqlCommand
                conn.ConnectionString = myConnectionString
                conn.Open()
                cmdCheck.Connection = conn
                cmdCheck.CommandText = strSQLCheck
                cmdCheck.Parameters.Add("@Bez", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBez
                Dim objCheck As Object
                Try
                    objCheck = cmdCheck.ExecuteScalar()
                Catch
                    conn.Close()
                    Throw
                End Try
                If objCheck > 0 Then
                    Me.Refresh()
                    MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    conn.Close()
                    Exit Sub
                End If
                ' New row stores the window name in Fenster so later lookups for
                ' FrmFakturenFakturieren find it.
                strSQL = "Insert Into mFunktionen (FirmaId, Bezeichnung, Text, Fenster, UpdatedBy, UpdatedDate)"
                strSQL += " Values (@FirmaId, @Bezeichnung, @Text, @Fenster, @UpdatedBy, @UpdatedDate) "
                Try
                    cmd.Connection = conn
                    cmd.CommandText = strSQL
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Code").Value = strBez
                    cmd.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = strText
                    cmd.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Text").Value = strFenster
                    cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                    cmd.ExecuteNonQuery()
                Catch ex As SqlException
                    MsgBox("Fehler beim Speichern der Funktion: " + ex.Message, MsgBoxStyle.Critical)
                End Try
                conn.Close()
            End If
            ' Default cursor is restored on this path only. Early exits keep the AppStarting
            ' cursor.
            Cursor.Current = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reports the closed window's caption to the IFormAction found from the MDI parent. Only
    ''' NotImplementedException is caught and shown as a message; any other exception propagates.
    ''' </summary>
    Private Sub FrmFakturenAkonto_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Walks up the Parent chain recursively. The parent's result overwrites the current control's
    ''' match, so the outermost ancestor decides the result, which may be Nothing. For a top-level
    ''' MDI parent with no Parent, the parent form itself is returned if it implements IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim frmAction As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            frmAction = DirectCast(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            frmAction = GetMIDParent(ctrl.Parent)
        End If
        Return frmAction
    End Function
    ''' <summary>
    ''' Selects the whole content of each listed field when it is entered, so typing replaces the
    ''' old value. Calls SelectAll late-bound on the sender.
    ''' </summary>
    Private Sub On_enter(sender As Object, e As System.EventArgs) Handles UneRapNr.Enter, TxtRapZusatz.Enter, UneAnzahlFW.Enter, UneAnzahl.Enter, UneFakNrKreisBis.Enter, UneFakNrKreisVon.Enter
        sender.selectall()
    End Sub
End Class
