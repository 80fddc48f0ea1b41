' Edits one currency record, made of a code and a factor, in table mWaehrung for the current firm
' gFirma. A caller sets strSuche and calls DatenLesen to load an existing record, which stores its
' id in intWaehrungId. If that id stays zero, the save button inserts a new record instead of
' updating. BtnSpeichern_Click validates the input, rejects a code that already exists in the
' firm, then updates or inserts and sets DialogResult. The remaining handlers select the editor's
' text when a field is entered or first clicked, using intLastField.
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common

Public Class FrmWaehrung
    ''' <summary>
    ''' Currency code looked up by DatenLesen; the caller sets it before that call, and Nothing is
    ''' sent as an empty string.
    ''' </summary>
    Public strSuche As String
    ''' <summary>
    ''' Id of the loaded record; 0 means no record is loaded, which makes saving take the insert
    ''' path.
    ''' </summary>
    Dim intWaehrungId As Integer
    ''' <summary>
    ''' TabIndex of the editor last left or clicked, so a mouse click selects all text only on the
    ''' first click into a field.
    ''' </summary>
    Dim intLastField As Integer


    Private Sub FrmWaehrung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The four shared colour values go to FromArgb in alpha, red, green, blue order.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    End Sub
    ''' <summary>
    ''' Loads the record whose Code equals strSuche for firm gFirma into the editors. If several
    ''' rows match, the last one read wins. If none match, intWaehrungId and the editors keep their
    ''' previous values.
    ''' </summary>
    Public Sub DatenLesen()
        Dim SQL As String
        SQL = "SELECT WaehrungId, Code, Faktor, WaehrungFlag "
        SQL = SQL & " FROM mWaehrung WHERE Code = @Code"
        SQL = SQL & " AND FirmaId = " & gFirma

        Dim sqlConnection1 As New SqlClient.SqlConnection
        Dim SQLCommand1 As New SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        With SQLCommand1
            .Connection = sqlConnection1
            .CommandText = SQL
            ' Code is passed as a parameter, while FirmaId is concatenated straight from gFirma.
            .Parameters.AddWithValue("@Code", If(strSuche, ""))
        End With
        rdr = SQLCommand1.ExecuteReader

        Try

            Do While rdr.Read()
                ' A null id falls back to 0, which later sends saving down the insert path.
                If rdr.IsDBNull(0) Then
                    intWaehrungId = 0
                Else
                    intWaehrungId = rdr.GetInt32(0)
                End If
                If rdr.IsDBNull(1) Then
                    TxtCode.Text = ""
                Else
                    TxtCode.Text = rdr.GetString(1)
                End If
                If rdr.IsDBNull(2) Then
                    UneFaktor.Value = 0
                Else
                    ' GetValue hands the database value to the numeric editor unchanged.
                    UneFaktor.Value = rdr.GetValue(2)
                End If

            Loop
            rdr.Close()
        Catch e As Exception
            ' Read errors are shown to the user rather than rethrown; the Finally block still
            ' closes the reader and the connection.
            MsgBox(e.Message)
        Finally
            rdr.Close()
            sqlConnection1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns False with a message when the code is empty or only whitespace; the factor is not
    ''' checked.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim result As Boolean = True

        If TxtCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Code für Währung erfassen!", MsgBoxStyle.Critical)
            result = False
        End If

        Return result
    End Function

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Windows.Forms.Cursor.Current = Cursors.AppStarting
        Dim Sqlaktion As String
        Dim SQLQuery As String

        ' One timestamp is taken before either branch, so UpdatedDate records the moment of the
        ' click.
        Dim currentTime As String = Date.Now()
        If DatenUeberpruefung() Then
            ' A positive id from DatenLesen means update; zero means insert.
            If intWaehrungId > 0 Then


                ' The update's duplicate check excludes the record's own id, so keeping its code
                ' unchanged is not treated as a duplicate.
                SQLQuery = "SELECT WaehrungId,Code from mWaehrung where Code = @Code AND"
                SQLQuery = SQLQuery & " FirmaId = " & gFirma
                SQLQuery = SQLQuery & " AND WaehrungId <> " & intWaehrungId

                Dim sqlConnection1 As New SqlClient.SqlConnection
                Dim SQLCommand1 As New SqlClient.SqlCommand
                Dim SQLCommand2 As New SqlClient.SqlCommand

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                SQLCommand2.Connection = sqlConnection1
                SQLCommand2.CommandText = SQLQuery
                SQLCommand2.Parameters.AddWithValue("@Code", TxtCode.Text.Trim)
                ' ExecuteScalar returns the WaehrungId of the first matching row. A positive id
                ' means another currency in this firm already uses the code, so saving stops and
                ' the form stays open.
                If SQLCommand2.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Währung bereits vorhanden!", MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    Exit Sub
                End If
                ' UPDATE Datensatz
                Sqlaktion = "UPDATE mWaehrung Set Code = @Code,"
                Sqlaktion = Sqlaktion & " FirmaId = " & gFirma & ","
                Sqlaktion = Sqlaktion & " Faktor = @Faktor,"
                Sqlaktion = Sqlaktion & " UpdatedBy = " & gUserId & ","
                Sqlaktion = Sqlaktion & " UpdatedDate = @UpdatedDate"
                Sqlaktion = Sqlaktion & " Where WaehrungId = " & intWaehrungId
                Try
                    SQLCommand1.Connection = sqlConnection1
                    SQLCommand1.CommandText = Sqlaktion
                    ' The code is trimmed and passed through FncText, then sent as VarChar of
                    ' length 10.
                    SQLCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = FncText(TxtCode.Text.Trim)
                    SQLCommand1.Parameters.Add("@Faktor", SqlDbType.Float, 8, "Faktor").Value = UneFaktor.Value
                    SQLCommand1.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = currentTime
                    SQLCommand1.ExecuteNonQuery()
                    ' Set only when the statement succeeds; on an exception the message is shown
                    ' and DialogResult is left as it was.
                    Me.DialogResult = DialogResult.OK
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                sqlConnection1.Close()

            Else
                ' INSERT Datensatz
                SQLQuery = "SELECT WaehrungId,Code from mWaehrung where Code = @Code AND"
                ' The insert's duplicate check covers every record of the firm, because the new
                ' record has no id yet.
                SQLQuery = SQLQuery & " FirmaId = " & gFirma

                Dim sqlConnection1 As New SqlClient.SqlConnection
                Dim SQLCommand1 As New SqlClient.SqlCommand
                Dim SQLCommand2 As New SqlClient.SqlCommand

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                SQLCommand2.Connection = sqlConnection1
                SQLCommand2.CommandText = SQLQuery
                SQLCommand2.Parameters.AddWithValue("@Code", TxtCode.Text.Trim)


                If SQLCommand2.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Währungscode bereits vorhanden!", MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    Exit Sub
                End If

                Sqlaktion = "Insert Into mWaehrung (FirmaId, Code, Faktor, WaehrungFlag, UpdatedBy, UpdatedDate)"
                Sqlaktion = Sqlaktion & " Values (@FirmaId, @Code, @Faktor, @WaehrungFlag, @UpdatedBy, @UpdatedDate) "
                Try
                    SQLCommand1.Connection = sqlConnection1
                    SQLCommand1.CommandText = Sqlaktion
                    SQLCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    SQLCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = FncText(TxtCode.Text.Trim)
                    SQLCommand1.Parameters.Add("@Faktor", SqlDbType.Float, 8, "Faktor").Value = UneFaktor.Value
                    ' New records always start with WaehrungFlag 0.
                    SQLCommand1.Parameters.Add("@WaehrungFlag", SqlDbType.Int, 4, "WaehrungFlag").Value = 0
                    SQLCommand1.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    SQLCommand1.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = currentTime
                    SQLCommand1.ExecuteNonQuery()
                    Me.DialogResult = DialogResult.OK
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
                sqlConnection1.Close()

            End If

            ' Reached after any update or insert attempt, successful or not; a failed validation
            ' or a duplicate code skips it.
            Close()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Hilfe(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Dim Hlp As String
        Hlp = Me.Name & ".htm"
        ' The help topic is named after the form, for example FrmWaehrung.htm, inside the
        ' HilfeDatei help file.
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, Hlp)
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Close()
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Clears the editors for a new entry; intWaehrungId is not reset here.
    ''' </summary>
    Public Sub DatenLoeschen()
        TxtCode.Text = ""
        UneFaktor.Value = 0
    End Sub

    Private Sub On_enter(sender As Object, e As EventArgs) Handles UneFaktor.Enter
        sender.selectall()
    End Sub



    Private Sub UneFaktor_MouseClick(sender As Object, e As MouseEventArgs) Handles UneFaktor.MouseClick
        ' Example: moving from TxtCode into UneFaktor, whose TabIndex differs, selects all text. A
        ' second click in the same field finds intLastField equal, so the caret stays where it was
        ' clicked.
        If intLastField <> sender.tabindex Then
            If (TypeOf sender Is UltraWinEditors.UltraNumericEditor) Then
                Dim S = CType(sender, UltraWinEditors.UltraNumericEditor)
                With S
                    .Editor.SelectionStart = 0
                    .Editor.SelectionLength = .Editor.TextLength
                End With
            Else
                ' Any sender that is not a numeric editor is treated as a text editor; only
                ' UneFaktor is wired to this handler.
                Dim S = CType(sender, UltraWinEditors.UltraTextEditor)
                With S
                    .Editor.SelectionStart = 0
                    .Editor.SelectionLength = .Editor.TextLength
                End With
            End If
            intLastField = sender.tabindex
        End If


    End Sub

    Private Sub TxtCode_Leave(sender As Object, e As EventArgs) Handles TxtCode.Leave, UneFaktor.Leave
        ' Recording the field on leave means the next click into a different field selects its
        ' whole content.
        intLastField = sender.tabindex
    End Sub

    Private Sub TxtCode_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCode.AfterEnterEditMode, UneFaktor.AfterEnterEditMode
        ' Late-bound call that works for either editor, selecting all text as editing begins.
        sender.SelectAll()
    End Sub

End Class
