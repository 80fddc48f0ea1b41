' Deletes employees from the master-data form together with their dependent rows, and also handles
' the form's grid layout, its locked-employee display and how its editors select text. Deletion
' takes the short code from the grid or the text box and stores its id in the class field
' intMitarbeiterId. It then runs blocking checks and dependent deletes on one SqlTransaction,
' which commits only after the employee row itself is removed. Afterwards the form shows the
' neighbouring employee by short code, reloads the grid and locks the fields. BtnDel_Click runs
' the same deletion from the list tab by setting strTabWoher around the call.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports branevo.SIEMI2023.Common


Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Confirms with the user, then deletes the employee, either removing or refusing on each kind
    ''' of dependent data. Afterwards it moves the form to an adjacent employee. Every refusal or
    ''' error shows a message and ends the method early.
    ''' </summary>
    Private Sub BtnDelete1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete1.Click

        Dim intZeileDerMarkierung, intAnzRows As Integer
        Dim strSQl1, strSQl As String
        Dim strKurzz, strBenutzerName As String
        Dim sqlConnection1 As SqlConnection
        Dim cmd, cmd1 As SqlCommand
        Dim rdr As SqlDataReader
        Dim bolLeseOk As Boolean

        ' strTabWoher decides where the short code comes from. "Seite1" means the list grid, and
        ' any other value means the detail text box.
        If strTabWoher = "Seite1" Then
            intAnzRows = DataGridMitarbeiter.BindingContext(DataGridMitarbeiter.DataSource, DataGridMitarbeiter.DataMember).Count
            ' With no selection or no active row, intZeileDerMarkierung keeps its default 0. A
            ' non-empty grid therefore still takes the grid branch below.
            If DataGridMitarbeiter.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridMitarbeiter.ActiveRow) Then
                intZeileDerMarkierung = DataGridMitarbeiter.ActiveRow.Index
            End If

            If intZeileDerMarkierung >= 0 And intZeileDerMarkierung < intAnzRows Then
                strKurzz = DataGridMitarbeiter.DisplayLayout.Rows(gIntRow).Cells(2).Value 'Kurzzeichen
            Else
                strKurzz = TxtKurzzeichen.Text.Trim
            End If
        Else
            strKurzz = TxtKurzzeichen.Text.Trim
        End If

        'MitarbeiterId lesen
        intMitarbeiterId = MitarbeiterIdLesen(strKurzz)
        ' The id is written to the class-level field, not a local, so other methods of the form
        ' see the employee being deleted. A value of 0 or less is treated as "not found".
        If intMitarbeiterId > 0 Then
            If MsgBox("Soll der Mitarbeiter '" & strKurzz & "' definitiv gelöscht werden?", vbYesNo) = vbYes Then
                'Cursor auf Sanduhr setzen
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

                'Prüfen ob Mitarbeiter in den Rapporten verwendet ist
                'Mitarbeiterzeiten sind egal, diese werden mitgelöscht,
                'die Userid wird in Kopfdaten neu geführt und der Name des anderen Benutzters eingesetzt
                strSQl = "SELECT RapporteId, MitarbeiterId from mRapporte where MitarbeiterId  = @MitarbeiterId1 "

                ' One connection and one transaction serve all the checks and deletes below. The
                ' id lookup and the user lookup are done before this connection is opened.
                sqlConnection1 = New SqlConnection()
                cmd = New SqlCommand()
                cmd1 = New SqlCommand()
                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()
                ' Every delete below waits in this transaction until the employee is deleted; each
                ' refusal closes the connection, which rolls back what was deleted before it.
                Dim myTrans As SqlTransaction = sqlConnection1.BeginTransaction()

                ' cmd1 keeps this transaction and connection for the later existence checks,
                ' because only CommandText and parameters are added after this.
                cmd1.Connection = sqlConnection1
                cmd1.Transaction = myTrans
                cmd1.CommandText = strSQl
                cmd1.Parameters.Add("@MitarbeiterId1", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                ' ExecuteScalar returns the first column of the first row, here a RapporteId. Any
                ' report row that references the employee therefore blocks the deletion. When no
                ' row matches, the comparison is false and the checks continue.
                If cmd1.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox("Mitarbeiter wird in den Rapporten noch verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation)
                    sqlConnection1.Close()
                    sqlConnection1.Dispose()
                    Exit Sub
                End If
                cmd1.Dispose()

                'Prüfen ob Mitarbeiter als Benutzer verwendet wird
                strBenutzerName = LesenBenutzerMitarbeiter(intMitarbeiterId)
                ' An empty or blank user name means the employee is not tied to a user, and this
                ' whole block is skipped.
                If strBenutzerName.Trim.Length > 0 Then
                    Me.Refresh()
                    ' The user named "Admin" is never offered for deletion. Its employee stays,
                    ' and nothing has been deleted at this point.
                    If strBenutzerName = "Admin" Then
                        MsgBox("Mitarbeiter wird als Benutzer 'Administrator' verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation)
                        sqlConnection1.Close()
                        sqlConnection1.Dispose()
                        Exit Sub
                    End If
                    ' The user row is deleted here, before the project and login checks run; a
                    ' later refusal rolls it back with the transaction, so the user stays.
                    If MsgBox("Mitarbeiter wird für Benutzer '" & strBenutzerName & "' noch verwendet! Soll auch der Benutzer '" & strBenutzerName & "' gelöscht werden?", vbYesNo) = vbYes Then

                        Dim cmdDelLogin As New SqlCommand

                        strSQl1 = "DELETE FROM mBenutzer Where BenutzerName = @BenutzerName "
                        Try
                            cmdDelLogin.Connection = sqlConnection1
                            cmdDelLogin.Transaction = myTrans
                            cmdDelLogin.CommandText = strSQl1
                            cmdDelLogin.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzerName
                            cmdDelLogin.ExecuteNonQuery()
                            cmdDelLogin.Dispose()
                        Catch objExc As Exception
                            MsgBox("Fehler beim Löschen des Benutzers: " & objExc.Message, MsgBoxStyle.Exclamation)
                            sqlConnection1.Close()
                            sqlConnection1.Dispose()
                            Exit Sub
                        End Try

                    Else
                        ' Declining to delete the linked user cancels the entire employee
                        ' deletion.
                        sqlConnection1.Close()
                        sqlConnection1.Dispose()
                        Exit Sub
                    End If
                End If

                'Prüfen ob Mitarbeiter in den Projekten als Verantwortlicher verwendet ist
                strSQl = "SELECT ProjekteId,Zustaendig from mProjekte where Zustaendig  = @Zustaendig1 AND FirmaId = @FirmaId1 "

                ' This check is limited to the current firm gFirma, so projects of other firms
                ' with the same id value do not block the deletion.
                cmd1.Connection = sqlConnection1
                cmd1.CommandText = strSQl
                cmd1.Parameters.Add("@Zustaendig1", SqlDbType.Int, 4, "Zustaendig").Value = intMitarbeiterId
                cmd1.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If cmd1.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox("Mitarbeiter wird in Projekte noch verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation)
                    sqlConnection1.Close()
                    sqlConnection1.Dispose()
                    Exit Sub
                End If
                cmd1.Dispose()

                'Prüfen ob Mitarbeiter im Login verwendet wird
                strSQl = "SELECT MitarbeiterId from mLogin where MitarbeiterId  = @MitarbeiterId2 AND FirmaId = @FirmaId2 "

                ' Any login row for this employee in the current firm blocks the deletion. This
                ' runs after the user row may already have been deleted, so that delete is undone
                ' when the connection is closed here.
                cmd1.Connection = sqlConnection1
                cmd1.CommandText = strSQl
                cmd1.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd1.Parameters.Add("@MitarbeiterId2", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                If cmd1.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox("Mitarbeiter ist noch im System (Login) und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation)
                    sqlConnection1.Close()
                    sqlConnection1.Dispose()
                    Exit Sub
                End If
                cmd1.Dispose()

                'Prüfen ob Mitarbeiter in der Tabelle mMitarbeiterSollIst gespeichert ist
                strSQl = "SELECT MitarbeiterId from mMitarbeiterSollIst where MitarbeiterId  = @MitarbeiterId3 "

                ' The existence check looks at all firms, while the delete below removes only the
                ' rows of gFirma.
                cmd1.Connection = sqlConnection1
                cmd1.CommandText = strSQl
                cmd1.Parameters.Add("@MitarbeiterId3", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                ' Target times are removed without asking and before the report-time question;
                ' answering no there rolls their delete back with the employee's.
                If cmd1.ExecuteScalar() > 0 Then
                    'Sollzeiten vorhanden
                    Dim cmdDelSollIst As New SqlCommand

                    strSQl1 = "DELETE FROM mMitarbeiterSollIst Where MitarbeiterId = @MitarbeiterId4 AND FirmaId = @FirmaId4 "
                    Try
                        cmdDelSollIst.Connection = sqlConnection1
                        cmdDelSollIst.Transaction = myTrans
                        cmdDelSollIst.CommandText = strSQl1
                        cmdDelSollIst.Parameters.Add("@MitarbeiterId4", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                        cmdDelSollIst.Parameters.Add("@FirmaId4", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        cmdDelSollIst.ExecuteNonQuery()
                        cmdDelSollIst.Dispose()
                    Catch objExc As Exception
                        MsgBox("Fehler beim Löschen der Sollzeiten des Mitarbeiters: " & objExc.Message, MsgBoxStyle.Exclamation)
                        sqlConnection1.Close()
                        sqlConnection1.Dispose()
                        Exit Sub
                    End Try
                End If
                cmd1.Dispose()

                ' Report time rows are not blocking in themselves. The user is warned and then
                ' asked whether to delete them all. Answering no aborts the deletion.
                strSQl = "SELECT RapporteZeitId, MitarbeiterId from mRapporteZeit where MitarbeiterId  = @MitarbeiterId7 "

                cmd1.Connection = sqlConnection1
                cmd1.CommandText = strSQl
                cmd1.Parameters.Add("@MitarbeiterId7", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                If cmd1.ExecuteScalar() > 0 Then
                    Me.Refresh()
                    MsgBox("Der Mitarbeiter hat noch Rapportzeiten erfasst!", MsgBoxStyle.Exclamation)
                    If MsgBox("Sollen die Rapportzeiten des Mitarbeiters '" & strKurzz & "' definitiv gelöscht werden?", vbYesNo) = vbYes Then
                        Dim cmdDelRapZeit As New SqlCommand

                        ' Deletes every report time of the employee regardless of firm, unlike the
                        ' target-time delete above.
                        strSQl1 = "DELETE FROM mRapporteZeit Where MitarbeiterId = @MitarbeiterId5 "
                        Try
                            cmdDelRapZeit.Connection = sqlConnection1
                            cmdDelRapZeit.Transaction = myTrans
                            cmdDelRapZeit.CommandText = strSQl1
                            cmdDelRapZeit.Parameters.Add("@MitarbeiterId5", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                            cmdDelRapZeit.ExecuteNonQuery()
                            cmdDelRapZeit.Dispose()
                        Catch objExc As Exception
                            MsgBox("Fehler beim Löschen der Rapportzeiten des Mitarbeiters: " & objExc.Message, MsgBoxStyle.Exclamation)
                            sqlConnection1.Close()
                            sqlConnection1.Dispose()
                            Exit Sub
                        End Try
                    Else
                        sqlConnection1.Close()
                        sqlConnection1.Dispose()
                        Exit Sub
                    End If
                    cmd1.Dispose()
                End If

                'Mitarbeiter löschen
                strSQl1 = "DELETE FROM mMitarbeiter Where MitarbeiterId = @MitarbeiterId6 AND FirmaId = @FirmaId6 "
                ' The employee row is deleted, and only then is the transaction committed. This
                ' Commit is the only one in the method, so everything deleted earlier becomes
                ' permanent at the same moment.
                Try
                    cmd.Connection = sqlConnection1
                    cmd.Transaction = myTrans
                    cmd.CommandText = strSQl1
                    cmd.Parameters.Add("@MitarbeiterId6", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    cmd.Parameters.Add("@FirmaId6", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmd.ExecuteNonQuery()
                    myTrans.Commit()
                    cmd.Dispose()
                Catch objExc As DataException
                    MsgBox(objExc.Message, MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    sqlConnection1.Dispose()
                    Exit Sub
                Catch objSqlExc As SqlException
                    MsgBox(objSqlExc.Message, MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    sqlConnection1.Dispose()
                    Exit Sub
                End Try

                'Mitarbeiterfelder leeren
                FelderNeu()

                ' Finds the employee whose short code sorts directly before the deleted one in the
                ' current firm. If there is none, it takes the one directly after. Example:
                ' deleting "MUE" with "ABC" and "ZZZ" present shows "ABC". Deleting "ABC" with
                ' only "MUE" present shows "MUE".
                Try
                    'Letztes nicht leeres Element lesen
                    strSQl1 = "SELECT Kurzzeichen From mMitarbeiter Where FirmaId = @FirmaId7 AND Kurzzeichen < @Kurzzeichen order by Kurzzeichen desc"
                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSQl1
                    cmd.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                    cmd.Parameters.Add("@FirmaId7", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    rdr = cmd.ExecuteReader()
                    If rdr.HasRows Then
                        'Daten des neuen Mitarbeiters lesen
                        bolLeseOk = False
                        ' Only the first row is read. Because of the descending order, that row is
                        ' the nearest smaller short code.
                        While rdr.Read = True
                            strKurzz = rdr.GetString(0)
                            bolLeseOk = True
                            Exit While
                        End While
                        If bolLeseOk Then
                            'Daten lesen
                            DatenLesen(strKurzz)
                        End If
                        cmd.Dispose()
                    Else
                        ' The first reader is closed here so the same connection can run the
                        ' second query.
                        rdr.Close()
                        Dim cmdKurz As New SqlCommand

                        'Ersten nicht leeren Datensatz lesen
                        strSQl1 = "SELECT Kurzzeichen From mMitarbeiter Where FirmaId = @FirmaId8 AND Kurzzeichen > @Kurzzeichen2 order by Kurzzeichen"
                        cmdKurz.Connection = sqlConnection1
                        cmdKurz.CommandText = strSQl1
                        cmdKurz.Parameters.Add("@Kurzzeichen2", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                        cmdKurz.Parameters.Add("@FirmaId8", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        rdr = cmdKurz.ExecuteReader()
                        'Kurzzeichen des neuen Mitarbeiters lesen
                        bolLeseOk = False
                        ' The bolLeseOk condition stops the loop after the first row. In the
                        ' ascending order, that is the nearest larger short code.
                        Do While bolLeseOk = False And rdr.Read = True
                            strKurzz = rdr.GetString(0)
                            bolLeseOk = True
                        Loop
                        If bolLeseOk Then
                            'Daten lesen
                            DatenLesen(strKurzz)
                        End If
                        cmdKurz.Dispose()
                    End If
                    'Grid populieren
                    PopulateDataGrid()
                    'Mitarbeiter markieren
                    ZeileMarkierenMitarbeiter(strKurzz)

                Catch objMyExc As DataException
                    MsgBox(objMyExc.Message, MsgBoxStyle.Critical)
                End Try
                sqlConnection1.Close()
                sqlConnection1.Dispose()

                'Alle Felder Sperren
                Seite1Sperren()

            End If
        Else
            MsgBox("Mitarbeiter nicht vorhanden!", MsgBoxStyle.Exclamation)

        End If

    End Sub


    ''' <summary>
    ''' Switches to the detail tab first, so the new-employee handler works on the page it fills.
    ''' </summary>
    Private Sub BtnNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNeu.Click

        TabControl1.SelectedTab = TabPage2

        BtnNeu1_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Deletes the employee selected in the list tab, then selects the row above its old position.
    ''' Example: deleting the row at index 5 selects index 4 after the reload. Deleting index 0, or
    ''' deleting with no active row, leaves nothing selected.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim intZeileDerMarkierung As Integer

        If DataGridMitarbeiter.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridMitarbeiter.ActiveRow) Then
            intZeileDerMarkierung = DataGridMitarbeiter.ActiveRow.Index
        End If

        ' The handler reads strTabWoher, so it is set to "Seite1" to make it take the short code
        ' from the grid. Afterwards it is set back to "Seite2".
        strTabWoher = "Seite1"
        BtnDelete1_Click(sender, e)

        strTabWoher = "Seite2"
        'Grid populieren
        PopulateDataGrid()
        ' The row above is chosen because the old index may no longer exist after the reload, for
        ' example when the last row was deleted.
        If intZeileDerMarkierung - 1 >= 0 Then
            'Die neue Row selektieren 
            DataGridMitarbeiter.Rows(intZeileDerMarkierung - 1).Selected = True
            DataGridMitarbeiter.ActiveRowScrollRegion.ScrollRowIntoView(DataGridMitarbeiter.Rows(intZeileDerMarkierung - 1))
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the short code is free and False when another employee already uses it. A
    ''' duplicate also shows a message. The query has no FirmaId condition, so a match in any firm
    ''' counts.
    ''' </summary>
    Private Function TestObMitarbeiterVorhanden(strKurzz As String, intMitId As Integer) As Boolean
        Dim strSQl As String
        Dim bolErgeb As Boolean
        Dim sqlConnection1 As SqlConnection
        Dim cmd As SqlCommand

        bolErgeb = True
        strSQl = "SELECT MitarbeiterId, Kurzzeichen from mMitarbeiter where Kurzzeichen = @Kurzzeichen1 "
        ' An id greater than 0 means an existing employee is being edited. Its own row is excluded
        ' so that keeping its short code unchanged is not reported as a duplicate. With 0, a new
        ' employee is checked against all rows.
        If intMitId > 0 Then
            strSQl = strSQl & " AND MitarbeiterId <> @MitarbeiterId1 "
        End If

        sqlConnection1 = New SqlConnection()
        cmd = New SqlCommand()
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        cmd.Connection = sqlConnection1
        cmd.CommandText = strSQl
        cmd.Parameters.Add("@Kurzzeichen1", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
        If intMitId > 0 Then
            cmd.Parameters.Add("@MitarbeiterId1", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
        End If
        ' The first column is a MitarbeiterId. Any matching row with an id above 0 makes the code
        ' taken.
        If cmd.ExecuteScalar() > 0 Then
            Me.Refresh()
            MsgBox("Kurzzeichen bereits vorhanden!", MsgBoxStyle.Information)
            sqlConnection1.Close()
            bolErgeb = False
        End If
        cmd.Dispose()
        sqlConnection1.Close()
        sqlConnection1.Dispose()

        Return bolErgeb

    End Function

    ''' <summary>
    ''' Loading data programmatically also changes Checked. The Focused test makes only a user's
    ''' click mark page 1 as changed, while the colours and caption are updated in both cases.
    ''' </summary>
    Private Sub CbMitarbeiterGesperrt_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitarbeiterGesperrt.CheckedChanged

        If CbMitarbeiterGesperrt.Focused Then
            Seite1Geaendert()
        End If

        If CbMitarbeiterGesperrt.Checked Then
            CbMitarbeiterGesperrt.Text = "Mitarbeiter gesperrt"
            ' The colour arrays hold four components in the order FromArgb expects: alpha, red,
            ' green, blue. The short-code box and the checkbox are tinted together so a locked
            ' employee stands out.
            TxtKurzzeichen.BackColor = FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
            CbMitarbeiterGesperrt.BackColor = FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        Else
            CbMitarbeiterGesperrt.Text = "Mitarbeiter sperren"
            TxtKurzzeichen.BackColor = FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
            CbMitarbeiterGesperrt.BackColor = FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        End If

    End Sub

    ''' <summary>
    ''' The grids and status labels depend on the form size, so they are recalculated on every
    ''' resize.
    ''' </summary>
    Private Sub FrmMitarbeiter_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        GitterFormatieren()
    End Sub

    ''' <summary>
    ''' bolChange keeps the grid from reloading while the form sets this checkbox programmatically.
    ''' A user change reloads the list and tints the box while it is checked.
    ''' </summary>
    Private Sub CbMitGesp_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitGesp.CheckedChanged

        If bolChange Then
            'Grid populieren
            PopulateDataGrid()
            If CbMitGesp.Checked Then
                'Zeile als markiert anzeigen
                CbMitGesp.BackColor = FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
            Else
                'Markierung löschen
                CbMitGesp.BackColor = LblKurzz.BackColor
            End If
        End If

    End Sub

    ''' <summary>
    ''' The globals gWoher and gUeKurzz are set before the report form is created and shown. They
    ''' carry this form's name and the current short code to it.
    ''' </summary>
    Private Sub BtnDrucken_Click(sender As Object, e As EventArgs) Handles BtnDrucken.Click

        'Cursor auf Sanduhr setzen
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

        gWoher = Me.Name
        gUeKurzz = TxtKurzzeichen.Text

        Dim NewMDIChild As branevo.SIEMI2023.Auswertungen.FrmAusRapMit1 = New branevo.SIEMI2023.Auswertungen.FrmAusRapMit1
        'Ausdrucken des Mitarbeiterrapports
        ' Set the Parent Form of the Child window.
        NewMDIChild.MdiParent = Me.MdiParent

        NewMDIChild.Show()

        'Cursor auf Normal setzen
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' One handler for all page-1 editors. A value change counts as an edit only while bolChange is
    ''' set, so filling the fields from the database does not mark the page as changed.
    ''' </summary>
    Private Sub On_valuechanged(sender As Object, e As EventArgs) _
        Handles _
            TxtKurzzeichen.ValueChanged, TxtBemerkung1.ValueChanged, UneStundenAnsatz1.ValueChanged, UneStundenAnsatz2.ValueChanged,
            UneStundenAnsatz3.ValueChanged, UneStundenAnsatz4.ValueChanged, UneStundenAnsatz5.ValueChanged, UneStundenAnsatz6.ValueChanged, UneStundenAnsatz7.ValueChanged,
            UneStundenAnsatz8.ValueChanged, UmeEinDat.ValueChanged, UmeAusDat.ValueChanged, UnePersonalnummer.ValueChanged, TxtBemerkung2.ValueChanged, TxtBemerkung3.ValueChanged,
            TxtBemerkung4.ValueChanged, TxtFunktion.ValueChanged, CmbAbteilung.ValueChanged, UmeDatumVisum1.ValueChanged

        If bolChange Then
            Seite1Geaendert()
        End If
    End Sub

    ''' <summary>
    ''' Each grid is sized from the position of a label on its tab, leaving that offset as a margin.
    ''' Example: TabPage1 is 800 by 600 and LblKurzz is at (10, 12). DataGridMitarbeiter then
    ''' becomes 780 by 546 at (10, 42), which is 30 pixels below the label.
    ''' </summary>
    Public Sub GitterFormatieren()

        'Das Datagrid punkto Width und Position anpassen
        DataGridMitarbeiter.Width = TabPage1.Width - LblKurzz.Location.X * 2
        DataGridMitarbeiter.Height = TabPage1.Height - LblKurzz.Location.Y * 2 - 30
        DataGridMitarbeiter.Location = New Point(LblKurzz.Location.X, LblKurzz.Location.Y + 30)

        'Das Datagrid punkto Width und Position anpassen
        DataGridSollIst.Width = TxtBemerkung1.Width + TxtBemerkung1.Location.X
        ' The soll/ist grid is as wide as the right edge of TxtBemerkung1 and starts at the height
        ' of LblSollZeiten.
        DataGridSollIst.Height = TabPage2.Height - BtnNeuSI.Location.Y - 40
        DataGridSollIst.Location = New Point(BtnNeuSI.Location.X, LblSollZeiten.Location.Y)

        'Das Datagrid punkto Width und Position anpassen
        DataGridSollZeit.Width = TabPage3.Width - LblCode2.Location.X * 2
        DataGridSollZeit.Height = TabPage3.Height - LblCode2.Location.Y * 2 - 30
        DataGridSollZeit.Location = New Point(LblCode2.Location.X, LblCode2.Location.Y + 30)

        'Die Status-Leiste
        ToolStripStatusLabel1.Width = Width / 6
        ToolStripStatusLabel2.Width = Math.Round(Width / 6 * 4) - 18
        ToolStripStatusLabel3.Width = Width / 6

        Refresh()

    End Sub

    Private Sub Betrag_MouseClick(sender As Object, e As MouseEventArgs) _
        Handles UneStundenAnsatz1.MouseClick, UneStundenAnsatz2.MouseClick, UneStundenAnsatz3.MouseClick, UneStundenAnsatz4.MouseClick, _
            UneStundenAnsatz5.MouseClick, UneStundenAnsatz6.MouseClick, UneStundenAnsatz7.MouseClick, UneStundenAnsatz8.MouseClick

        TextMarkieren(sender)

    End Sub

    ''' <summary>
    ''' Selects all digits of a numeric editor only when it is clicked as a different field than the
    ''' one recorded in intLastField. Further clicks in the same field leave the caret where the
    ''' user put it.
    ''' </summary>
    Private Sub TextMarkieren(sender As Object)

        If intLastField <> sender.tabindex Then
            If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
                Dim numericEdit As Infragistics.Win.UltraWinEditors.UltraNumericEditor = sender
                If numericEdit IsNot Nothing Then
                    numericEdit.Editor.SelectionStart = 0
                    numericEdit.Editor.SelectionLength = numericEdit.Editor.TextLength
                End If
            End If
            ' The tab index is recorded even for non-numeric senders, so the next click compares
            ' against this field.
            intLastField = sender.tabindex
        End If

    End Sub


    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles UneStundenAnsatz1.AfterEnterEditMode, UneStundenAnsatz2.AfterEnterEditMode, UneStundenAnsatz3.AfterEnterEditMode, _
        UneStundenAnsatz4.AfterEnterEditMode, UneStundenAnsatz5.AfterEnterEditMode, UneStundenAnsatz6.AfterEnterEditMode, UneStundenAnsatz7.AfterEnterEditMode, _
        UneStundenAnsatz8.AfterEnterEditMode, TxtCode.AfterEnterEditMode, TxtKurzzeichen.AfterEnterEditMode, TxtSucheKurzz.AfterEnterEditMode, TxtBemerkung1.AfterEnterEditMode, _
        TxtBemerkung2.AfterEnterEditMode, TxtBemerkung3.AfterEnterEditMode, TxtBemerkung4.AfterEnterEditMode, TxtFunktion.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, UnePersonalnummer.AfterEnterEditMode

        ' Late-bound call. Every control listed in Handles must have a SelectAll method.
        sender.selectall()

    End Sub

    ''' <summary>
    ''' Records the tab index of the field being left. TextMarkieren compares against it on the next
    ''' click.
    ''' </summary>
    Private Sub On_leave(sender As Object, e As EventArgs) Handles TxtKurzzeichen.Leave, TxtBemerkung1.Leave, TxtBemerkung2.Leave, TxtBemerkung3.Leave, _
                                                                   TxtBemerkung4.Leave, TxtFunktion.Leave, CmbAbteilung.Leave, UnePersonalnummer.Leave

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Entering the date editor selects its first two-character segment.
    ''' </summary>
    Private Sub UmeEinDat_Enter(sender As Object, e As EventArgs) Handles UmeEinDat.Enter

        UmeEinDat.SelectionStart = 0
        UmeEinDat.SelectionLength = 2

    End Sub

    ''' <summary>
    ''' Any value that is not a valid date is cleared, so partially typed dates are not kept.
    ''' </summary>
    Private Sub UmeEinDat_Leave(sender As Object, e As EventArgs) Handles UmeEinDat.Leave
        If Not IsDate(UmeEinDat.Value) Then
            UmeEinDat.Value = Nothing
        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Moves the selection between three segments of the date mask: two characters at 0, two at 3
    ''' and four at 6. Left at the start wraps to the last segment, and Right at position 10 wraps
    ''' to the first.
    ''' </summary>
    Private Sub UmeEinDat_KeyUp(sender As Object, e As KeyEventArgs) Handles UmeEinDat.KeyUp

        If e.KeyCode = Keys.Left Then
            If UmeEinDat.SelectionStart = 0 Then
                UmeEinDat.SelectionStart = 6
                UmeEinDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If UmeEinDat.SelectionStart = 10 Then
                UmeEinDat.SelectionStart = 0
                UmeEinDat.SelectionLength = 2

            ElseIf UmeEinDat.SelectionStart = 3 Then
                UmeEinDat.SelectionLength = 2

            ElseIf UmeEinDat.SelectionStart = 6 Then
                UmeEinDat.SelectionLength = 4
            End If
        Else

            ' While typing, a caret at 2 or 5 means a segment was just filled, and the next
            ' segment is selected. This only happens if the segment's first character is a digit.
            ' Example: typing "12" leaves the caret at 2, and the month segment is selected.
            If UmeEinDat.SelectionStart = 0 Then
                UmeEinDat.SelectionLength = 2
            ElseIf UmeEinDat.SelectionStart = 2 Then
                If IsNumeric(Mid(UmeEinDat.Text, 1, 1)) Then
                    UmeEinDat.SelectionStart = 3
                    UmeEinDat.SelectionLength = 2
                End If
            ElseIf UmeEinDat.SelectionStart = 3 Then
                UmeEinDat.SelectionLength = 2
            ElseIf UmeEinDat.SelectionStart = 5 Then
                If IsNumeric(Mid(UmeEinDat.Text, 4, 1)) Then
                    UmeEinDat.SelectionStart = 6
                    UmeEinDat.SelectionLength = 4
                End If
            ElseIf UmeEinDat.SelectionStart = 6 Then
                UmeEinDat.SelectionStart = 6
                UmeEinDat.SelectionLength = 4
            End If
        End If

    End Sub

End Class
