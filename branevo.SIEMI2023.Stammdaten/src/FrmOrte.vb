Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Maintains the places (dPost: postal code, town, canton) that the address and bank forms look
''' up by postal code. The search field filters the grid by the start of the postal code or town.
''' </summary>
Public Class FrmOrte

    ''' <summary>0 while a new place is entered, else the Id of the row edited.</summary>
    Public intOrtId As Integer

    Private Sub FrmOrte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Color.FromArgb with four arguments takes alpha first, so myArrColorBackColor(0) is the
        ' alpha value and entries 1 to 3 are red, green and blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateDataGrid()
    End Sub

    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        ' The one search parameter is matched against both PLZ and Ort, so typing "30" lists
        ' postal codes starting with 30 as well as towns starting with 30; an empty search gives
        ' "%", which matches every non-NULL PLZ or Ort.
        Using da As New SqlDataAdapter("SELECT Id, PLZ, Ort, Kanton FROM dPost WHERE PLZ LIKE @Suche OR Ort LIKE @Suche ORDER BY PLZ, Ort", myConnectionString)
            ' Size 41 leaves room for up to 40 characters of search text plus the appended "%".
            da.SelectCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 41, "Suche").Value = TxtSuche.Text.Trim & "%"
            da.Fill(dt)
        End Using
        DataGridOrte.DataSource = dt
        ' Runs after every bind so that the columns of the newly bound table get their headers and
        ' layout.
        GitterFormatieren()
        ToolStripStatusLabel1.Text = dt.Rows.Count & " Orte"
    End Sub

    Public Sub GitterFormatieren()
        ' Before four columns are bound, Columns(3) does not exist, so formatting is skipped; the
        ' indexes follow the SELECT order Id, PLZ, Ort, Kanton.
        If DataGridOrte.ColumnCount > 3 Then
            DataGridOrte.Columns(0).Visible = False
            DataGridOrte.Columns(1).HeaderText = "PLZ"
            DataGridOrte.Columns(2).HeaderText = "Ort"
            DataGridOrte.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DataGridOrte.Columns(3).HeaderText = "Kanton"
        End If
    End Sub

    Private Sub TxtSuche_TextChanged(sender As Object, e As EventArgs) Handles TxtSuche.TextChanged
        ' Each keystroke runs a new query and rebinds the grid.
        PopulateDataGrid()
    End Sub

    Private Sub DataGridOrte_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridOrte.SelectionChanged
        If DataGridOrte.CurrentRow IsNot Nothing AndAlso DataGridOrte.CurrentRow.Index >= 0 Then
            With DataGridOrte.CurrentRow
                ' The hidden Id column sets intOrtId, which decides whether DatenSpeichern updates
                ' or inserts and which row DatenLoeschen removes.
                intOrtId = CInt(.Cells(0).Value)
                ' A NULL cell is shown as an empty text box, so saving writes an empty string back
                ' rather than NULL.
                TxtPLZ.Text = If(IsDBNull(.Cells(1).Value), "", CStr(.Cells(1).Value))
                TxtOrt.Text = If(IsDBNull(.Cells(2).Value), "", CStr(.Cells(2).Value))
                TxtKanton.Text = If(IsDBNull(.Cells(3).Value), "", CStr(.Cells(3).Value))
            End With
        End If
    End Sub

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        ' ClearSelection can raise SelectionChanged, which reloads intOrtId from the current row,
        ' so intOrtId is reset to 0 only after this call.
        DataGridOrte.ClearSelection()
        intOrtId = 0
        TxtPLZ.Text = ""
        TxtOrt.Text = ""
        TxtKanton.Text = ""
        TxtPLZ.Focus()
    End Sub

    ''' <summary>
    ''' Saves the place: an insert when intOrtId is 0, else an update. Postal code and town are
    ''' required, and the same pair may stand only once.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim strPLZ As String = FncText(TxtPLZ.Text.Trim)
        Dim strOrt As String = FncText(TxtOrt.Text.Trim)
        ' Both checks run before any connection is opened, so an empty postal code or town never
        ' reaches the database.
        If strPLZ.Length = 0 Then
            MsgBox("Bitte PLZ eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        If strOrt.Length = 0 Then
            MsgBox("Bitte Ort eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The row being edited is left out by its Id, so saving an unchanged place does not
            ' count as a duplicate of itself.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM dPost WHERE PLZ = @PLZ AND Ort = @Ort AND Id <> @Id", cnn)
                cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ
                cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "Id").Value = intOrtId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Ort bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            Dim strSql As String
            If intOrtId > 0 Then
                strSql = "UPDATE dPost SET PLZ = @PLZ, Ort = @Ort, Kanton = @Kanton WHERE Id = @Id"
            Else
                ' Id is not in the column list, so its value comes from the table; the @Id
                ' parameter added below is not used by this statement.
                strSql = "INSERT INTO dPost (PLZ, Ort, Kanton) VALUES (@PLZ, @Ort, @Kanton)"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ
                cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt
                ' Kanton is sent with size 2 and is not required, so an empty canton is saved as
                ' an empty string.
                cmd.Parameters.Add("@Kanton", SqlDbType.VarChar, 2, "Kanton").Value = FncText(TxtKanton.Text.Trim)
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "Id").Value = intOrtId
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' intOrtId is left unchanged, so after an insert it stays 0 until a row is selected, and
        ' saving the same entry again is stopped by the duplicate check.
        Return True
    End Function

    Public Sub DatenLoeschen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("DELETE FROM dPost WHERE Id = @Id", cnn)
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "Id").Value = intOrtId
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' Reset so that a later save or delete does not target the removed row.
        intOrtId = 0
    End Sub

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' The grid is reloaded only when the save went through; a SqlException is shown as a
            ' message, and other exceptions are not caught here.
            If DatenSpeichern() Then PopulateDataGrid()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        ' intOrtId is 0 after New or after a delete, so this blocks a DELETE that would match no
        ' selected place.
        If intOrtId <= 0 Then
            MsgBox("Bitte zuerst einen Ort wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        If MsgBox("Ort " & TxtPLZ.Text & " " & TxtOrt.Text & " löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            Try
                DatenLoeschen()
                PopulateDataGrid()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    Private Sub FrmOrte_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Help.ShowHelp(Me, HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Me.Name, 0))
    End Sub

End Class
