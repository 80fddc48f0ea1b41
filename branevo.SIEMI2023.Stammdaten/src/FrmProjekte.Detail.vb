' Drives the project form's three tabs: a project list grid, a detail page for one project, and a
' project-group grid, with Accept/Cancel buttons reassigned on each tab switch. The shared row
' index gIntRow links the list grid to the detail page; the navigation buttons find the current
' code in grid column 1, step to a neighbouring row, update gIntRow and pass the new code to
' DatenLesen. New, save and cancel share BtnNeu1 and BtnClose1, whose captions show the mode, and
' cancel reloads the code saved in strProjekteCodeAlt. Delete refuses projects still referenced by
' reports, invoices or pending items, removes child rows and the project in one transaction, then
' shows a neighbouring project. The group grid is placed on its tab once and then refilled from
' SQL on each visit.
Imports System.Data.SqlClient
Imports Microsoft
Imports Microsoft.Office.Interop
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports branevo.SIEMI2023.Common

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Called on every tab click; SelectedIndex 0 is the list, 1 the detail page, 2 the group grid.
    ''' Each branch sets its own Accept/Cancel buttons before refreshing that tab's content.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click

        'dient zum Blockieren des Eingabegitters
        '----------------------------------------

        'Projekte
        '--------
        If TabControl1.SelectedIndex = 0 Then
            ' When FunkStop returns True, the list tab is left as it is and the buttons are not
            ' reassigned.
            If FunkStop() Then Exit Sub

            Cursor.Current = Cursors.AppStarting
            Me.CancelButton = BtnClose
            Me.AcceptButton = BtnOK

            ' gIntRow is saved before the grid is reloaded and restored afterwards, so the same
            ' row index is reselected after the refresh.
            intZeilenNr = gIntRow

            PopulateDataGrid()

            'Gesamtzahl
            gIntAnzahl = DataGridProjekte.Rows.Count
            gIntRow = intZeilenNr

            ' An out-of-range index falls back to the first row. Example: 5 rows with gIntRow 7
            ' selects row 0. An empty grid selects nothing.
            If (gIntRow >= 0 And gIntRow < gIntAnzahl) Then
                DataGridProjekte.ActiveRowScrollRegion.ScrollRowIntoView(DataGridProjekte.Rows(gIntRow))
                DataGridProjekte.Rows(gIntRow).Selected = True
            ElseIf (gIntAnzahl > 0) Then
                DataGridProjekte.ActiveRowScrollRegion.ScrollRowIntoView(DataGridProjekte.Rows(0))
                DataGridProjekte.Rows(0).Selected = True
            End If

            GitterFormatieren()

        ElseIf TabControl1.SelectedIndex = 1 Then
            Dim strCurProCode As String
            'Rapportzeile
            Me.CancelButton = BtnClose1
            Me.AcceptButton = BtnNeu1

            ' The detail fields are cleared before a code is chosen. If no code is found,
            ' DatenLesen receives an empty string and the cleared fields remain.
            FelderNeu()

            'Bei Erfassung aus Faktura dorthin zurück
            '........................................
            If gWoher = "FrmFakturenBearbeiten" And gUeProjekt IsNot "" Then
                strCurProCode = gUeProjekt
            Else
                'Gesamtzahl
                gIntAnzahl = DataGridProjekte.Rows.Count

                ' Uses the same fallback as the list tab: the selected row if gIntRow is in range,
                ' otherwise the first row. Column 1 holds the project code.
                If (gIntRow >= 0 And gIntRow < gIntAnzahl) Then
                    strCurProCode = CType(DataGridProjekte.DisplayLayout.Rows(gIntRow).Cells(1).Value, String)
                ElseIf (gIntAnzahl > 0) Then
                    strCurProCode = CType(DataGridProjekte.DisplayLayout.Rows(0).Cells(1).Value, String)
                Else
                    strCurProCode = ""
                End If
            End If

            DatenLesen(strCurProCode)
            ToolStripStatusLabel2.Text = ""

            GitterFormatieren()
            Seite1Sperren()

        ElseIf TabControl1.SelectedIndex = 2 Then
            Me.CancelButton = BtnClose2
            Me.AcceptButton = BtnNeu2

            '.. Projektgruppen
            '.................
            If FunkStop() = False Then
                PopulateProjektGruppen()
                FormatDataGridProjektGruppen()
            End If

            GitterFormatieren()
            Me.Text = gProjektBezeichnungMZ & " bearbeiten"

        End If
    End Sub
    ''' <summary>
    ''' The typed code is trimmed and upper-cased, then compared with column 1 of each grid row.
    ''' Example: a match at row 3 loads row 2's code and sets gIntRow to 2. A match at row 0, or no
    ''' match at all, reloads the current code and leaves gIntRow unchanged.
    ''' </summary>
    Private Sub BtnPrev1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnPrev1.Click
        'Position 'zurück'
        'Memopad hat keinen Einfluss mehr
        If FunkStop() Then Exit Sub

        Dim strCurProCode As String
        Dim intI As Integer

        strCurProCode = TxtProCode.Text.Trim.ToUpper


        For intI = 0 To DataGridProjekte.Rows.Count - 1
            If DataGridProjekte.DisplayLayout.Rows(intI).Cells(1).Value = strCurProCode Then
                If intI <= 0 Then
                    Exit For
                End If
                strCurProCode = CType(DataGridProjekte.DisplayLayout.Rows(intI - 1).Cells(1).Value, String)
                gIntRow = intI - 1
                Exit For
            End If
        Next

        DatenLesen(strCurProCode)

    End Sub
    ''' <summary>
    ''' Mirror of BtnPrev1. Example: with 10 rows, a match at row 4 loads row 5 and sets gIntRow to
    ''' 5. A match at row 9 (the last row), or no match, reloads the current code and leaves gIntRow
    ''' unchanged.
    ''' </summary>
    Private Sub BtnNext1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnNext1.Click
        'Positions 'nächste'
        '-------------------
        If FunkStop() Then Exit Sub


        Dim strCurProCode As String
        Dim intZeil As Integer
        Dim intI As Integer

        strCurProCode = TxtProCode.Text.Trim.ToUpper
        intZeil = DataGridProjekte.Rows.Count

        For intI = 0 To intZeil - 1
            If DataGridProjekte.DisplayLayout.Rows(intI).Cells(1).Value = strCurProCode Then
                If intI >= intZeil - 1 Then
                    Exit For
                End If
                strCurProCode = CType(DataGridProjekte.DisplayLayout.Rows(intI + 1).Cells(1).Value, String)
                gIntRow = intI + 1
                Exit For
            End If
        Next

        DatenLesen(strCurProCode)

    End Sub
    ''' <summary>
    ''' The empty-grid check comes before Rows(0) is read. gIntRow is set only after DatenLesen has
    ''' been given the first row's code.
    ''' </summary>
    Private Sub BtnFirst1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnFirst1.Click
        'erster
        If FunkStop() OrElse DataGridProjekte.Rows.Count = 0 Then Exit Sub
        DatenLesen(CType(DataGridProjekte.DisplayLayout.Rows(0).Cells(1).Value, String))
        gIntRow = 0
    End Sub
    ''' <summary>
    ''' The last row's code comes from column 1 and gIntRow is set to Count - 1. An empty grid exits
    ''' without loading anything.
    ''' </summary>
    Private Sub BtnLast1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnLast1.Click
        'letzter
        If FunkStop() Then Exit Sub

        Dim strAchema As String
        Dim intAnzahl As Integer

        intAnzahl = DataGridProjekte.Rows.Count
        If (intAnzahl > 0) Then
            strAchema = CType(DataGridProjekte.DisplayLayout.Rows(intAnzahl - 1).Cells(1).Value, String)
        Else
            Exit Sub
        End If

        DatenLesen(strAchema)

        gIntRow = intAnzahl - 1
    End Sub
    ''' <summary>
    ''' Opens the address picker modally. Only an OK result marks the page as changed and takes the
    ''' address id from the dialog; the dialog is disposed whatever the result.
    ''' </summary>
    Private Sub BtnAdresse_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnAdresse.Click

        Dim strAdresse As String
        Dim frmAdressen As FrmAdressen

        Cursor.Current = Cursors.AppStarting
        frmAdressen = New FrmAdressen With {
            .TopMost = True
        }
        Cursor.Current = Cursors.Default
        gWoher = "Projekte"
        If (frmAdressen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Seite1Geaendert()
            intAdressenId = frmAdressen.intAdressenId
            ' The address text is built from the chosen id and shown in LblAdresse.
            strAdresse = AdressenLesen(intAdressenId, False, False, False, False)
            LblAdresse.Text = strAdresse
        End If
        frmAdressen.Dispose()
    End Sub
    ''' <summary>
    ''' Groups can only be edited for a saved project (intProjekteId &gt; 0). The current strProGru
    ''' is passed into the dialog and read back only on OK, then re-read and the page is marked as
    ''' changed.
    ''' </summary>
    Private Sub BtnProGru_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnProGru.Click
        'Click 'Projektgruppen'
        Dim frmProjektGruppen As FrmProjektGruppen

        Cursor.Current = Cursors.AppStarting
        If intProjekteId > 0 Then

            frmProjektGruppen = New FrmProjektGruppen With {
            .strPProGru = strProGru
            }

            Cursor.Current = Cursors.Default

            If (frmProjektGruppen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
                strProGru = frmProjektGruppen.strPProGru
                ProjektGruppenLesen(strProGru)
                Seite1Geaendert()
            End If
            frmProjektGruppen.Dispose()
        Else
            MsgBox("Bitte zuerst " & gProjektBezeichnungEZ & " speichern!", vbOKOnly + vbCritical, "SIEMI")
        End If

    End Sub
    Private Sub BtnClose1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnClose1.Click
        'Schliessen (TabPage2)
        If BtnClose1.Text = "Abbrechen" Then
            Seite1Sperren()
            DatenLesen(strProjekteCodeAlt)
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The code to delete comes from the list grid when strTabWoher is "Seite1", otherwise from the
    ''' detail text box. Deletion needs a positive id, a Yes answer and no references in reports,
    ''' invoices or pending items.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete1.Click
        'Löschen (Seite 1)
        'Parameter
        '---------
        'Variablen
        '---------
        Dim strSql As String, strCode As String, strPen As String
        Dim intZeilen As Integer
        Dim bolOK As Boolean

        Dim readerDS As SqlDataReader

        'Code bestimmen (Seite1 oder 2
        'Seite 1
        If strTabWoher = "Seite1" Then
            'Projektnummer holen
            '-------------------
            intZeilen = DataGridProjekte.Rows.Count
            ' An active grid row takes priority over gIntRow. With no active row and a negative
            ' gIntRow, row 0 is used; an empty grid ends with a message.
            If intZeilen > 0 AndAlso Not IsNothing(DataGridProjekte.ActiveRow) Then gIntRow = DataGridProjekte.ActiveRow.Index

            If gIntRow < 0 Then
                If intZeilen > 0 Then
                    gIntRow = 0
                Else
                    MsgBox("Bitte zuerst ein " & gProjektBezeichnungEZ & " wählen!", vbOKOnly + vbCritical, "SIEMI")
                    Exit Sub
                End If
            End If

            strCode = CType(DataGridProjekte.DisplayLayout.Rows(gIntRow).Cells(1).Value, String)
            'Seite 0
        Else
            strCode = TxtProCode.Text.Trim
        End If

        'ID holen / nachlesen nicht nötig daum keine Nummer
        '--------------------------------------------------
        intProjekteId = ProjekteIdLesen(strCode, False)

        'löschen
        '-------
        If Not intProjekteId <= 0 Then
            ' vbOKOnly is 0, so the box shows only Yes and No. Only Yes continues.
            If vbYes = (MsgBox("Soll '" & strCode & "' definitiv gelöscht werden?", vbYesNo + vbOKOnly, "SIEMI")) Then
                Cursor.Current = Cursors.AppStarting

                strSql = "SELECT RapporteId, ProjekteId from mRapporte where ProjekteId  = " & intProjekteId
                Dim sqlConnection1 As New SqlConnection()
                Dim cmd As New SqlCommand()
                Dim cmd2 As New SqlCommand()

                sqlConnection1.ConnectionString = myConnectionString

                sqlConnection1.Open()

                cmd2.Connection = sqlConnection1
                cmd2.CommandText = strSql

                ' ExecuteScalar returns the first column of the first matching row, or Nothing
                ' when there are no rows. Under late binding Nothing compares as 0, so this blocks
                ' deletion when any report row with a positive id exists.
                If cmd2.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox(gProjektBezeichnungEZ + " wird in den Rapporten noch verwendet und kann nicht gelöscht werden!", vbOKOnly + vbExclamation, "SIEMI")
                    sqlConnection1.Close()
                    Exit Sub
                End If
                Dim cmd3 As New SqlCommand()

                strSql = "SELECT FakturenId, ProjekteId from mRechnung where ProjekteId  = " & intProjekteId
                cmd3.Connection = sqlConnection1
                cmd3.CommandText = strSql

                ' Same check against invoices: any matching row with a positive FakturenId blocks
                ' deletion.
                If cmd3.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox(gProjektBezeichnungEZ + " wird in den Rechnungen noch verwendet und kann nicht gelöscht werden!", vbOKOnly + vbExclamation, "SIEMI")
                    sqlConnection1.Close()
                    Exit Sub
                End If

                Dim cmd4 As New SqlCommand()

                strSql = "SELECT ProjekteId from mPendenzenliste where ProjekteId  = " & intProjekteId
                cmd4.Connection = sqlConnection1
                cmd4.CommandText = strSql

                ' Same check against pending items, using the ProjekteId returned from the first
                ' matching row.
                If cmd4.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox(gProjektBezeichnungEZ + " wird in Pendenzen noch verwendet und kann nicht gelöscht werden!", vbOKOnly + vbExclamation, "SIEMI")
                    sqlConnection1.Close()
                    Exit Sub
                End If

                ' The transaction starts only after the three read-only checks, so their early
                ' exits need no rollback. From here each command must be enlisted in tran.
                Dim tran As SqlTransaction = sqlConnection1.BeginTransaction()
                Dim cmd5 As New SqlCommand()

                strSql = "SELECT ProjekteLeistungenId,ProjekteId from mProjekteLeistungen where ProjekteId  = " & intProjekteId
                cmd5.Connection = sqlConnection1
                cmd5.Transaction = tran
                cmd5.CommandText = strSql

                'Hier wird > 0, da projektleistungen gelöscht werden sollen
                If cmd5.ExecuteScalar() > 0 Then
                    Dim command4 As New SqlCommand()

                    strSql = "DELETE FROM mProjekteLeistungen Where ProjekteId = " & intProjekteId & " AND FirmaId = " & gFirma
                    Try
                        command4.Connection = sqlConnection1
                        command4.Transaction = tran
                        command4.CommandText = strSql
                        command4.ExecuteNonQuery()
                    Catch ex As SqlException
                        MsgBox("Fehler beim Löschen der " + gProjektBezeichnungEZ + "leistungen: " + ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "SIEMI")
                        tran.Rollback()
                        sqlConnection1.Close()
                        Exit Sub
                    End Try
                End If

                Dim cmd6 As New SqlCommand()

                strSql = "SELECT ProjekteMitarbeiterId,ProjekteId from mProjekteMitarbeiter where ProjekteId  = " & intProjekteId
                cmd6.Connection = sqlConnection1
                cmd6.Transaction = tran
                cmd6.CommandText = strSql

                'Hier wird > 0, da projektleistungen gelöscht werden sollen
                If cmd6.ExecuteScalar() > 0 Then
                    Dim command5 As New SqlCommand()

                    strSql = "DELETE FROM mProjekteMitarbeiter Where ProjekteId = " & intProjekteId & " AND FirmaId = " & gFirma
                    Try
                        command5.Connection = sqlConnection1
                        command5.Transaction = tran
                        command5.CommandText = strSql
                        command5.ExecuteNonQuery()
                    Catch ex As SqlException
                        MsgBox("Fehler beim Löschen der " + gProjektBezeichnungEZ + "leistungen: " + ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "SIEMI")
                        tran.Rollback()
                        sqlConnection1.Close()
                        Exit Sub
                    End Try
                End If

                ' The project row is deleted last, after its child rows. Commit makes all three
                ' deletes final together; any SqlException rolls all of them back.
                strSql = "DELETE FROM mProjekte Where ProjekteId = " & intProjekteId & " AND FirmaId = " & gFirma

                Try
                    cmd.Connection = sqlConnection1
                    cmd.Transaction = tran
                    cmd.CommandText = strSql
                    cmd.ExecuteNonQuery()
                    tran.Commit()
                    ' cmd is reused below for the neighbour lookup, so its finished transaction is
                    ' detached first.
                    cmd.Transaction = Nothing
                Catch ex As SqlException
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "SIEMI")
                    tran.Rollback()
                    sqlConnection1.Close()
                    Exit Sub
                End Try
                ' The deleted project's fields are cleared. They stay empty if no other project
                ' exists for the firm.
                FelderNeu()

                'Ein Datensatz weiter lesen
                '..........................
                Try
                    ' The nearest smaller code is tried first; if there is none, the nearest
                    ' larger code is used. Example: with codes A, B, C, deleting B shows A, and
                    ' deleting A shows B.
                    strSql = "SELECT ProjekteCode From mProjekte Where FirmaId = @FirmaId AND ProjekteCode < @ProjekteCode order by ProjekteCode desc"

                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSql
                    cmd.Parameters.AddWithValue("@ProjekteCode", If(strCode, ""))
                    cmd.Parameters.AddWithValue("@FirmaId", gFirma)
                    readerDS = cmd.ExecuteReader()

                    If readerDS.HasRows Then
                        bolOK = False
                        While readerDS.Read()
                            strCode = readerDS.GetString(0)
                            bolOK = True
                            Exit While
                        End While

                        'Ausgabe Daten
                        If bolOK Then
                            DatenLesen(strCode)
                        End If

                    Else
                        ' The first reader must be closed before command2 can run a reader on the
                        ' same connection.
                        readerDS.Close()
                        'Vor diesen lesen
                        strSql = "SELECT ProjekteCode From mProjekte Where FirmaId = @FirmaId AND ProjekteCode > @ProjekteCode order by ProjekteCode"

                        Dim command2 As New SqlCommand

                        command2.Connection = sqlConnection1
                        command2.CommandText = strSql
                        command2.Parameters.AddWithValue("@ProjekteCode", If(strCode, ""))
                        command2.Parameters.AddWithValue("@FirmaId", gFirma)
                        readerDS = command2.ExecuteReader()
                        bolOK = False
                        ' The loop stops after the first row, which is the smallest code above the
                        ' deleted one.
                        While Not bolOK And readerDS.Read()
                            strCode = readerDS.GetString(0)
                            bolOK = True
                        End While

                        'Ausgabe Daten
                        If bolOK Then
                            DatenLesen(strCode)
                        End If
                    End If

                Catch ex As SqlException
                    MsgBox(ex.Message, vbCritical + vbOKOnly, "SIEMI")
                End Try

                sqlConnection1.Close()
                ' The page is locked again whether or not a neighbour was found.
                Seite1Sperren()

                Cursor.Current = Cursors.Default
            End If
        Else
            MsgBox(gProjektBezeichnungEZ & " nicht gefunden!", vbExclamation + vbOKOnly, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' One button for two steps. With the caption "Speichern" it saves: on success the page is
    ''' locked and strModeP is cleared; on failure the detail tab is shown so the input can be
    ''' corrected. Otherwise it starts a new entry.
    ''' </summary>
    Private Sub BtnNeu1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BtnNeu1.Click
        'Neuer Eintrag; speichern
        If (BtnNeu1.Text = "Speichern") Then
            If DatenSpeichern() Then
                Seite1Sperren()
                strModeP = ""
            Else
                TabControl1.SelectedTab = TabPage2
            End If
        Else

            'Neu
            '---
            strProjekteCodeAlt = TxtProCode.Text.Trim
            strProjekteCodeMut = ""
            intProjekteId = 0

            'Felder löschen
            '--------------
            FelderNeu()

            'Bei automatischer Projektnummer
            '-------------------------------
            If gProjektNrAktiv Then
                ' With automatic project numbers, a result of 0 or less leaves the number field
                ' empty.
                Dim intProjekteNeu = NeueProjektNummerBestimmen()
                If intProjekteNeu > 0 Then
                    TxtProNr.Text = intProjekteNeu
                Else
                    TxtProNr.Text = ""
                End If
            End If

            'Bei Option Projekt in einer firma gibt's nur eine Firma
            '-------------------------------------------------------
            If gAdressenIdProjekt > 0 Then
                intAdressenId = gAdressenIdProjekt
                LblAdresse.Text = AdressenLesen(intAdressenId, False, False, False, False)
            End If

            ' While strModeP is "Neu", navigation, delete and copy are disabled, and the two
            ' buttons act as save and cancel until the page is locked again.
            strModeP = "Neu"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
            BtnKopieren.Enabled = False
            ToolTip1.SetToolTip(BtnNeu1, gProjektBezeichnungEZ & " speichern")
            ToolTip1.SetToolTip(BtnClose1, "Erfassung abbrechen")
            TxtProCode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Resets every detail control to its start value. Numeric fields get a formatted zero from
    ''' FncSetFormatControl, the rate is "1", shipping method index 1, dates are empty and the
    ''' address id is 0.
    ''' </summary>
    Private Sub FelderNeu()
        'Bestandteil SUB
        'löschen
        'Membervariablen löschen
        bolChange = False
        TxtProCode.Text = ""
        TxtProNr.Text = ""
        TxtPersKonto.Text = "0"
        TxtFibu.Text = "0"
        TxtBemerkung1.Text = ""
        TxtBemerkung2.Text = ""
        TxtBemerkung3.Text = ""
        TxtBemerkung4.Text = ""
        TxtBemerkung5.Text = ""
        TxtBemerkung6.Text = ""
        TxtRapZusatz.Text = ""
        CmbMitarbeiter.Text = ""
        CmbAbteilung.Text = ""
        CmbAnsatz.Text = "1"
        TxtAnsatzBetrag.Text = FncSetFormatControl("0")
        TxtBudget.Text = FncSetFormatControl("0")
        TxtBudgetStd.Text = FncSetFormatControl("0")
        TxtLimite.Text = FncSetFormatControl("0")
        TxtLimiteStd.Text = FncSetFormatControl("0")
        CmbLeistungenGruppen.SelectedIndex = -1
        CmbWaehrung.Text = ""
        CmbVersandart.SelectedIndex = 1 ' Versandart = normal
        CbKeineMWST.Checked = False
        CbProjektGesperrt.Checked = False
        TxtRabattRechnungen.Text = FncSetFormatControl("0")
        TxtRabattLeistungen.Text = FncSetFormatControl("0")
        UmeDatEroeffnung.Value = Nothing
        UmeDatEnde.Value = Nothing
        intAdressenId = 0
        LblAdresse.Text = ""

        'List-Boxen leeren
        LbProjektGruppen.Items.Clear()
        LbProjektLeistungen.Items.Clear()
        LbProjektMitarbeiter.Items.Clear()

        bolChange = True

        'Feld löschen
        UmeUpdatedDate.Value = Nothing
        TxtUpdatedBy.Text = ""
        Me.Text = gProjektBezeichnungMZ & " bearbeiten"

    End Sub
    ''' <summary>
    ''' Expects the bound column order id, code, description. It does nothing when the grid has no
    ''' columns yet, for example before the first fill.
    ''' </summary>
    Private Sub FormatDataGridProjektGruppen()
        'Collection 'DataGrid' finalisieren
        '-----------------------------------
        Dim objGrid As DataGridView

        objGrid = DataGridProjektGruppen
        If Not DataGridProjektGruppen.ColumnCount <= 0 Then
            objGrid.Columns(0).Visible = False 'intProjektGruppenId
            objGrid.Columns(1).HeaderText = "Code"
            objGrid.Columns(1).Width = 80 'strCode
            objGrid.Columns(2).HeaderText = "Beschreibung"
            objGrid.Columns(2).Width = 400 'strBezeichnung
        End If

        objGrid = Nothing
    End Sub
    Private Sub DataGridProjektGruppen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not gSIEMIStation Then
            BtnChange2_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' A click on a column header stores that column and the next direction. The grid's current
    ''' order decides the direction: ascending becomes DESC, none or descending becomes ASC.
    ''' </summary>
    Private Sub DataGridProjektGruppen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim hti As DataGridView.HitTestInfo

        hti = DataGridProjektGruppen.HitTest(e.X, e.Y)

        If hti.Type = DataGridViewHitTestType.ColumnHeader Then
            'On hitting a column determine sortOrder and Expression
            intSortExpression2 = hti.ColumnIndex
            ' SortOrder 0 is SortOrder.None, meaning the grid is not sorted yet.
            If DataGridProjektGruppen.SortOrder = 0 Then
                strSortDirection2 = "ASC"
            ElseIf DataGridProjektGruppen.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                strSortDirection2 = "DESC"
            Else
                strSortDirection2 = "ASC"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the one-time grid setup, then rebuilds the SQL from SqlStringProjektGruppen, fills a
    ''' new DataTable, binds it and reports the row count.
    ''' </summary>
    Private Sub PopulateProjektGruppen()
        'Collection 'DataGrid' auffüllen
        '--------------------------------
        Dim da As SqlDataAdapter
        Dim sqlConnection1 As SqlConnection
        Dim RecCount As Integer
        Dim objTablePro As DataTable 'Dataset.Table

        ' bolFormatProjektGruppen keeps the grid from being added and sized more than once, and
        ' keeps the handlers from being attached twice, which would run each handler twice per
        ' event.
        If bolFormatProjektGruppen = False Then
            TabPage3.Select()
            TabPage3.Controls.Add(DataGridProjektGruppen)
            ' The grid is sized relative to LblCode2's position. Example: label at (10, 20) on a
            ' 600×400 page gives 580×330 at (10, 50).
            DataGridProjektGruppen.Width = TabPage3.Width - 2 * LblCode2.Location.X
            DataGridProjektGruppen.Height = TabPage3.Height - 2 * LblCode2.Location.Y - 30
            DataGridProjektGruppen.Location = New System.Drawing.Point(LblCode2.Location.X, LblCode2.Location.Y + 30)
            DataGridFormatieren(DataGridProjektGruppen)

            AddHandler DataGridProjektGruppen.DoubleClick, AddressOf DataGridProjektGruppen_DoubleClick
            AddHandler DataGridProjektGruppen.MouseDown, AddressOf DataGridProjektGruppen_MouseDown

            DataGridProjektGruppen.Show()
            ' First setup sorts by column 0 in ascending order.
            intSortExpression2 = 0
            strSortDirection2 = "ASC"
            bolFormatProjektGruppen = True
        End If

        ' The search code is run through FncText before the SQL is built.
        TxtSucheCode.Text = FncText(TxtSucheCode.Text)

        sqlConnection1 = New SqlConnection(myConnectionString)
        sqlConnection1.Open()
        SqlString = SqlStringProjektGruppen()

        da = New SqlDataAdapter()
        da = CreateSqlDataAdapter(sqlConnection1)
        da.SelectCommand.CommandText = SqlString
        da.SelectCommand.ExecuteReader() 'ADO.NET Stream
        da.SelectCommand.Connection.Close()
        'Zweiter Step
        'Simple two-step process to bind DataSet objects to DataGrids
        'First, transfer the resulting from SqlDataAdapter into a DataSet
        'Second, bind the DataGrid directly to the resulting DataSet
        objTablePro = New DataTable()
        ' The table uses the invariant culture for its comparisons and formatting instead of the
        ' user's culture.
        objTablePro.Locale = System.Globalization.CultureInfo.InvariantCulture
        'Fill DataSet with customer data
        'ADO.NET Manages connection automatically
        RecCount = da.Fill(objTablePro)
        ' Bound once filled: Mono's grid makes no columns for a table that gets them after binding.
        DataGridProjektGruppen.DataSource = objTablePro

        'Statuszeile
        '-----------
        If RecCount = 0 Then
            ' Status wording depends on the count: 0 gives "Keine Einträge gefunden", 1 gives "1
            ' Eintrag gefunden", 5 gives "5 Einträge gefunden".
            ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
        ElseIf RecCount > 1 Then
            ToolStripStatusLabel2.Text = RecCount & " Einträge gefunden"
        Else
            ToolStripStatusLabel2.Text = RecCount & " Eintrag gefunden"
        End If

        sqlConnection1.Close()
        ' Formatting runs after binding, when the columns that FormatDataGridProjektGruppen
        ' addresses by index exist.
        FormatDataGridProjektGruppen()

    End Sub
End Class
