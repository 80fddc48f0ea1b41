Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Defines the extra address fields (mAdressenZusatz): the grid lists their names, the field
''' below edits the chosen one or a new one. OK when something was saved, so that FrmAdressen
''' reads its extra fields again.
''' </summary>
Public Class FrmAdressenZusatzdefinition

    ''' <summary>0 while a new field is entered, else the AdressenZusatzId of the row edited.</summary>
    Public intAdressenZusatzId As Integer
    ''' <summary>
    ''' Set to True after each successful save or delete and never set back in this class, so
    ''' closing returns OK even if a later action failed.
    ''' </summary>
    Private bolGeaendert As Boolean

    Private Sub FrmAdressenZusatzdefinition_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The four array elements are passed to FromArgb as alpha, red, green and blue, in that
        ' order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateDataGrid()
    End Sub

    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        ' Column 0 must stay the id and column 1 the name, because SelectionChanged reads the
        ' cells by these positions.
        Using da As New SqlDataAdapter("SELECT AdressenZusatzId, Bezeichnung FROM mAdressenZusatz ORDER BY AdressenZusatzId", myConnectionString)
            da.Fill(dt)
        End Using
        DataGridZusatz.DataSource = dt
        ' The header and fill settings are only applied when both columns exist.
        If DataGridZusatz.ColumnCount > 1 Then
            DataGridZusatz.Columns(0).HeaderText = "Nr"
            DataGridZusatz.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    Private Sub DataGridZusatz_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridZusatz.SelectionChanged
        If DataGridZusatz.CurrentRow IsNot Nothing AndAlso DataGridZusatz.CurrentRow.Index >= 0 Then
            intAdressenZusatzId = CInt(DataGridZusatz.CurrentRow.Cells(0).Value)
            TxtBezeichnung.Text = If(IsDBNull(DataGridZusatz.CurrentRow.Cells(1).Value), "", CStr(DataGridZusatz.CurrentRow.Cells(1).Value))
        End If
    End Sub

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        ' The id and text are reset after ClearSelection, so anything SelectionChanged writes
        ' during it is overwritten.
        DataGridZusatz.ClearSelection()
        intAdressenZusatzId = 0
        TxtBezeichnung.Text = ""
        TxtBezeichnung.Focus()
    End Sub

    Public Function DatenSpeichern() As Boolean
        ' Blank or whitespace-only text returns False before the database is touched, so the grid
        ' is not reloaded.
        If TxtBezeichnung.Text.Trim.Length = 0 Then
            MsgBox("Bitte Bezeichnung eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Dim strSql As String
        ' An id above 0 updates the chosen row. An id of 0 inserts a new row.
        If intAdressenZusatzId > 0 Then
            strSql = "UPDATE mAdressenZusatz SET Bezeichnung = @Bezeichnung WHERE AdressenZusatzId = @AdressenZusatzId"
        Else
            strSql = "INSERT INTO mAdressenZusatz (Bezeichnung) VALUES (@Bezeichnung)"
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = FncText(TxtBezeichnung.Text.Trim)
                ' Both statements get this parameter, but only the UPDATE text refers to it.
                cmd.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intAdressenZusatzId
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' This makes BtnClose_Click return OK.
        bolGeaendert = True
        Return True
    End Function

    ''' <summary>
    ''' Deletes the field definition and the values the addresses hold for it.
    ''' </summary>
    Public Sub DatenLoeschen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The values stored for the field are deleted first, then the definition. If the
            ' second statement fails, the values already deleted stay deleted.
            For Each strSql As String In {"DELETE FROM mAdressenDetail WHERE AdressenZusatzId = @AdressenZusatzId",
                                          "DELETE FROM mAdressenZusatz WHERE AdressenZusatzId = @AdressenZusatzId"}
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intAdressenZusatzId
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' The id is set to 0, so the next save inserts a new row instead of updating the deleted
        ' one.
        intAdressenZusatzId = 0
        bolGeaendert = True
    End Sub

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' The grid is reloaded only after a successful save. SQL errors are shown, and the
            ' form stays open with the entered text.
            If DatenSpeichern() Then PopulateDataGrid()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        ' The id is 0 after BtnNeu or a delete, so no field is chosen and nothing can be deleted.
        If intAdressenZusatzId <= 0 Then
            MsgBox("Bitte zuerst ein Zusatzfeld wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ' The question shows the text box content, which may have been edited since the row was
        ' selected.
        If MsgBox("Zusatzfeld " & TxtBezeichnung.Text & " mit allen Einträgen löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            Try
                DatenLoeschen()
                PopulateDataGrid()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Cancel is returned when nothing was saved or deleted during this session.
        DialogResult = If(bolGeaendert, DialogResult.OK, DialogResult.Cancel)
        Close()
    End Sub

End Class
