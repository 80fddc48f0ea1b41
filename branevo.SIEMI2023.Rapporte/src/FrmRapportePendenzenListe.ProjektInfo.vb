' Fills the project info list for a chosen project code and handles a set of events on the
' pending-items form. LesenProInfo reads one mProjekte row and adds the address lines, the
' responsible person and the remarks to LblProInfo. It then calls ProjekteGruppenSchreiben and
' AdressenGruppenSchreiben, which each query their group table for firm gFirma and add one line
' per group. The event handlers keep the project code and number combos in step, mark or copy rows
' of the department grid, and rebuild the grid of the active tab after changes. Most change
' handlers act only while the shared bolChange flag is True.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears LblProInfo first, so a blank or whitespace-only code leaves the list empty and makes
    ''' no database call. Each helper called afterwards opens its own connection, so the groups are
    ''' read only after this method has closed its connection.
    ''' </summary>
    Private Sub LesenProInfo(ByVal strProjekteCode As String)
        Dim strProjektGruppe As String
        Dim strAdressGruppe As String
        ' Stays 0 when AdressenId is NULL, and 0 is then passed to AdressenLesen.
        Dim intAdresseId As Integer
        Dim strAdresseZeilen As String()

        '** Anzeigen der Infos zum Projekt
        LblProInfo.Items.Clear()

        If strProjekteCode.Trim.Length > 0 Then
           Dim myConnection As New SqlConnection
           Dim myCommand As New SqlCommand

           myConnection.ConnectionString = myConnectionString
           ' Open runs before the Try, so the SqlException handler below covers only building,
           ' executing and reading the command.
           myConnection.Open()
           Try
              If strProjekteCode.Trim.Length > 0 Then
                 SqlString = "SELECT AdressenId, Bemerkungen1, Bemerkungen2, Bemerkungen3, Bemerkungen4, Zustaendig, AbteilungId "
                 SqlString &= " from mProjekte where ProjekteCode = @ProjekteCode "
                 myCommand.Connection = myConnection
                 myCommand.CommandText = SqlString
                 ' The fourth argument only names a source column; the code value itself is bound
                 ' as a VarChar(50) parameter.
                 myCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode

                 Dim myReader As SqlDataReader

                 myReader = myCommand.ExecuteReader()
                 ' Daten lesen
                 While myReader.Read()
                    ' Ordinals follow the SELECT list: 0 AdressenId, 1 to 4 Bemerkungen1 to 4, 5
                    ' Zustaendig, 6 AbteilungId. Only 0, 1, 2 and 5 are read here.
                    If myReader.IsDBNull(0) Then
                       intAdresseId = 0
                    Else
                       intAdresseId = myReader.GetInt32(0)
                    End If

                    '** Lesen der Adresse
                    strAdresseZeilen = Split(AdressenLesen(intAdresseId, True, False, False, False), vbCrLf)
                    ' The address text from AdressenLesen was split on CRLF, so each address line
                    ' becomes its own list item, and a blank item follows as a separator.
                    For Index = 0 To strAdresseZeilen.Length - 1
                       LblProInfo.Items.Add(strAdresseZeilen.GetValue(Index))
                    Next
                    LblProInfo.Items.Add("")

                    ' intMitarbeiterId is not declared in this method, so a non-NULL Zustaendig
                    ' changes state that exists outside it. A NULL or zero value adds no
                    ' "Zuständig" line.
                    If Not myReader.IsDBNull(5) Then
                       intMitarbeiterId = myReader.GetInt32(5)
                       If intMitarbeiterId > 0 Then
                          LblProInfo.Items.Add("Zuständig: " & vbTab & MitarbeiterLesen(intMitarbeiterId))
                          LblProInfo.Items.Add("")
                       End If
                    End If

                    Dim blnHeader As Boolean = False
                    ' The "Bemerkungen: " header is added at most once. If Bemerkungen1 is NULL
                    ' and Bemerkungen2 is "Abc", the list gets the header, "Abc" and a blank line.
                    ' If both are non-NULL but blank, only the blank line is added, because this
                    ' outer test checks only for NULL.
                    If Not myReader.IsDBNull(1) Or Not myReader.IsDBNull(2) Then
                       If (Not myReader.IsDBNull(1) AndAlso myReader.GetString(1).Trim.Length > 0) Then
                          blnHeader = True
                          LblProInfo.Items.Add("Bemerkungen: ")
                          LblProInfo.Items.Add(myReader.GetString(1))
                       End If

                       If (Not myReader.IsDBNull(2) AndAlso myReader.GetString(2).Trim.Length > 0) Then
                          If Not blnHeader Then
                             LblProInfo.Items.Add("Bemerkungen: ")
                          End If
                          LblProInfo.Items.Add(myReader.GetString(2))
                       End If

                       LblProInfo.Items.Add("")
                    End If
                 End While

                 ' The reader is closed before the command is disposed. A caught SqlException
                 ' skips both steps.
                 myReader.Close()
              End If
              myCommand.Dispose()
           Catch ex As SqlException
              MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
           End Try
           ' Runs after the Try block, so the connection is closed even after a caught
           ' SqlException.
           myConnection.Close()
           myConnection.Dispose()

           '** Lesen und Anzeigen der Projektgruppen
           strProjektGruppe = ProjekteGruppeLesen(strProjekteCode)

           ' The heading is gProjektBezeichnungEZ followed by "gruppe(n)". The groups of the
           ' project come from ProjekteGruppeLesen.
           LblProInfo.Items.Add(gProjektBezeichnungEZ & "gruppe(n)")
           ProjekteGruppenSchreiben(strProjektGruppe)
           '** Anzeigen der Adressgruppe
           strAdressGruppe = AdressenGruppeLesen(AdresseZuProjektLesen(strProjekteCode))
           ' A blank line separates the project groups from the address groups. The address groups
           ' belong to the address that AdresseZuProjektLesen returns for the project.
           LblProInfo.Items.Add("")
           LblProInfo.Items.Add("Adressgruppe(n)")
           AdressenGruppenSchreiben(strAdressGruppe)

        End If
    End Sub

    ''' <summary>
    ''' Adds one "- Code&lt;Tab&gt;Beschreibung" line for each mProjekteGruppen row of firm gFirma
    ''' whose Code is in the list, sorted by Code. It adds "- keine" when no IN list can be built.
    ''' </summary>
    Private Sub ProjekteGruppenSchreiben(ByVal strProjektGruppen As String)
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReaderGrp As SqlDataReader
        Dim sqlStringGrp As String = ""
        Dim strZeile As String

        ' Empty input is replaced by the result of LeereProjektgruppe before the IN list is built.
        If strProjektGruppen Is "" Then
           strProjektGruppen = LeereProjektgruppe()
        End If
        If strProjektGruppen IsNot "" Then
           ' The text returned by ProjektGruppenReturn is placed as-is between the parentheses of
           ' the IN clause.
           sqlStringGrp = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        If sqlStringGrp IsNot "" Then
           Dim strSQL As String = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
           strSQL &= "FirmaID = @FirmaId and Code In (" & sqlStringGrp & ") Order By Code"
           myConnection.ConnectionString = myConnectionString
           myConnection.Open()
           Try
              myCommand.Connection = myConnection
              myCommand.CommandText = strSQL
              ' Only the firm is bound as a parameter; the group codes are part of the command
              ' text itself.
              myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
              myReaderGrp = myCommand.ExecuteReader()
              '** Daten lesen
              While myReaderGrp.Read()
                 ' Column 0 (the group Id) is selected but not shown. Each line is the code and
                 ' the description, separated by a tab.
                 strZeile = "- " & myReaderGrp.GetString(1)
                 strZeile &= vbTab
                 strZeile &= myReaderGrp.GetString(2)
                 LblProInfo.Items.Add(strZeile)
              End While
              myReaderGrp.Close()
           Catch ex As SqlException
              MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
           Finally
              ' The Finally block closes and disposes the connection both on success and after a
              ' caught SqlException.
              myConnection.Close()
              myConnection.Dispose()
           End Try
        Else
           ' Used only when no IN list exists. If the query runs but finds no rows, nothing is
           ' added under the heading.
           strZeile = "- keine"
           LblProInfo.Items.Add(strZeile)
        End If
    End Sub
    ''' <summary>
    ''' Works like ProjekteGruppenSchreiben, but uses mAdressenGruppen, LeereAdressgruppe as the
    ''' fallback for empty input, and AdressGruppenReturn to build the IN list.
    ''' </summary>
    Private Sub AdressenGruppenSchreiben(ByVal strAdressenGruppen As String)
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReaderGrp As SqlDataReader
        Dim sqlStringGrp As String = ""
        Dim strZeile As String

        If strAdressenGruppen Is "" Then
           strAdressenGruppen = LeereAdressgruppe()
        End If
        If strAdressenGruppen IsNot "" Then
           sqlStringGrp = AdressGruppenReturn(strAdressenGruppen.Trim)
        End If
        If sqlStringGrp IsNot "" Then
           Dim strSQL As String = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
           strSQL &= "FirmaID = @FirmaId and Code In (" & sqlStringGrp & ") Order By Code"
           myConnection.ConnectionString = myConnectionString
           myConnection.Open()
           Try
              myCommand.Connection = myConnection
              myCommand.CommandText = strSQL
              ' As with the project groups, gFirma is the only parameter and the code list is part
              ' of the SQL text.
              myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

              myReaderGrp = myCommand.ExecuteReader()
              '** Daten lesen
              While myReaderGrp.Read()
                 strZeile = "- " & myReaderGrp.GetString(1)
                 strZeile &= vbTab
                 strZeile &= myReaderGrp.GetString(2)
                 LblProInfo.Items.Add(strZeile)
              End While
              myReaderGrp.Close()
           Catch ex As SqlException
              MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
           Finally
              myConnection.Close()
              myConnection.Dispose()
           End Try
        Else
           ' Shown only when no IN list could be built from the address group text.
           strZeile = "- keine"
           LblProInfo.Items.Add(strZeile)
        End If
    End Sub

    ''' <summary>
    ''' When leaving CmbSachbearbeiter on the second tab (index 1) with an empty project code, the
    ''' code is copied from the text of the search combo.
    ''' </summary>
    Private Sub CmbSachbearbeiter_Leave(sender As Object, e As EventArgs) Handles CmbSachbearbeiter.Leave
       If TabControl1.SelectedIndex = 1 Then
          If CmbProjekteCode.Text.Trim.Length = 0 Then
             CmbProjekteCode.Text = CmbProjektCodeSuche.Text
          End If
       End If
    End Sub

    ''' <summary>
    ''' Returns WiederholungAddJahre of the mPendenzArten row for the given Art. It returns 0 for a
    ''' blank Art, no matching row, a NULL value or a caught SqlException. If several rows match,
    ''' the last one read wins.
    ''' </summary>
    Private Function LesenWiederholungAddJahre(ByVal strArt As String) As Integer
        Dim intWiederholungAddJahre As Integer = 0

        If strArt.Trim.Length > 0 Then
           Dim myConnection As New SqlConnection
           Dim myCommand As New SqlCommand

           SqlString = "SELECT WiederholungAddJahre "
           SqlString &= " from mPendenzArten where Art = @Art "

           myConnection.ConnectionString = myConnectionString
           myConnection.Open()
           Try
              myCommand.Connection = myConnection
              myCommand.CommandText = SqlString
              myCommand.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art").Value = strArt

              Dim myReader As SqlDataReader

              myReader = myCommand.ExecuteReader()
              ' Daten lesen
              While myReader.Read()
                 If Not myReader.IsDBNull(0) Then
                    ' GetValue with CInt accepts whatever numeric type the column has.
                    intWiederholungAddJahre = CInt(myReader.GetValue(0))
                 Else
                    intWiederholungAddJahre = 0
                 End If
              End While

              myReader.Close()
           Catch ex As SqlException
              MsgBox(ex.Message)
           End Try
           myCommand.Dispose()
           myConnection.Close()
        End If
        ' The result is returned by assigning to the function name.
        LesenWiederholungAddJahre = intWiederholungAddJahre
    End Function
    ''' <summary>
    ''' Selects the first two characters of the editor text when the control gets focus, so the
    ''' first typed digits replace them. The other Enter handlers for the date editors below do the
    ''' same.
    ''' </summary>
    Private Sub DtpDatEingang_Enter(sender As Object, e As EventArgs) Handles DtpDatEingang.Enter
        DtpDatEingang.SelectionStart = 0
        DtpDatEingang.SelectionLength = 2
    End Sub
    Private Sub DtpDatErfasst_Enter(sender As Object, e As EventArgs) Handles DtpDatErfasst.Enter
       DtpDatErfasst.SelectionStart = 0
       DtpDatErfasst.SelectionLength = 2
    End Sub
    Private Sub DtpDatFrist_Enter(sender As Object, e As EventArgs) Handles DtpDatFrist.Enter
       DtpDatFrist.SelectionStart = 0
       DtpDatFrist.SelectionLength = 2
    End Sub
    Private Sub DtpDatErledigt_Enter(sender As Object, e As EventArgs) Handles DtpDatErledigt.Enter
       DtpDatErledigt.SelectionStart = 0
       DtpDatErledigt.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' Clears the done date of the current entry, saves, rebuilds the grid of the active tab and
    ''' reselects a row. The row index is always taken from DataGridPendenzenMit, whichever tab is
    ''' active.
    ''' </summary>
    Private Sub BtnErledigtNein_Click(sender As Object, e As EventArgs) Handles BtnErledigtNein.Click
        Dim intActiveRow As Integer
        Dim intSelectedRow As Integer

        If Me.DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count > 0 Then
            If DataGridPendenzenMit.Selected.Rows.Count > 0 Then
                If Not IsNothing(DataGridPendenzenMit.ActiveRow) Then
                    ' intActiveRow stays 0 when no row is selected or there is no active row.
                    intActiveRow = DataGridPendenzenMit.ActiveRow.Index
                End If
            End If
        Else
            ' keine Zeilen in der DatenGrid
            ' den Text löschen
            intActiveRow = 0
        End If

        'Daten aus Grid mit Inhalt von TextBoxen abgleichen und in Grid anzeigen
        Seite1Geaendert()
        ' Cleared after Seite1Geaendert has run and before DatenSpeichern is called.
        DtpDatErledigt.Value = Nothing
        'Pendenzen in Datenbank speichern
        DatenSpeichern()
        'Pendenzen in DataGridPendenzenMit(Grid)
        If TabControl1.SelectedIndex = 0 Then
            ' Tab MIT
            PopulateDataGridPendenzenMit()
        ElseIf TabControl1.SelectedIndex = 1 Then
            ' TAB Pro
            PopulateDataGridPendenzenPro()
        Else
            ' Tab Abt
            PopulateDataGridPendenzenAbt()
        End If
        'Eintrag markieren
        ZeileMarkierenMit(intActiveRow)
        ' Focus goes back to the done-date editor, so its Enter handler selects its first two
        ' characters again.
        DtpDatErledigt.Focus()

    End Sub
    ''' <summary>
    ''' Asks for confirmation and then sets Status='1' in mPendenzenListe for the selected
    ''' department rows; the rows are not removed from the table. It then rebuilds the department
    ''' grid and activates a neighbouring row.
    ''' </summary>
    Private Sub BtnDelete3_Click(sender As Object, e As EventArgs) Handles BtnDelete3.Click
        ' This local SqlString hides the variable of the same name used by the other methods, so
        ' this handler does not change that variable.
        Dim SqlString As String
        Dim intAnzahl As Integer
        Dim intActiveRow As Integer

        intAnzahl = Me.DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count

        If intAnzahl > 0 Then
            Dim strFrageText As String
            Dim strIndexText As String = ""
            Dim intAnzahlSelected As Integer

            intAnzahlSelected = Me.DataGridPendenzenAbt.Selected.Rows.Count
            ' With several rows selected, every grid row is checked and the Id in Cells(0) of each
            ' selected row is collected. For example, Ids 12 and 15 give "12,15,", and the last
            ' character is then cut off to leave "12,15".
            If intAnzahlSelected > 1 Then
                For ptVerarbeitung As Int16 = 0 To intAnzahl - 1
                    If DataGridPendenzenAbt.DisplayLayout.Rows(ptVerarbeitung).Selected = True Then
                        strIndexText = strIndexText & CInt(Me.DataGridPendenzenAbt.DisplayLayout.Rows(ptVerarbeitung).Cells(0).Value) & ","
                    End If
                Next
                If strIndexText.Trim.Length > 0 Then
                    strIndexText = Mid(strIndexText, 1, strIndexText.Trim.Length - 1)
                End If
            Else
                If DataGridPendenzenAbt.Selected.Rows.Count > 0 Then
                    If Not IsNothing(DataGridPendenzenAbt.ActiveRow) Then
                        ' With one or no selected row, the active row is used, or row 0 when there
                        ' is none. In the multi-select branch intActiveRow stays 0.
                        intActiveRow = DataGridPendenzenAbt.ActiveRow.Index
                    End If
                End If

                ' The Id is stored in intPendenzenListeId, which is declared outside this method,
                ' and is then turned into text for the IN list.
                intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(intActiveRow).Cells(0).Value
                strIndexText = intPendenzenListeId
            End If
            'frage wegen löschen
            If intAnzahlSelected > 1 Then
                strFrageText = "Wollen Sie die Pendenzen mit den IDs ' " & strIndexText
                strFrageText = strFrageText & " ' löschen?"
            Else
                ' For a single row, the question also shows the value of Cells(1) of that row next
                ' to its Id.
                strFrageText = "Wollen Sie die Pendenz mit der ID/PendenzArt ' " & strIndexText
                strFrageText = strFrageText & " / " & DataGridPendenzenAbt.DisplayLayout.Rows(intActiveRow).Cells(1).Value
                strFrageText = strFrageText & " ' löschen?"
            End If

            If MsgBox(strFrageText, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                DatenAnzeigeLoeschen()

                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand

                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                ' The Id list is part of the command text, for example "... in (12,15)".
                SqlString = "Update mPendenzenListe Set Status='1' Where PendenzenListeId in (" & strIndexText & ")"

                Try
                    myCommand.Connection = myConnection
                    myCommand.CommandText = SqlString
                    myCommand.ExecuteNonQuery()
                Catch e2 As SqlException
                    MsgBox("Fehler beim Löschen der Pendenzen: " + e2.Message, MsgBoxStyle.Exclamation, "SIEMI")
                End Try
                ' The connection is closed whether or not the update failed, and the grid is
                ' rebuilt in both cases.
                myConnection.Close()
                myConnection.Dispose()

               ' Grid neu erstellen
               PopulateDataGridPendenzenAbt()
               Try
                  ' Selects the row above the deleted one. Example: deleting row 3 selects row 2.
                  ' Deleting row 0 of 5 gives -1, which wraps to 3, computed from the row count
                  ' of the rebuilt grid.
                  intActiveRow -= 1
                  ' The wrap applies only when the grid had more than one row before the update.
                  ' After a multi-select update intActiveRow was 0, so it moves to the last row of
                  ' the rebuilt grid. With a single row it stays at -1.
                  If intActiveRow < 0 And intAnzahl > 1 Then
                     intActiveRow = DataGridPendenzenAbt.Rows.Count - 1
                  End If
                  ' A valid index loads that record into the form with DatenLesen. Otherwise the
                  ' Id is set to 0, strMode is emptied and BtnNeuSave is disabled.
                  If intActiveRow >= 0 Then
                     DataGridPendenzenAbt.Rows(intActiveRow).Selected = True
                     Me.DataGridPendenzenAbt.Rows(intActiveRow).Activate()
                     intPendenzenListeId = Me.DataGridPendenzenAbt.DisplayLayout.Rows(intActiveRow).Cells(0).Value
                     DatenLesen(intPendenzenListeId)
                     Seite1Frei()
                  Else
                     intPendenzenListeId = 0
                     Seite1Frei()
                     strMode = ""
                     BtnNeuSave.Enabled = False
                  End If
               Catch ex As NotImplementedException
               End Try

               DatenAnzeigeLoeschen()

            End If
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' Collects the selected department-row Ids exactly as BtnDelete3_Click does, passes them to
    ''' DatenKopieren, rebuilds the grid and marks the row of the new Id.
    ''' </summary>
    Private Sub BtnCopy3_Click(sender As Object, e As EventArgs) Handles BtnCopy3.Click
        Dim intAnzahl As Integer
        Dim intActiveRow As Integer

        intAnzahl = Me.DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count

        If intAnzahl > 0 Then
            Dim strSuchText As String = ""
            Dim intAnzahlSelected As Integer

            intAnzahlSelected = Me.DataGridPendenzenAbt.Selected.Rows.Count
            If intAnzahlSelected > 1 Then
                For ptVerarbeitung As Int16 = 0 To intAnzahl - 1
                    If DataGridPendenzenAbt.DisplayLayout.Rows(ptVerarbeitung).Selected = True Then
                        strSuchText = strSuchText & CInt(Me.DataGridPendenzenAbt.DisplayLayout.Rows(ptVerarbeitung).Cells(0).Value) & ","
                    End If
                Next
                If strSuchText.Trim.Length > 0 Then
                    strSuchText = Mid(strSuchText, 1, strSuchText.Trim.Length - 1)
                End If
            Else
                If DataGridPendenzenAbt.Selected.Rows.Count > 0 Then
                    If Not IsNothing(DataGridPendenzenAbt.ActiveRow) Then
                        intActiveRow = DataGridPendenzenAbt.ActiveRow.Index
                    End If
                End If

                intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(intActiveRow).Cells(0).Value
                strSuchText = intPendenzenListeId
            End If

            ' Reset to 0 so that an earlier value is not reused if DatenKopieren sets no new Id.
            ' The result is copied to intPendenzenListeId after the grid is rebuilt.
            intPendenzenListeIdNeu = 0
            ' The date, number and text arguments are passed as Date.MinValue, 0 and "".
            DatenKopieren(strSuchText, Date.MinValue, 0, "")

            'Daten aus Grid mit Inhalt von TextBoxen abgleichen und in Grid anzeigen
            PopulateDataGridPendenzenAbt()
            DatenAnzeigeLoeschen()
            intPendenzenListeId = intPendenzenListeIdNeu
            'Eintrag markieren
            ZeileMarkierenMit(intPendenzenListeId)
            Seite1Frei()
        Else
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the project grid (PopulateDataGridPendenzenPro), and only while bolChange is True.
    ''' </summary>
    Private Sub CbmitErledigt3_CheckedChanged(sender As Object, e As EventArgs)
        If bolChange Then
            DatenAnzeigeLoeschen()
            PopulateDataGridPendenzenPro()
        End If
    End Sub
    ''' <summary>
    ''' Changing the department clears the detail display and reloads the department grid, and only
    ''' while bolChange is True.
    ''' </summary>
    Private Sub CmbAbteilung3_SelectionChanged(sender As Object, e As EventArgs) Handles CmbAbteilung3.SelectionChanged
        If bolChange Then
            DatenAnzeigeLoeschen()
            PopulateDataGridPendenzenAbt()
        End If
    End Sub

    ''' <summary>
    ''' Asks to save only when BtnNeuSave is enabled and its caption is exactly "&amp;Speichern".
    ''' Yes closes the form only if DatenSpeichern returns True; No closes without saving.
    ''' </summary>
    Private Sub BtnQuit3_Click(sender As Object, e As EventArgs) Handles BtnQuit3.Click
        If BtnNeuSave.Enabled And BtnNeuSave.Text = "&Speichern" Then
            If MsgBox("Wollen Sie die Änderung(en) speichern?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                If DatenSpeichern() Then
                    Me.Close()
                End If

            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Switches the project sort to "pro" and highlights this label with the ARGB values in
    ''' myArrColorMarkierung3 (alpha, red, green, blue). It also resets LblProjektNr and moves
    ''' CmbProjekteNummer to TabIndex 105. A click on a label that is already highlighted does
    ''' nothing.
    ''' </summary>
    Private Sub LblProjekt_Click(sender As Object, e As EventArgs) Handles LblProjekt.Click
        If LblProjekt.ForeColor = SystemColors.ControlText Then
            LblProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblProjektNr.ForeColor = SystemColors.ControlText
            CmbProjekteNummer.TabIndex = 105
            strSortPro = "pro"
        End If
    End Sub

    ''' <summary>
    ''' Opens the spell check dialog for TxtKommentar, then runs the change routine of the active
    ''' tab: index 0, index 1, or any other index.
    ''' </summary>
    Private Sub BtnValidieren_Click(sender As Object, e As EventArgs) Handles BtnValidieren.Click
        UltraSpellChecker.ShowSpellCheckDialog(TxtKommentar)
        If TabControl1.SelectedIndex = 0 Then
            Seite1Geaendert()
        ElseIf TabControl1.SelectedIndex = 1 Then
            Seite2Geaendert()
        Else
            Seite3Geaendert()
        End If
    End Sub

    ''' <summary>
    ''' Same as BtnValidieren_Click, but checks TxtBemerkung.
    ''' </summary>
    Private Sub BtnValidieren2_Click(sender As Object, e As EventArgs) Handles BtnValidieren2.Click
        UltraSpellChecker.ShowSpellCheckDialog(TxtBemerkung)
        If TabControl1.SelectedIndex = 0 Then
            Seite1Geaendert()
        ElseIf TabControl1.SelectedIndex = 1 Then
            Seite2Geaendert()
        Else
            Seite3Geaendert()
        End If
    End Sub

    ''' <summary>
    ''' Wired to ValueChanged despite its name. Reloads the grid of the first tab while bolChange is
    ''' True.
    ''' </summary>
    Private Sub CmbWelchePendenzen_CheckedChanged(sender As Object, e As EventArgs) Handles CmbWelchePendenzen.ValueChanged
        ' Tab MIT
        If bolChange Then
            PopulateDataGridPendenzenMit()
        End If
    End Sub

    Private Sub CmbWelchePendenzen2_ValueChanged(sender As Object, e As EventArgs) Handles CmbWelchePendenzen2.ValueChanged
        'zieht nach
        If bolChange Then
            PopulateDataGridPendenzenPro()
        End If
    End Sub
    Private Sub CmbWelchePendenzen3_ValueChanged(sender As Object, e As EventArgs) Handles CmbWelchePendenzen3.ValueChanged
        'zieht nach
        If bolChange Then
            PopulateDataGridPendenzenAbt()
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of LblProjekt_Click: sets the sort to "pronr" and gives CmbProjekteNummer
    ''' TabIndex 4.
    ''' </summary>
    Private Sub LblProjektNr_Click(sender As Object, e As EventArgs) Handles LblProjektNr.Click
        If LblProjektNr.ForeColor = SystemColors.ControlText Then
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblProjekt.ForeColor = SystemColors.ControlText
            CmbProjekteNummer.TabIndex = 4
            strSortPro = "pronr"
        End If
    End Sub

    ''' <summary>
    ''' Selects the CmbProjekteCode item whose DataValue equals the DataValue of the selected
    ''' project number, so both combos point to the same project. The search runs from item 0. With
    ''' no selection, or a non-numeric DataValue, item 0 is selected.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        'Eine Projektenummer wurde ausgewählt
        'jetzt suchen wir nach der Codenummer:
        If Not IsNothing(CmbProjekteNummer.SelectedItem) Then
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
                Dim intProjektNummer As Integer
                Dim intCount As Integer

                intProjektNummer = CInt(CmbProjekteNummer.SelectedItem.DataValue)
                intCount = 0
                Do While CmbProjekteCode.Items(intCount).DataValue <> intProjektNummer
                    intCount += 1
                Loop
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(intCount)
            Else
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(0)
            End If
        Else
            CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(0)
        End If

    End Sub
    ''' <summary>
    ''' Mirror of SetProjekteCodeItem: it matches the DataValue of the selected code against the
    ''' CmbProjekteNummer items.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        'Eine Projektencode wurde ausgewählt
        'jetzt suchen wir nach der Projektenummer:
        If Not IsNothing(CmbProjekteCode.SelectedItem) Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
                Dim intProjektCode As Integer
                Dim intCount As Integer

                intProjektCode = CInt(CmbProjekteCode.SelectedItem.DataValue)
                intCount = 0
                Do While CmbProjekteNummer.Items(intCount).DataValue <> intProjektCode
                    intCount += 1
                Loop
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(intCount)
            Else
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
            End If
        Else
            CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Same matching for the search combos, but the loop stops at Items.Count. If no item matches,
    ''' item 0 is selected.
    ''' </summary>
    Private Sub SetProjekteCodeSucheItem()
        'Eine Projektenummer wurde ausgewählt
        'jetzt suchen wir nach der Codenummer:
        If Not IsNothing(CmbProjektNummerSuche.SelectedItem) Then
            If IsNumeric(CmbProjektNummerSuche.SelectedItem.DataValue) Then
                Dim intProjektNummer As Integer
                Dim intCount As Integer

                intProjektNummer = CInt(CmbProjektNummerSuche.SelectedItem.DataValue)
                intCount = 0
                Do While intCount < CmbProjektCodeSuche.Items.Count AndAlso CmbProjektCodeSuche.Items(intCount).DataValue <> intProjektNummer
                    intCount += 1
                Loop
                If intCount < CmbProjektCodeSuche.Items.Count Then
                    CmbProjektCodeSuche.SelectedItem = CmbProjektCodeSuche.Items(intCount)
                Else
                    CmbProjektCodeSuche.SelectedItem = CmbProjektCodeSuche.Items(0)
                End If
            Else
                CmbProjektCodeSuche.SelectedItem = CmbProjektCodeSuche.Items(0)
            End If
        Else
            CmbProjektCodeSuche.SelectedItem = CmbProjektCodeSuche.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' A typed code that matches no list item (SelectedIndex -1) clears the code text and the
    ''' selections of both combos. A valid selection is copied to the number combo.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(sender As Object, e As EventArgs) Handles CmbProjekteCode.Leave
        If bolChange Then
            If CmbProjekteCode.SelectedIndex >= 0 Then
                SetProjekteNummerItem()
            Else
                CmbProjekteCode.Text = ""
                CmbProjekteCode.SelectedIndex = -1
                CmbProjekteNummer.SelectedIndex = -1
            End If
        End If
    End Sub
    ''' <summary>
    ''' A valid number selection is copied to the code combo. Otherwise the texts of both combos are
    ''' cleared.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(sender As Object, e As EventArgs) Handles CmbProjekteNummer.Leave
        If bolChange Then
            If CmbProjekteNummer.SelectedIndex >= 0 Then
                SetProjekteCodeItem()
            Else
                CmbProjekteNummer.Text = ""
                CmbProjekteCode.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the first two characters on entry, like the other date editors.
    ''' </summary>
    Private Sub DtpDatFristIntern_Enter(sender As Object, e As EventArgs) Handles DtpDatFristIntern.Enter
        DtpDatFristIntern.SelectionStart = 0
        DtpDatFristIntern.SelectionLength = 2
    End Sub

End Class
