' Drives a form with three tabs, each listing mPendenzenListe records in its own grid: by employee
' (tab 0), by project (tab 1) and by department (tab 2). A tab click reloads that tab's grid,
' activates its first row, shows that record through DatenAnzeigen and DatenLesen, and then locks
' the tab into browse state. The Seite*Geaendert methods switch a tab into edit state, and the
' Seite*Sperren methods switch it back. The methods share form state: strMode is "" while browsing
' and "Neu" or "Edit" while editing, bolChange gates the change and click handlers, bolGestartet
' gates the sort handler, and intPendenzenListeId holds the record on display.
Option Explicit On
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmRapportePendenzenListe 'Datengrid
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts tab 0 into edit state, but only on the first change while browsing: strMode must be ""
    ''' and bolChange True, and once strMode is set, later calls do nothing until DatenAnzeigen
    ''' resets it to "". The mode comes from BtnNeuSave: if it is disabled, the record counts as new
    ''' ("Neu"); if it is enabled, as an edit of a loaded record ("Edit"). Navigation, grid, filter
    ''' and row actions are disabled so the user can only save or quit, and attachment buttons are
    ''' enabled.
    ''' </summary>
    Private Sub Seite1Geaendert()
        If strMode = "" And bolChange = True Then
            If BtnNeuSave.Enabled = False Then
                strMode = "Neu"
            Else
                strMode = "Edit"
            End If

            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True

            ' While editing, Escape goes to the general quit button and Enter to save, instead of
            ' the tab's own quit button.
            Me.CancelButton = BtnQuit
            Me.AcceptButton = BtnNeuSave

            CmbKurzzeichen.Enabled = False
            BtnDelete1.Enabled = False
            BtnQuit1.Enabled = False
            BtnCopy1.Enabled = False
            BtnPrint1.Enabled = False
            CbFensterPendenzenAus.Enabled = False

            DataGridPendenzenMit.Enabled = False
            CmbWelchePendenzen.Enabled = False
            BtnErledigt.Enabled = False
            BtnErledigtNein.Enabled = False
            BtnAnhang.Enabled = True
            BtnAnhangNeu.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same edit-state switch as Seite1Geaendert, applied to the project tab's search combos,
    ''' buttons and grid. Unlike tab 0, it leaves BtnErledigtNein and CbFensterPendenzenAus
    ''' unchanged.
    ''' </summary>
    Private Sub Seite2Geaendert()
        If strMode = "" And bolChange = True Then
            If BtnNeuSave.Enabled = False Then
                strMode = "Neu"
            Else
                strMode = "Edit"
            End If

            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True

            Me.CancelButton = BtnQuit
            Me.AcceptButton = BtnNeuSave

            CmbProjektCodeSuche.Enabled = False
            CmbProjektNummerSuche.Enabled = False
            BtnDelete2.Enabled = False
            BtnQuit2.Enabled = False
            BtnCopy2.Enabled = False
            BtnPrint2.Enabled = False

            CmbWelchePendenzen2.Enabled = False
            DataGridPendenzenPro.Enabled = False

            BtnErledigt.Enabled = False
            BtnAnhang.Enabled = True
            BtnAnhangNeu.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same edit-state switch as Seite1Geaendert, applied to the department tab's combo, buttons
    ''' and grid.
    ''' </summary>
    Private Sub Seite3Geaendert()
        If strMode = "" And bolChange = True Then
            If BtnNeuSave.Enabled = False Then
                strMode = "Neu"
            Else
                strMode = "Edit"
            End If

            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True

            Me.CancelButton = BtnQuit
            Me.AcceptButton = BtnNeuSave

            CmbAbteilung3.Enabled = False
            BtnDelete3.Enabled = False
            BtnQuit3.Enabled = False
            BtnCopy3.Enabled = False
            BtnPrint3.Enabled = False

            CmbWelchePendenzen3.Enabled = False
            DataGridPendenzenAbt.Enabled = False

            BtnErledigt.Enabled = False
            BtnAnhang.Enabled = True
            BtnAnhangNeu.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Returns tab 0 to browse state by re-enabling what Seite1Geaendert disabled and disabling the
    ''' attachment buttons. The button label goes back to "&amp;Neu" unless strMode is "Neu".
    ''' strMode itself is not reset here, and unlike the tab 1 and 2 variants, BtnNeuSave.Enabled is
    ''' left as it is.
    ''' </summary>
    Private Sub Seite1Sperren()
        If Not strMode = "Neu" Then
            BtnNeuSave.Text = "&Neu"
        End If
        Me.CancelButton = BtnQuit1
        Me.AcceptButton = BtnNeuSave
        CmbKurzzeichen.Enabled = True
        BtnDelete1.Enabled = True
        BtnQuit1.Enabled = True
        BtnCopy1.Enabled = True
        BtnPrint1.Enabled = True

        CmbWelchePendenzen.Enabled = True
        CbFensterPendenzenAus.Enabled = True
        DataGridPendenzenMit.Enabled = True
        BtnErledigt.Enabled = True
        BtnAnhang.Enabled = False
        BtnAnhangNeu.Enabled = False
    End Sub
    ''' <summary>
    ''' Browse-state counterpart of Seite2Geaendert for the project tab; outside "Neu" mode it also
    ''' re-enables BtnNeuSave.
    ''' </summary>
    Private Sub Seite2Sperren()
        If Not strMode = "Neu" Then
            BtnNeuSave.Text = "&Neu"
            BtnNeuSave.Enabled = True
        End If

        Me.CancelButton = BtnQuit2
        Me.AcceptButton = BtnNeuSave

        CmbProjektCodeSuche.Enabled = True
        CmbProjektNummerSuche.Enabled = True
        BtnDelete2.Enabled = True
        BtnQuit2.Enabled = True
        BtnCopy2.Enabled = True
        BtnPrint2.Enabled = True

        CmbWelchePendenzen2.Enabled = True
        DataGridPendenzenPro.Enabled = True
        BtnAnhang.Enabled = False
        BtnAnhangNeu.Enabled = False

        BtnErledigt.Enabled = True
    End Sub
    ''' <summary>
    ''' Browse-state counterpart of Seite3Geaendert for the department tab; outside "Neu" mode it
    ''' also re-enables BtnNeuSave.
    ''' </summary>
    Private Sub Seite3Sperren()
        If Not strMode = "Neu" Then
            BtnNeuSave.Text = "&Neu"
            BtnNeuSave.Enabled = True
        End If

        Me.CancelButton = BtnQuit3
        Me.AcceptButton = BtnNeuSave

        CmbAbteilung3.Enabled = True
        BtnDelete3.Enabled = True
        BtnQuit3.Enabled = True
        BtnCopy3.Enabled = True
        BtnPrint3.Enabled = True

        CmbWelchePendenzen3.Enabled = True
        DataGridPendenzenAbt.Enabled = True
        BtnErledigt.Enabled = True
        BtnAnhang.Enabled = False
        BtnAnhangNeu.Enabled = False
    End Sub
    ''' <summary>
    ''' Reloads the selected tab's grid and detail fields on every tab click, and stores the tab
    ''' index in intLetztesRegister before any branch runs.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        Try
            intLetztesRegister = TabControl1.SelectedIndex
            If TabControl1.SelectedIndex = 0 Then
                ' When FunkStop returns True, tab 0 is not entered: selection is forced to
                ' TabPage2 and the handler exits; the Finally block still restores the cursor.
                If FunkStop() = True Then
                    TabControl1.SelectedTab = TabPage2
                    Exit Sub
                Else
                    Cursor.Current = Cursors.AppStarting
                    Me.CancelButton = BtnQuit1
                    Me.AcceptButton = BtnNeuSave
                    CmbProjekteCode.Enabled = True
                    CmbProjekteNummer.Enabled = True
                    CmbAbteilung.Enabled = True
                    intZeilenNr = 0
                    ' bolGestartet is held False while the grid is filled, so
                    ' DataGridPendenzenMit_AfterSortChange ignores sort events raised during
                    ' loading.
                    bolGestartet = False
                    PopulateDataGridPendenzenMit()
                    bolGestartet = True
                    Dim iCount As Integer
                    ' The row count is read from the binding context only when the grid shows
                    ' rows; an empty grid counts as 0 and leads straight to clearing the detail
                    ' fields.
                    If DataGridPendenzenMit.Rows.Count = 0 Then
                        iCount = 0
                    Else
                        iCount = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count
                    End If
                    If iCount > 0 Then
                        ' The first row of the scroll region becomes active, and the id is taken
                        ' from cell 0 of layout row 0. An id of 0 or less clears the details
                        ' instead of loading them.
                        DataGridPendenzenMit.ActiveRow = DataGridPendenzenMit.ActiveRowScrollRegion.FirstRow
                        intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(0).Cells(0).Value
                        If intPendenzenListeId > 0 Then
                            ZeileMarkierenMit(intPendenzenListeId)
                            DatenAnzeigen(intPendenzenListeId)
                        Else
                            DatenAnzeigeLoeschen()
                        End If
                    Else
                        DatenAnzeigeLoeschen()
                    End If
                    Seite1Sperren()
                End If
            ElseIf TabControl1.SelectedIndex = 1 Then
                Cursor.Current = Cursors.AppStarting
                Me.CancelButton = BtnQuit2
                Me.AcceptButton = BtnNeuSave
                ' On the project tab the project code and number combos stay disabled, while the
                ' other two tabs enable them.
                CmbProjekteCode.Enabled = False
                CmbProjekteNummer.Enabled = False
                CmbAbteilung.Enabled = True
                intZeilenNr = 0

                ' A blank project search is set to "ALLE" before the grid is filled, so
                ' PopulateDataGridPendenzenPro never sees an empty filter.
                If CmbProjektCodeSuche.Text.Trim.Length = 0 Then
                    CmbProjektCodeSuche.Text = "ALLE"
                End If
                bolGestartet = False
                PopulateDataGridPendenzenPro()
                bolGestartet = True
                Dim iCount As Integer
                If DataGridPendenzenPro.Rows.Count = 0 Then
                    iCount = 0
                Else
                    iCount = DataGridPendenzenPro.BindingContext(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count
                End If
                If iCount > 0 Then
                    DataGridPendenzenPro.ActiveRow = DataGridPendenzenPro.ActiveRowScrollRegion.FirstRow
                    intPendenzenListeId = DataGridPendenzenPro.DisplayLayout.Rows(0).Cells(0).Value
                    If intPendenzenListeId > 0 Then
                        ZeileMarkierenPro(intPendenzenListeId)
                        DatenAnzeigen(intPendenzenListeId)
                    Else
                        DatenAnzeigeLoeschen()
                    End If
                Else
                    DatenAnzeigeLoeschen()
                End If
                Seite2Sperren()

            ElseIf TabControl1.SelectedIndex = 2 Then
                Cursor.Current = Cursors.AppStarting
                Me.CancelButton = BtnQuit3
                Me.AcceptButton = BtnNeuSave
                CmbProjekteCode.Enabled = True
                CmbProjekteNummer.Enabled = True
                CmbAbteilung.Enabled = True
                ' When gEigeneDaten is True, the department filter is reset to its first entry
                ' before loading.
                If gEigeneDaten = True Then
                    CmbAbteilung3.SelectedIndex = 0
                End If

                intZeilenNr = 0

                bolGestartet = False
                PopulateDataGridPendenzenAbt()
                bolGestartet = True

                Dim iCount As Integer
                If DataGridPendenzenAbt.Rows.Count = 0 Then
                    iCount = 0
                Else
                    iCount = DataGridPendenzenAbt.BindingContext(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count
                End If

                If iCount > 0 Then
                    DataGridPendenzenAbt.ActiveRow = DataGridPendenzenAbt.ActiveRowScrollRegion.FirstRow
                    intPendenzenListeId = DataGridPendenzenAbt.DisplayLayout.Rows(0).Cells(0).Value
                    If intPendenzenListeId > 0 Then
                        ZeileMarkierenAbt(intPendenzenListeId)
                        DatenAnzeigen(intPendenzenListeId)
                    Else
                        DatenAnzeigeLoeschen()
                    End If
                Else
                    DatenAnzeigeLoeschen()
                End If
                Seite3Sperren()
            End If

        Finally
            ' Restores the normal cursor on every exit path, including the early Exit Sub and
            ' exceptions.
            Cursor.Current = Cursors.Default

        End Try


    End Sub

    ''' <summary>
    ''' Fills every detail control from one record read by its id, then sets the responsible person
    ''' and department and shows the record's attachments.
    ''' </summary>
    Public Sub DatenLesen(ByVal intPendListeId As Integer)
        ' For an Integer, Nothing means 0, so an id of 0 returns at once without clearing the
        ' fields.
        If intPendListeId = Nothing Then
            Exit Sub
        End If
        Dim intVerantwortlicherId As Integer
        Dim strAbteilung As String = ""
        DatenAnzeigeLoeschen()
        ' With bolChange False, the Seite*Geaendert methods do nothing while the controls are
        ' filled, so loading a record does not count as a user edit.
        bolChange = False
        Dim strSql As String
        ' Reader ordinals follow this select list: ordinal 2 is the employee's Kurzzeichen and
        ' ordinal 18 the Kurzzeichen of the employee who last updated the record; ordinal 21
        ' (AbteilungId) is never read. Because mPendenzArten is an inner join, a record without a
        ' matching type returns no row and the fields stay cleared.
        strSql =
        "SELECT L.PendenzenListeId, A.Art, M.Kurzzeichen, P.ProjekteCode, L.Prioritaet, L.Bemerkung, L.Jahr, L.FallNr, L.DatumNeu, L.DatumEingang, L.DatumErfassung, L.DatumFrist, L.DatumErledigt, L.Monat1, L.Monat2, L.WiederholungAnzMte, L.AusblendenNachTage, L.UpdatedDate, B.Kurzzeichen, L.Neu, L.VerantwortlicherId, L.AbteilungId, T.AbteilungName, L.Kommentar, L.ProzentErledigt, L.AnzeigeTageVorher, L.gelesen, L.FristIntern, L.Dauer "
        strSql &= " from mPendenzenListe L inner Join mPendenzArten as A on L.PendenzArtenId = A.PendenzArtenId "
        strSql &= " left outer join mMitarbeiter M on L.MitarbeiterId = M.MitarbeiterId"
        strSql &= " left outer join mMitarbeiter B on L.UpdatedBy = B.MitarbeiterId"
        strSql &= " left outer join mProjekte P on L.ProjekteId = P.ProjekteId"
        strSql &= " left outer join mAbteilung T on T.AbteilungId = L.AbteilungId "
        strSql &= " Where L.PendenzenListeId = @PendenzenListeId "

        Dim myConnection As New SqlConnection
        Dim myCommand As SqlCommand
        Dim myDataReader As SqlDataReader
        Dim myDataAdapter As New SqlDataAdapter

        myConnection.ConnectionString = myConnectionString
        Try
        myConnection.Open()

        myCommand = New SqlCommand()
        myCommand.Connection = myConnection
        myCommand.CommandText = strSql

        ' The id goes in as a typed int parameter rather than being concatenated into the SQL
        ' text.
        myCommand.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId")
        myCommand.Parameters("@PendenzenListeId").Value = intPendListeId

        myDataReader = myCommand.ExecuteReader

            ' Each column follows the same rule: a database null gives "", 0 or Nothing in the
            ' control, otherwise the value is copied. If several rows came back, the last one
            ' would win.
            While (myDataReader.Read())
                If myDataReader.IsDBNull(1) Then CmbArt.Text = ""
                If Not myDataReader.IsDBNull(1) Then CmbArt.Text = myDataReader.GetString(1)

                If myDataReader.IsDBNull(2) Then CmbSachbearbeiter.Text = ""
                If Not myDataReader.IsDBNull(2) Then CmbSachbearbeiter.Text = myDataReader.GetString(2)

                If myDataReader.IsDBNull(3) Then CmbProjekteCode.Text = ""
                If Not myDataReader.IsDBNull(3) Then CmbProjekteCode.Text = myDataReader.GetString(3)

                If myDataReader.IsDBNull(4) Then CmbPrioritaet.Text = ""
                If Not myDataReader.IsDBNull(4) Then CmbPrioritaet.Text = myDataReader.GetString(4)


                If myDataReader.IsDBNull(5) Then TxtBemerkung.Text = ""
                If Not myDataReader.IsDBNull(5) Then TxtBemerkung.Text = myDataReader.GetString(5)

                If myDataReader.IsDBNull(6) Then UneJahr.Value = 0
                If Not myDataReader.IsDBNull(6) Then UneJahr.Value = myDataReader.GetValue(6)

                If myDataReader.IsDBNull(7) Then UneFallNr.Value = 0
                If Not myDataReader.IsDBNull(7) Then UneFallNr.Value = myDataReader.GetValue(7)

                If myDataReader.IsDBNull(8) Then DtpDatNeu.Value = Nothing
                If Not myDataReader.IsDBNull(8) Then DtpDatNeu.Value = myDataReader.GetDateTime(8)

                If myDataReader.IsDBNull(9) Then DtpDatEingang.Value = Nothing
                If Not myDataReader.IsDBNull(9) Then DtpDatEingang.Value = myDataReader.GetDateTime(9)

                If myDataReader.IsDBNull(10) Then DtpDatErfasst.Value = Nothing
                If Not myDataReader.IsDBNull(10) Then DtpDatErfasst.Value = myDataReader.GetDateTime(10)

                If myDataReader.IsDBNull(11) Then DtpDatFrist.Value = Nothing
                If Not myDataReader.IsDBNull(11) Then DtpDatFrist.Value = myDataReader.GetDateTime(11)

                If myDataReader.IsDBNull(12) Then DtpDatErledigt.Value = Nothing
                If Not myDataReader.IsDBNull(12) Then DtpDatErledigt.Value = myDataReader.GetDateTime(12)


                If myDataReader.IsDBNull(13) Then CmbErfasstBis.Text = ""
                If Not myDataReader.IsDBNull(13) Then CmbErfasstBis.Text = myDataReader.GetString(13)

                If myDataReader.IsDBNull(14) Then CmbEingangBis.Text = ""
                If Not myDataReader.IsDBNull(14) Then CmbEingangBis.Text = myDataReader.GetString(14)

                If myDataReader.IsDBNull(15) Then UneWiederholung.Value = 0
                If Not myDataReader.IsDBNull(15) Then UneWiederholung.Value = myDataReader.GetValue(15)

                If myDataReader.IsDBNull(16) Then UneAusbAnzTage.Value = 0
                If Not myDataReader.IsDBNull(16) Then UneAusbAnzTage.Value = myDataReader.GetValue(16)

                If myDataReader.IsDBNull(17) Then DtpDatMut.Value = Nothing
                If Not myDataReader.IsDBNull(17) Then DtpDatMut.Value = myDataReader.GetDateTime(17)

                If myDataReader.IsDBNull(18) Then TxtUpdatedBy.Text = ""
                If Not myDataReader.IsDBNull(18) Then TxtUpdatedBy.Text = myDataReader.GetString(18)
                If myDataReader.IsDBNull(19) Then TxtNeu.Text = ""
                If Not myDataReader.IsDBNull(19) Then TxtNeu.Text = myDataReader.GetString(19)

                ' A null responsible-person id becomes -1, so the check after the loop skips
                ' assigning CmbVerantwortlicher.
                If myDataReader.IsDBNull(20) Then
                    intVerantwortlicherId = -1
                Else
                    intVerantwortlicherId = myDataReader.GetValue(20)
                End If
                If myDataReader.IsDBNull(22) Then strAbteilung = ""
                If Not myDataReader.IsDBNull(22) Then strAbteilung = myDataReader.GetString(22)
                If myDataReader.IsDBNull(23) Then TxtKommentar.Text = ""
                If Not myDataReader.IsDBNull(23) Then TxtKommentar.Text = myDataReader.GetString(23)

                If myDataReader.IsDBNull(24) Then UneProzentErledigt.Value = 0
                If Not myDataReader.IsDBNull(24) Then UneProzentErledigt.Value = myDataReader.GetValue(24)
                If myDataReader.IsDBNull(25) Then UneAnzeigeTageVorher.Value = 0
                If Not myDataReader.IsDBNull(25) Then UneAnzeigeTageVorher.Value = myDataReader.GetValue(25)
                If myDataReader.IsDBNull(26) Then Cbgelesen.Checked = False
                ' The read-flag checkbox is ticked only for a true value and cleared for null or
                ' false.
                If Not myDataReader.IsDBNull(26) Then
                    If myDataReader.GetBoolean(26) = "1" Then
                        Cbgelesen.Checked = True
                    Else
                        Cbgelesen.Checked = False
                    End If
                End If
                If myDataReader.IsDBNull(27) Then DtpDatFristIntern.Value = Nothing
                If Not myDataReader.IsDBNull(27) Then DtpDatFristIntern.Value = myDataReader.GetDateTime(27)

                If myDataReader.IsDBNull(28) Then UneDauer.Value = 0
                If Not myDataReader.IsDBNull(28) Then UneDauer.Value = myDataReader.GetValue(28)
            End While
            ' The reader is closed before the responsible person is resolved and the attachments
            ' are loaded.
            myDataReader.Close()
            'Verantwortlichen zuweisen:
            If intVerantwortlicherId > 0 Then
                ' Assigned only for a positive id; for null (-1) or 0, CmbVerantwortlicher is not
                ' set here.
                CmbVerantwortlicher.Value = MitarbeiterLesen(intVerantwortlicherId)
            End If
            CmbAbteilung.Text = strAbteilung

            ' Remembers which record was loaded last.
            intPendenzenListeIdAlt = intPendListeId
            BtnErledigt.Enabled = True
            BtnErledigtNein.Enabled = False
            AnzeigeAnhang(intPendListeId)
        Catch eSql As SqlException
            MsgBox(eSql.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            myConnection.Close()
            myConnection.Dispose()
            ' bolChange is set back to True at the end whatever it was on entry, including after
            ' an exception.
            bolChange = True
        End Try

    End Sub
    ''' <summary>
    ''' Loads a record, resets strMode to "" so the next change can start edit state again, and
    ''' adjusts visible fields to the record's type and project. If the record's employee is
    ''' blocked, it reports this, clears the details and returns the current tab to browse state.
    ''' </summary>
    Private Sub DatenAnzeigen(ByVal intPendId As Integer)
        DatenLesen(intPendId)
        Dim iMitach As Integer
        ' The employee id is looked up from the name text that DatenLesen just put into
        ' CmbSachbearbeiter, so it must run after DatenLesen.
        iMitach = MitarbeiterIdLesen(CmbSachbearbeiter.Text)
        strMode = ""
        FelderAnzeigenFuer(CmbArt.Text, False)
        LesenProInfo(CmbProjekteCode.Text)
        If MitarbeiterGesperrt(iMitach) = True Then
            MsgBox("Mitarbeiter " & CmbSachbearbeiter.Text & " gesperrt! Pendenz kann nicht bearbeitet werden.",
                   MsgBoxStyle.Information, "SIEMI")
            DatenAnzeigeLoeschen()
            ' Any index other than 0 or 1 is treated as the department tab.
            If TabControl1.SelectedIndex = 0 Then
                Seite1Sperren()
            ElseIf TabControl1.SelectedIndex = 1 Then
                Seite2Sperren()
            Else
                Seite3Sperren()
            End If
        End If
        ' bolChange is saved, held False while the text formatting is applied, and then restored,
        ' so formatting does not count as an edit.
        Dim bolChangeAlt As Boolean = bolChange
        bolChange = False
        Schrift_RTF_Setzen()
        bolChange = bolChangeAlt
        Cursor.Current = Cursors.Default

    End Sub
    Private Sub BtnClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts only while bolChange is True. A click in the "gelesen" column updates that record's
    ''' read flag, reloads the grid, marks the same record again by id and re-reads its fields. A
    ''' click anywhere else only selects the row.
    ''' </summary>
    Private Sub DataGridPendenzenMit_CellClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs)
        If bolChange = True Then
            Dim iCount As Integer = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count

            Dim dgRow As Integer = e.Cell.Row.Index
            If Not e.Cell.Column.ToString = "gelesen" Then
                ' Guards the row index against the bound count; for example, with 5 bound rows
                ' only indexes 0 to 4 are accepted.
                If dgRow >= 0 And dgRow < iCount Then
                    DataGridPendenzenMit.DisplayLayout.Rows(dgRow).Selected = True
                End If
            Else
                If dgRow >= 0 And dgRow < iCount Then
                    Dim lngPendenzenListeId As Integer = DataGridPendenzenMit.DisplayLayout.Rows(dgRow).Cells(0).Value
                    UpdateGelesen(lngPendenzenListeId)
                    ' Reloading the grid can lose the current row, so the record is found again by
                    ' its id rather than by its old row index.
                    PopulateDataGridPendenzenMit()
                    ZeileMarkierenMit(lngPendenzenListeId)
                    ' Uses DatenLesen rather than DatenAnzeigen, so strMode and the tab's enabled
                    ' state are left unchanged.
                    DatenLesen(lngPendenzenListeId)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the active row's record for editing by loading it, enabling save and attachment
    ''' buttons and focusing the employee combo.
    ''' </summary>
    Private Sub DataGridPendenzenMit_DoubleClick(sender As Object, e As System.EventArgs)
        If bolChange = True Then
            Dim iCount As Integer = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count

            Dim dgRow As Integer
            ' dgRow stays at its default 0 when no row is selected or active; with 3 bound rows, a
            ' double click without a selection therefore loads the first row.
            If DataGridPendenzenMit.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridPendenzenMit.ActiveRow) Then
                dgRow = DataGridPendenzenMit.ActiveRow.Index
            End If

            If dgRow >= 0 And dgRow < iCount Then
                intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(dgRow).Cells(0).Value
                DatenAnzeigen(intPendenzenListeId)
                ' Because BtnNeuSave is enabled here, the next change makes Seite1Geaendert choose
                ' "Edit" rather than "Neu".
                BtnNeuSave.Enabled = True
                BtnAnhang.Enabled = True
                BtnAnhangNeu.Enabled = True

                CmbSachbearbeiter.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records the grid's sort order in the shared arrays once loading has finished and rows exist.
    ''' All three slots are first reset to 0, then the first three sorted columns are stored with
    ''' direction 1 for ascending and 2 otherwise. For example, sorting column 4 ascending and then
    ''' column 2 descending gives arrSortExpression {4, 2, 0} and arrSortDirection {1, 2, 0}.
    ''' </summary>
    Private Sub DataGridPendenzenMit_AfterSortChange(sender As Object, e As System.EventArgs)
        If bolGestartet = True Then
            Dim iCount As Integer = DataGridPendenzenMit.BindingContext(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count

            If iCount > 0 Then
                If DataGridPendenzenMit.DisplayLayout.Bands(0).HasSortedColumns Then
                    Dim j As Short
                    For j = 0 To 2
                        arrSortExpression(j) = 0
                        arrSortDirection(j) = 0
                    Next j
                    Dim k As Short
                    Dim llCol As Short

                    ' Store away the order and direction of the sorted columns.
                    Dim cols As SortedColumnsCollection = DataGridPendenzenMit.DisplayLayout.Bands(0).SortedColumns
                    If cols.Count > 0 Then
                        k = cols.Count
                        If k > 0 Then
                            For llCol = 0 To k - 1
                                ' Only three slots exist, so a fourth or later sorted column is
                                ' ignored; an unused slot is recognised by direction 0, since
                                ' column index 0 is also valid.
                                If llCol < 3 Then
                                    arrSortExpression(llCol) = cols(llCol).Index
                                    If DataGridPendenzenMit.DisplayLayout.Bands(0).Columns(arrSortExpression(llCol)).SortIndicator = SortIndicator.Ascending Then
                                        arrSortDirection(llCol) = 1
                                    Else
                                        arrSortDirection(llCol) = 2
                                    End If
                                End If
                            Next llCol
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
