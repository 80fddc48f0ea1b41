' Handles input on the user maintenance form. It checks user names and employee links for
' duplicates in mBenutzer, passes edits on the first page to Seite1Geaendert, selects field text
' on entry, checks the two combos when they are left, and sizes the status bar. A click on a
' DataGridStatus header copies one permission column into another status. It does this by deleting
' that status's mStatusFunktion2 rows for firm gFirma and inserting one row per grid line, then
' reloads the grid. Database steps open a SqlConnection from ModuleVariablen.myConnectionString
' and close it after the statement.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports System.Windows.Forms
Imports Infragistics.Win

Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The name is checked against the other users only when it differs from strBenutzerMut,
    ''' ignoring case and surrounding spaces. On a duplicate the focus goes back to the field. An
    ''' unchanged name is not queried, so re-saving a user's own name never shows the warning.
    ''' </summary>
    Private Sub TxtBenutzer_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        If strBenutzerMut.Trim.ToUpper <> TxtBenutzer.Text.Trim.ToUpper Then
            If TestObBenutzerVorhanden(TxtBenutzer.Text.Trim, intBenutzerId) = False Then
                TxtBenutzer.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when no other row in mBenutzer carries strBenutzer, and False after showing a
    ''' warning when one does. With intBenId above zero, that user's own row is excluded, so the
    ''' user being edited does not clash with itself. Zero or less checks every row, as for a new
    ''' user.
    ''' </summary>
    Private Function TestObBenutzerVorhanden(ByVal strBenutzer As String, ByVal intBenId As Integer) As Boolean
        Dim boolVorhanden As Boolean
        Dim sqlStr As String
        Dim myObject As Object

        boolVorhanden = True

        ' The match is exact on BenutzerName as the database collation compares it; the caller
        ' trims the text first.
        sqlStr = "SELECT BenutzerId, BenutzerName from mBenutzer where BenutzerName = @BenutzerName "
        Select Case intBenId
            Case Is > 0
                sqlStr = sqlStr & " AND BenutzerId <> @BenutzerId "
        End Select

        Dim cn As New SqlConnection
        Dim com As New SqlCommand
        cn.ConnectionString = ModuleVariablen.myConnectionString
        cn.Open()
        com.Connection = cn
        com.CommandText = sqlStr
        ' ExecuteScalar below reads the first column of the first row, so a match yields the
        ' BenutzerId of the conflicting user.
        com.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzer
        Select Case intBenId
            Case Is > 0
                com.Parameters.Add("@BenutzerId", SqlDbType.Int, 4, "BenutzerId").Value = intBenId
        End Select
        myObject = com.ExecuteScalar
        ' A BenutzerId above zero counts as an existing duplicate.
        If myObject > 0 Then
            ' Repaints the form before the modal message box appears.
            Me.Refresh()
            MsgBox("Benutzer bereits vorhanden!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SIEMI")
            cn.Close()
            boolVorhanden = False
        End If

        com.Dispose()
        cn.Close()
        cn.Dispose()

        TestObBenutzerVorhanden = boolVorhanden

    End Function

    ''' <summary>
    ''' Works like TestObBenutzerVorhanden, but on MitarbeiterId. It returns False with a warning
    ''' when employee intMitId is already linked to another user, and True otherwise. A positive
    ''' intBenId leaves that user's own row out of the search.
    ''' </summary>
    Private Function TestObKurzzVorhanden(ByVal intMitId As Integer, ByVal intBenId As Integer) As Boolean
        Dim boolVorhanden As Boolean
        Dim sqlStr As String
        Dim myObject As Object

        boolVorhanden = True

        sqlStr = "SELECT BenutzerId, MitarbeiterId from mBenutzer where MitarbeiterId = @MitarbeiterId "
        Select Case intBenId
            Case Is > 0
                sqlStr = sqlStr & " AND BenutzerId <> @BenutzerId "
        End Select

        Dim cn As New SqlConnection
        Dim com As New SqlCommand
        cn.ConnectionString = ModuleVariablen.myConnectionString
        cn.Open()
        com.Connection = cn
        com.CommandText = sqlStr
        com.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
        Select Case intBenId
            Case Is > 0
                com.Parameters.Add("@BenutzerId", SqlDbType.Int, 4, "BenutzerId").Value = intBenId
        End Select
        ' ExecuteScalar gives the BenutzerId of the first matching row; any id above zero is
        ' treated as a conflict.
        myObject = com.ExecuteScalar
        If myObject > 0 Then
            Me.Refresh()
            MsgBox("Mitarbeiter wird bereits für einen Benutzer verwendet!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SIEMI")
            cn.Close()
            boolVorhanden = False
        End If

        com.Dispose()
        cn.Close()
        cn.Dispose()

        TestObKurzzVorhanden = boolVorhanden

    End Function

    ''' <summary>
    ''' One handler reports every value change on the five first-page controls through
    ''' Seite1Geaendert.
    ''' </summary>
    Private Sub On_change(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles CmbKurzz.ValueChanged, CmbStatus.ValueChanged, TxtBenutzer.ValueChanged, _
                                    TxtPasswort.ValueChanged, TxtPasswortW.ValueChanged
        Call Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Calls PopulateDataGrid on every change of the name box, not only when it is left.
    ''' </summary>
    Private Sub TxtBenutzerName_ValueChanged(sender As Object, e As EventArgs) Handles TxtBenutzerName.ValueChanged
        Call PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' sender is late bound, so each listed control must expose SelectAll; entering one selects its
    ''' whole text for overtyping.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles TxtBenutzer.Enter, TxtPasswort.Enter, TxtPasswortW.Enter

        sender.SelectAll()
    End Sub

    ''' <summary>
    ''' A header click copies the permissions of one grid column into the status of the clicked
    ''' column, and only while BtnSave2 is disabled. Column index c maps to StatusId c - 2. Column 5
    ''' is StatusId 3 (User1) and takes its values from column 4 (Admin); for c above 5 the source
    ''' is column c - 1. Example: clicking column 7 asks "User2 für User3", deletes StatusId 5 and
    ''' refills it from column 6.
    ''' </summary>
    Private Sub DataGridStatus_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridStatus.MouseDown
        Dim hit As DataGridView.HitTestInfo
        hit = DataGridStatus.HitTest(e.X, e.Y)

        Dim cn As New SqlConnection
        Dim com As New SqlCommand
        If hit.Type = DataGridViewHitTestType.ColumnHeader And Not BtnSave2.Enabled Then
            Dim intSpalte As Integer = hit.ColumnIndex
            Dim intStatus As Integer
            Dim intRow1 As Integer
            Dim intMenu As Integer
            Dim intFlag As Integer
            Dim myCell As DataGridViewCell
            If intSpalte = 5 Then
                If MsgBox("Sollen die Einstellungen vom Admin für User1 übernommen werden?", _
                             MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

                    Cursor.Current = Cursors.AppStarting

                    ' Column 5 belongs to StatusId 3.
                    intStatus = 3
                    ' The target status's rows for the current firm are removed first, so the
                    ' inserts below replace the whole set rather than add to it. If the delete
                    ' fails, the handler leaves before any insert.
                    sqlString = "DELETE FROM mStatusFunktion2 Where StatusId = @StatusId1 AND FirmaId = @FirmaId1 "
                    Try
                        cn.ConnectionString = ModuleVariablen.myConnectionString
                        cn.Open()
                        com.Connection = cn
                        com.CommandText = sqlString
                        com.Parameters.Add("@StatusId1", SqlDbType.Int, 4, "StatusId").Value = intStatus
                        com.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        com.ExecuteNonQuery()
                        com.Dispose()
                        cn.Close()
                    Catch myerror As SqlException
                        MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                        Exit Sub
                    Finally
                        cn.Close()
                    End Try

                    ' One insert per grid row. Column 0 holds the MenuId and column 4 (Admin) the
                    ' flag. An empty MenuId cell is stored as menu 2, and rows with a MenuId of
                    ' zero or less are skipped.
                    For intRow1 = 0 To DataGridStatus.Rows.Count - 1
                        myCell = DataGridStatus.Item(0, intRow1)
                        If myCell.Value = Nothing Then
                            intMenu = 2
                        Else
                            intMenu = myCell.Value
                        End If

                        myCell = DataGridStatus.Item(4, intRow1)
                        ' A checked cell becomes StatusFlag "1", anything else "0", stored as a
                        ' one-character string.
                        If myCell.Value = True Then
                            intFlag = 1
                        Else
                            intFlag = 0
                        End If

                        If intMenu > 0 Then
                            sqlString = "Insert Into mStatusFunktion2 (StatusId,FirmaId,MenuId,StatusFlag)"
                            sqlString = sqlString & " Values (@StatusId,@FirmaId,@MenuId,@StatusFlag)"
                            ' The same SqlConnection object is reopened for each row and closed
                            ' after it. A fresh SqlCommand keeps the parameters of earlier rows
                            ' out of this statement.
                            cn.ConnectionString = ModuleVariablen.myConnectionString
                            cn.Open()
                            Try
                                com = New SqlCommand
                                com.Connection = cn
                                com.CommandText = sqlString
                                com.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = intStatus
                                com.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                com.Parameters.Add("@MenuId", SqlDbType.Int, 4, "StatusId").Value = intMenu
                                com.Parameters.Add("@StatusFlag", SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intFlag)
                                com.ExecuteNonQuery()
                                com.Dispose()
                            Catch myerror As SqlException
                                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                            End Try
                            cn.Close()
                        End If
                    Next

                    ' Reloads the grid from the database and locks the second page again.
                    Call PopulateStatusGrid()
                    Call Seite2Sperren()

                End If
            ElseIf intSpalte > 5 Then
                If MsgBox("Sollen die Einstellungen von User" & intSpalte - 5 & " für User" & intSpalte - 4 & " übernommen werden?", _
                             MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

                    Cursor.Current = Cursors.AppStarting

                    ' Example: column 6 gives StatusId 4, the status of User2, filled from column
                    ' 5.
                    intStatus = intSpalte - 2
                    sqlString = "DELETE FROM mStatusFunktion2 Where StatusId = @StatusId2Del AND FirmaId = @FirmaId2Del "
                    Try
                        cn.ConnectionString = ModuleVariablen.myConnectionString
                        cn.Open()
                        com.Connection = cn
                        com.CommandText = sqlString
                        com.Parameters.Add("@StatusId2Del", SqlDbType.Int, 4, "StatusId").Value = intStatus
                        com.Parameters.Add("@FirmaId2Del", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        com.ExecuteNonQuery()
                        com.Dispose()
                        cn.Close()
                    Catch myerror As SqlException
                        MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                        Exit Sub
                    Finally
                        cn.Close()
                    End Try

                    For intRow1 = 0 To DataGridStatus.Rows.Count - 1
                        myCell = DataGridStatus.Item(0, intRow1)
                        If myCell.Value = Nothing Then
                            intMenu = 2
                        Else
                            intMenu = myCell.Value
                        End If

                        ' The source is the column to the left of the clicked header.
                        myCell = DataGridStatus.Item(intSpalte - 1, intRow1)
                        If myCell.Value = True Then
                            intFlag = 1
                        Else
                            intFlag = 0
                        End If

                        If intMenu > 0 Then
                            sqlString = "Insert Into mStatusFunktion2 (StatusId,FirmaId,MenuId,StatusFlag)"
                            ' Parameter names carry the row index, e.g. @StatusId3 for row 3. Each
                            ' row has its own command, so the suffix only makes the names
                            ' distinct.
                            sqlString = sqlString & " Values (@StatusId" & intRow1 & ",@FirmaId" & intRow1 & ",@MenuId" & intRow1 & ",@StatusFlag" & intRow1 & ")"
                            cn.ConnectionString = ModuleVariablen.myConnectionString
                            cn.Open()
                            Try
                                com = New SqlCommand
                                com.Connection = cn
                                com.CommandText = sqlString
                                com.Parameters.Add("@StatusId" & intRow1, SqlDbType.Int, 4, "StatusId").Value = intStatus
                                com.Parameters.Add("@FirmaId" & intRow1, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                                com.Parameters.Add("@MenuId" & intRow1, SqlDbType.Int, 4, "StatusId").Value = intMenu
                                com.Parameters.Add("@StatusFlag" & intRow1, SqlDbType.VarChar, 1, "StatusFlag").Value = CStr(intFlag)
                                com.ExecuteNonQuery()
                                com.Dispose()
                            Catch myerror As SqlException
                                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                            End Try
                            cn.Close()
                        End If
                    Next

                    Call PopulateStatusGrid()
                    Call Seite2Sperren()
                End If
            End If
        End If
    End Sub

    Private Sub FrmBenutzer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Splits the status bar 1:4:1 across the form width, with the middle part 18 pixels
        ' narrower. Example: a width of 900 gives 150, 582 and 150.
        ToolStripStatusLabel1.Width = Me.Width / 6
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 6 * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6
    End Sub

    Private Sub TxtBenutzerName_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBenutzerName.AfterEnterEditMode, CmbKurzz.AfterEnterEditMode, _
                                                                                                                TxtBenutzer.AfterEnterEditMode, TxtPasswort.AfterEnterEditMode, TxtPasswortW.AfterEnterEditMode, CmbStatus.AfterEnterEditMode
        ' Selects the whole text as soon as a control enters edit mode, so typing replaces the old
        ' value.
        sender.selectall()
    End Sub

    ''' <summary>
    ''' An empty entry with items present warns and selects the first employee. Typed text that
    ''' matches no item (SelectedIndex below zero) only warns and keeps the text. A matched item has
    ''' its text reset to the item's DisplayText. With no items, an empty field is accepted
    ''' silently.
    ''' </summary>
    Private Sub CmbKurzz_Leave(sender As Object, e As EventArgs) Handles CmbKurzz.Leave
        If CmbKurzz.Text = "" Then
            If CmbKurzz.Items.Count > 0 Then
                MsgBox("Bitte Mitarbeiter wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbKurzz.SelectedIndex = 0
            End If
        Else
            If CmbKurzz.SelectedIndex < 0 Then
                MsgBox("Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbKurzz.Text = CmbKurzz.Items(CmbKurzz.SelectedIndex).DisplayText
                CmbKurzz.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rules as CmbKurzz_Leave to the status combo, warning with status texts
    ''' instead.
    ''' </summary>
    Private Sub CmbStatus_Leave(sender As Object, e As EventArgs) Handles CmbStatus.Leave
        If CmbStatus.Text = "" Then
            If CmbStatus.Items.Count > 0 Then
                MsgBox("Bitte Status wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbStatus.SelectedIndex = 0
            End If
        Else
            If CmbStatus.SelectedIndex < 0 Then
                MsgBox("Status nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbStatus.Text = CmbStatus.Items(CmbStatus.SelectedIndex).DisplayText
                CmbStatus.Refresh()
            End If
        End If
    End Sub

End Class
