' Controls which editing fields the form shows and loads per-type defaults from mPendenzArten into
' form fields. It also selects rows in the DataGridPendenzenAbt grid, looks up the highest
' PendenzenListeId for an employee and project pair, and lets menu items toggle their check state
' and rebuild the grid of the current tab. The methods share form-level state such as
' myConnectionString, intPendenzenListeId, intWiederholungDef, bolChange and bolGestartet.
' FelderAnzeigenFuer first reads the type row into those fields, and only afterwards copies them
' into the controls, and only when BtnNeuSave shows "&Speichern".
Imports combit.ListLabel31
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient 'für SQL
Imports Infragistics.Win.UltraWinGrid

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ZeileMarkierenAbt(intPendListeId As Integer)
        ' Selects the row of DataGridPendenzenAbt whose first cell equals intPendListeId, then
        ' activates it and scrolls it into view. If the id is 0 or negative, or no row matches,
        ' the first row is selected instead and its id is written to intPendenzenListeId. A found
        ' match leaves that field unchanged, and an empty grid ends with no selection.
        Dim Grd As UltraGrid
        Dim i As Integer
        Dim c As Integer
        Dim bolFertig As Boolean = False

        Grd = DataGridPendenzenAbt
        ' Clearing first ensures that only the row chosen below ends up selected.
        Grd.Selected.Rows.Clear()
        ' The row count comes from the binding manager of the grid's data source and member, not
        ' from the grid itself, and it bounds the index used for both DisplayLayout.Rows and Rows.
        c = Grd.BindingContext(Grd.DataSource, Grd.DataMember).Count
        If intPendListeId > 0 Then
            For i = 0 To c - 1
                ' The first cell holds the row id. The first matching row wins, and Exit For stops
                ' the search there.
                If intPendListeId = Grd.DisplayLayout.Rows(i).Cells(0).Value Then
                    Grd.Rows(i).Selected = True
                    Grd.Rows(i).Activate()
                    Grd.ActiveRowScrollRegion.ScrollRowIntoView(Grd.Rows(i))
                    bolFertig = True
                    Exit For
                End If
            Next i
        End If
        ' Example: rows with ids 7, 9 and 12 and intPendListeId 10 give no match, so the row with
        ' id 7 is selected and intPendenzenListeId becomes 7.
        If bolFertig = False And c > 0 Then
            Grd.Rows(0).Selected = True
            Grd.Rows(0).Activate()
            Grd.ActiveRowScrollRegion.ScrollRowIntoView(Grd.Rows(0))
            intPendenzenListeId =
                CInt(Grd.DisplayLayout.Rows(0).Cells(0).Value)
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmbKurzzeichen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles CmbKurzzeichen.SelectionChanged
        ''''''''''''''''''''''''''''''''
        If bolChange Then
            ' Runs only while bolChange is set. The shown data is cleared before the grid is
            ' rebuilt for the new selection.
            Call DatenAnzeigeLoeschen()
            Call PopulateDataGridPendenzenMit()
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub FelderAnzeigenFuer(ByVal strArt As String, Optional bolWechseln As Boolean = False)
        ''''''''''''''''''''''''''''''''''''''''
        If strArt.Trim.Length > 0 Then
            ' Shows or hides control groups from the boolean columns of the mPendenzArten row for
            ' strArt and stores the type's defaults in form fields. A blank or whitespace strArt
            ' does nothing. A NULL flag leaves its group's visibility as it was, except
            ' FristIntern and Dauer, which are hidden on NULL. If several rows match, the last one
            ' read decides; if none match, the loop changes no field.
            Dim strS As String
            Dim sqlConnection1 As SqlConnection = New SqlConnection
            Dim sqlCommand1 As SqlCommand = New SqlCommand
            '
            strS = "SELECT DatumEingang, DatumErfassung, DatumErledigt, Prioritaet, PrioritaetDef, "
            strS = strS + "Wiederholung, WiederholungDef, WiederholungAddJahre, "
            strS = strS + "Monat1, Monat2, FallNr, Jahr, AusblendenNachTage, TageAusblenden, ProzentErledigt, TageVorherAnzeigen, AnzeigeTageVorher, FristIntern, Dauer from mPendenzArten where Art = @Art "
            sqlConnection1.ConnectionString = myConnectionString
            ' Open is outside the Try, so a failed open propagates to the caller instead of
            ' reaching the message box.
            sqlConnection1.Open()
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strS
                ' strArt is passed as a VarChar(30) parameter rather than concatenated into the
                ' SQL text.
                sqlCommand1.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art").Value = strArt
                Dim readerPendArt As SqlDataReader
                readerPendArt = sqlCommand1.ExecuteReader()
                With readerPendArt
                    While .Read
                        If Not .IsDBNull(0) Then
                            DtpDatEingang.Visible = .GetBoolean(0)
                            LbDatEingang.Visible = .GetBoolean(0)
                            BtnEingang.Visible = .GetBoolean(0)
                        End If
                        If Not .IsDBNull(1) Then
                            DtpDatErfasst.Visible = .GetBoolean(1)
                            LbDatErfasst.Visible = .GetBoolean(1)
                            BtnErfassung.Visible = .GetBoolean(1)
                        End If
                        If Not .IsDBNull(2) Then
                            DtpDatErledigt.Visible = .GetBoolean(2) ' eigentlich besser Enabled
                            LbDatErledigt.Visible = .GetBoolean(2)
                            BtnErledigt.Visible = .GetBoolean(2)
                            BtnErledigtNein.Visible = .GetBoolean(2)
                        End If
                        If Not .IsDBNull(3) Then
                            CmbPrioritaet.Visible = .GetBoolean(3)
                            LbPrioritaet.Visible = .GetBoolean(3)
                        End If
                        ' There is no else branch, so a NULL PrioritaetDef keeps strPrioritaet
                        ' from an earlier call.
                        If Not .IsDBNull(4) Then
                            strPrioritaet = .GetString(4)
                        End If
                        If Not .IsDBNull(5) Then
                            UneWiederholung.Visible = .GetBoolean(5)
                            LbWiederholung.Visible = .GetBoolean(5)
                            LbWiederholungMte.Visible = .GetBoolean(5)
                        End If
                        If Not .IsDBNull(6) Then
                            ' The type default replaces the repetition only when the box shows 0
                            ' or bolWechseln is True. Example: box 3 and default 6 give 3 without
                            ' bolWechseln and 6 with it. The box is read here before the defaults
                            ' block below writes intWiederholungDef back into it.
                            If UneWiederholung.Value = 0 Or bolWechseln = True Then
                                intWiederholungDef = .GetValue(6)
                            Else
                                intWiederholungDef = UneWiederholung.Value
                            End If
                        Else
                            intWiederholungDef = 0
                        End If
                        ' WiederholungAddJahre, TageAusblenden and AnzeigeTageVorher fall back to
                        ' 0 on NULL, so the defaults block never pushes a stale value for them.
                        If Not .IsDBNull(7) Then
                            intWiederholungAddJahre = .GetValue(7)
                        Else
                            intWiederholungAddJahre = 0
                        End If
                        If Not .IsDBNull(8) Then
                            CmbErfasstBis.Visible = .GetBoolean(8)
                            LbErfasstBis.Visible = .GetBoolean(8)
                        End If
                        If Not .IsDBNull(9) Then
                            CmbEingangBis.Visible = .GetBoolean(9)
                            LbEingangBis.Visible = .GetBoolean(9)
                        End If
                        If Not .IsDBNull(10) Then
                            UneFallNr.Visible = .GetBoolean(10)
                            LbFallNr.Visible = .GetBoolean(10)
                        End If
                        If Not .IsDBNull(11) Then
                            UneJahr.Visible = .GetBoolean(11)
                            LbJahr.Visible = .GetBoolean(11)
                        End If
                        If Not .IsDBNull(12) Then
                            UneAusbAnzTage.Visible = .GetBoolean(12)
                            LbAusbAnzTage.Visible = .GetBoolean(12)
                        End If
                        If Not .IsDBNull(13) Then
                            intTageAusblenden = CInt(.GetValue(13))
                        Else
                            intTageAusblenden = 0
                        End If
                        If Not .IsDBNull(14) Then
                            UneProzentErledigt.Visible = .GetBoolean(14)
                            LbProzentErledigt.Visible = .GetBoolean(14)
                        End If
                        If Not .IsDBNull(15) Then
                            UneAnzeigeTageVorher.Visible = .GetBoolean(15)
                            LbAnzeigeTageVorher.Visible = .GetBoolean(15)
                        End If
                        If Not .IsDBNull(16) Then
                            intAnzeigeTageVorher = CInt(.GetValue(16))
                        Else
                            intAnzeigeTageVorher = 0
                        End If
                        ' Unlike the earlier groups, a NULL here hides the controls instead of
                        ' keeping their current visibility.
                        If Not .IsDBNull(17) Then
                            DtpDatFristIntern.Visible = .GetBoolean(17)
                            LblFristIntern.Visible = .GetBoolean(17)
                        Else
                            DtpDatFristIntern.Visible = False
                            LblFristIntern.Visible = False
                        End If
                        If Not .IsDBNull(18) Then
                            UneDauer.Visible = .GetBoolean(18)
                            LblDauer.Visible = .GetBoolean(18)
                        Else
                            UneDauer.Visible = False
                            LblDauer.Visible = False
                        End If
                    End While
                    .Close()
                End With
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlCommand1.Dispose()
            sqlConnection1.Close()
            'Wiederholung Pendenzartendef.
            If BtnNeuSave.Text = "&Speichern" Then
                CmbPrioritaet.Text = strPrioritaet
                UneWiederholung.Value = intWiederholungDef
                UneAnzeigeTageVorher.Value = intAnzeigeTageVorher
                UneAusbAnzTage.Value = intTageAusblenden
            End If
            'Buttons ev. deaktivieren
            If IsDate(DtpDatErledigt.Value) Then
                BtnErledigt.Enabled = False
                BtnErledigtNein.Enabled = True
            End If
            ' Tab index 1 locks the two project combos. Tab 0 and any other index leave all three
            ' combos enabled.
            If TabControl1.SelectedIndex = 0 Then
                CmbProjekteCode.Enabled = True
                CmbProjekteNummer.Enabled = True
                CmbAbteilung.Enabled = True
            ElseIf TabControl1.SelectedIndex = 1 Then
                CmbProjekteCode.Enabled = False
                CmbProjekteNummer.Enabled = False
                CmbAbteilung.Enabled = True
            Else
                CmbProjekteCode.Enabled = True
                CmbProjekteNummer.Enabled = True
                CmbAbteilung.Enabled = True
            End If

        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function PendenzenListeLetzteNr(ByVal intMitId As Integer, intProId As Integer) As Integer
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim strS As String
        ' Stays 0 when no row exists for the pair, because MAX over no rows returns a single NULL.
        ' It also stays 0 when a SqlException is caught.
        Dim intNr As Integer = 0
        Dim sqlConnection1 As SqlConnection = New SqlConnection
        Dim sqlCommand1 As SqlCommand = New SqlCommand
        '
        strS = "Select Max(PendenzenListeId) from mPendenzenListe where MitarbeiterId = @MitarbeiterId "
        strS += " And ProjekteId = @ProjekteId "
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        Try
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = strS
            ' SqlClient binds parameters by name, so adding them in a different order than they
            ' appear in the SQL has no effect.
            sqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
            sqlCommand1.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
            Dim readerPenListe As SqlDataReader

            readerPenListe = sqlCommand1.ExecuteReader()
            With readerPenListe
                While .Read
                    If Not .IsDBNull(0) Then
                        intNr = .GetInt32(0)
                    End If
                End While
                .Close()
            End With
        Catch ex As SqlException
            MsgBox(ex.Message)
        Finally
            ' Disposal and close sit in Finally here, so they run after both caught and uncaught
            ' errors in the Try.
            sqlCommand1.Dispose()
            sqlConnection1.Close()
        End Try
        PendenzenListeLetzteNr = intNr
    End Function
    ''' <summary>
    ''' Despite its name, this handles Click. Each menu handler below first flips its own Checked
    ''' flag and then calls PopulateNeu, so the new state is already set when the grid of the
    ''' current tab is rebuilt.
    ''' </summary>
    Private Sub CmDatumEingang_CheckedChanged(sender As Object, e As EventArgs) Handles CmDatumEingang.Click
        Me.CmDatumEingang.Checked = Not Me.CmDatumEingang.Checked
        Call PopulateNeu()
    End Sub

    ''' <summary>
    ''' Handles CmDatumErfasst, not a control matching the method name.
    ''' </summary>
    Private Sub CmDatumGebucht_Click(sender As Object, e As EventArgs) Handles CmDatumErfasst.Click
        Me.CmDatumErfasst.Checked = Not Me.CmDatumErfasst.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmMonat1_Click(sender As Object, e As EventArgs) Handles CmMonat1.Click
        Me.CmMonat1.Checked = Not Me.CmMonat1.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmMonat2_Click(sender As Object, e As EventArgs) Handles CmMonat2.Click
        Me.CmMonat2.Checked = Not Me.CmMonat2.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmFallNr_Click(sender As Object, e As EventArgs) Handles CmFallNr.Click
        Me.CmFallNr.Checked = Not Me.CmFallNr.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmJahr_Click(sender As Object, e As EventArgs) Handles CmJahr.Click
        Me.CmJahr.Checked = Not Me.CmJahr.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmWiederholungAnzMte_Click(sender As Object, e As EventArgs) Handles CmWiederholungAnzMte.Click
        Me.CmWiederholungAnzMte.Checked = Not Me.CmWiederholungAnzMte.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmUpdatedDate_Click(sender As Object, e As EventArgs) Handles CmUpdatedDate.Click
        Me.CmUpdatedDate.Checked = Not Me.CmUpdatedDate.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmDatumNeu_Click(sender As Object, e As EventArgs) Handles CmDatumNeu.Click
        Me.CmDatumNeu.Checked = Not Me.CmDatumNeu.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmAusblendenNachTage_Click(sender As Object, e As EventArgs) Handles CmAusblendenNachTage.Click
        Me.CmAusblendenNachTage.Checked = Not Me.CmAusblendenNachTage.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmAbteilung_Click(sender As Object, e As EventArgs) Handles CmAbteilung.Click
        Me.CmAbteilung.Checked = Not Me.CmAbteilung.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmProzentErledigt_Click(sender As Object, e As EventArgs) Handles CmProzentErledigt.Click
        Me.CmProzentErledigt.Checked = Not Me.CmProzentErledigt.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmVerantwortlicher_Click(sender As Object, e As EventArgs) Handles CmVerantwortlicher.Click
        Me.CmVerantwortlicher.Checked = Not Me.CmVerantwortlicher.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmFristIntern_Click(sender As Object, e As EventArgs) Handles CmFristIntern.Click
        Me.CmFristIntern.Checked = Not Me.CmFristIntern.Checked
        Call PopulateNeu()
    End Sub

    Private Sub CmDauer_Click(sender As Object, e As EventArgs) Handles CmDauer.Click
        Me.CmDauer.Checked = Not Me.CmDauer.Checked
        Call PopulateNeu()
    End Sub

    Private Sub PopulateNeu()
        ' bolGestartet is False while the grid is rebuilt and set back to True afterwards; if a
        ' populate call throws, it stays False. Tab 0 rebuilds the Mit grid, tab 1 the Pro grid,
        ' and any other index the Abt grid.
        bolGestartet = False
        If TabControl1.SelectedIndex = 0 Then
            Call PopulateDataGridPendenzenMit()
        ElseIf TabControl1.SelectedIndex = 1 Then
            Call PopulateDataGridPendenzenPro()
        Else
            Call PopulateDataGridPendenzenAbt()
        End If
        bolGestartet = True
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

End Class
