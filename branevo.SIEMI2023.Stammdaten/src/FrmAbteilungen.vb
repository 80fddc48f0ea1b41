Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Maintains the departments (mAbteilung) of the company in gFirma: the grid lists them, the
''' field below edits the chosen one or a new one.
''' </summary>
Public Class FrmAbteilungen

    ''' <summary>0 while a new department is entered, else the AbteilungId of the row edited.</summary>
    Public intAbteilungId As Integer

    Private Sub FrmAbteilungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Color.FromArgb takes its four arguments as alpha, red, green and blue, so the array
        ' order matters, and each entry must lie within 0 to 255 or FromArgb throws.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Each call refills a new DataTable for gFirma, sorted by name, so saves and deletes show at
    ''' once. The SELECT column order, with id first and name second, is what GitterFormatieren and
    ''' SelectionChanged rely on when they use indexes 0 and 1.
    ''' </summary>
    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        Using da As New SqlDataAdapter("SELECT AbteilungId, AbteilungName FROM mAbteilung WHERE FirmaId = @FirmaId ORDER BY AbteilungName", myConnectionString)
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            da.Fill(dt)
        End Using
        DataGridAbteilungen.DataSource = dt
        GitterFormatieren()
        ToolStripStatusLabel1.Text = dt.Rows.Count & " Abteilungen"
    End Sub

    Public Sub GitterFormatieren()
        ' Indexes 0 and 1 are used only when both columns exist. Column 0, the id, is hidden but
        ' still read by the selection handler.
        If DataGridAbteilungen.ColumnCount > 1 Then
            DataGridAbteilungen.Columns(0).Visible = False
            DataGridAbteilungen.Columns(1).HeaderText = "Abteilung"
            DataGridAbteilungen.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    Private Sub DataGridAbteilungen_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridAbteilungen.SelectionChanged
        ' Each time the current row moves, including after a reload in PopulateDataGrid,
        ' intAbteilungId and the text field take that row's values, so the form edits whatever row
        ' is current.
        If DataGridAbteilungen.CurrentRow IsNot Nothing AndAlso DataGridAbteilungen.CurrentRow.Index >= 0 Then
            intAbteilungId = CInt(DataGridAbteilungen.CurrentRow.Cells(0).Value)
            TxtAbteilung.Text = CStr(DataGridAbteilungen.CurrentRow.Cells(1).Value)
        End If
    End Sub

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        DataGridAbteilungen.ClearSelection()
        ' The reset comes after ClearSelection because clearing can raise SelectionChanged, which
        ' reloads the current row's id. In the other order, intAbteilungId would keep that id, and
        ' a save would update that row instead of inserting.
        intAbteilungId = 0
        TxtAbteilung.Text = ""
        TxtAbteilung.Focus()
    End Sub

    ''' <summary>
    ''' Saves the department: an insert when intAbteilungId is 0, else an update. Refuses an
    ''' empty name and a name the company already has.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim strName As String = FncText(TxtAbteilung.Text.Trim)
        ' A name of only spaces is trimmed to length 0 and refused here.
        If strName.Length = 0 Then
            MsgBox("Bitte Abteilung eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' Excluding the row's own id lets an unchanged name pass. For example, saving id 7 as
            ' "Verkauf" counts only other rows with that name. For a new entry the id is 0.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mAbteilung WHERE FirmaId = @FirmaId AND AbteilungName = @AbteilungName AND AbteilungId <> @AbteilungId", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@AbteilungName", SqlDbType.VarChar, 50, "AbteilungName").Value = strName
                cmd.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Abteilung bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            Dim strSql As String
            ' All three parameters are added for both statements, and the INSERT leaves
            ' @AbteilungId unused.
            If intAbteilungId > 0 Then
                strSql = "UPDATE mAbteilung SET AbteilungName = @AbteilungName WHERE AbteilungId = @AbteilungId AND FirmaId = @FirmaId"
            Else
                strSql = "INSERT INTO mAbteilung (FirmaId, AbteilungName) VALUES (@FirmaId, @AbteilungName)"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@AbteilungName", SqlDbType.VarChar, 50, "AbteilungName").Value = strName
                cmd.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Deletes the department intAbteilungId of the company.
    ''' </summary>
    Public Sub DatenLoeschen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' FirmaId in the WHERE clause limits the delete to the current company's rows.
            Using cmd As New SqlCommand("DELETE FROM mAbteilung WHERE AbteilungId = @AbteilungId AND FirmaId = @FirmaId", cnn)
                cmd.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The form resets to new-entry mode so that a later save inserts rather than targeting the
        ' deleted id.
        intAbteilungId = 0
        TxtAbteilung.Text = ""
    End Sub

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' The grid is reloaded only after a successful save. A refused name leaves the grid
            ' and the text as they are. Only SqlException is caught here.
            If DatenSpeichern() Then PopulateDataGrid()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        ' The id 0 marks an unsaved new entry, so there is nothing to delete yet.
        If intAbteilungId <= 0 Then
            MsgBox("Bitte zuerst eine Abteilung wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        If MsgBox("Abteilung " & TxtAbteilung.Text & " löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            Try
                ' If the delete throws, the reload is skipped and the form keeps the old id and
                ' text.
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

    Private Sub FrmAbteilungen_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' The help topic is looked up with the form's Name, so renaming the form changes what is
        ' passed.
        Help.ShowHelp(Me, HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Me.Name, 0))
    End Sub

End Class
