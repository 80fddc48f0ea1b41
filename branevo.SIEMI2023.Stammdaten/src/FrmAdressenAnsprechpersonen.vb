Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' The contact persons (mAdressenAnsprechpersonen) of the address intAdressenId: the grid lists
''' them, the fields below edit the chosen one or a new one. Code and name are required.
''' </summary>
Public Class FrmAdressenAnsprechpersonen

    ''' <summary>
    ''' Must be set before the form is shown: Load uses it for the title and the grid filter, and an
    ''' insert writes it as the new contact's AdressenId.
    ''' </summary>
    Public intAdressenId As Integer
    ''' <summary>0 while a new contact is entered, else the AnsprechpersonenId of the row edited.</summary>
    Public intAnsprechpersonenId As Integer

    Private Sub FrmAdressenAnsprechpersonen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' FromArgb with four values takes alpha, red, green and blue in that order, so the array
        ' must hold at least four entries.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Text = "Ansprechpersonen - " & AdressenLesen(intAdressenId, False, False, False, False)
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Builds a new DataTable on every call, so the grid always shows the database state. The
    ''' column order of this SELECT is the one SelectionChanged reads by index.
    ''' </summary>
    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        Using da As New SqlDataAdapter("SELECT AnsprechpersonenId, Code, Name, Briefanrede, Tel_direkt, Tel_Natel, EMail, Bemerkungen FROM mAdressenAnsprechpersonen WHERE AdressenId = @AdressenId AND FirmaId = @FirmaId ORDER BY Code", myConnectionString)
            da.SelectCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            da.Fill(dt)
        End Using
        DataGridAnsprech.DataSource = dt
        ' Only hidden, not removed, because SelectionChanged still reads the id from cell 0.
        If DataGridAnsprech.ColumnCount > 0 Then DataGridAnsprech.Columns(0).Visible = False
        ToolStripStatusLabel1.Text = dt.Rows.Count & " Ansprechpersonen"
    End Sub

    Private Sub DataGridAnsprech_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridAnsprech.SelectionChanged
        ' Guards against an empty grid, where there is no current row to copy into the fields.
        If DataGridAnsprech.CurrentRow IsNot Nothing AndAlso DataGridAnsprech.CurrentRow.Index >= 0 Then
            With DataGridAnsprech.CurrentRow
                ' Selecting a row switches the form to edit mode: a nonzero id makes the next save
                ' an update of this row.
                intAnsprechpersonenId = CInt(.Cells(0).Value)
                TxtCode.Text = Zelle(.Cells(1).Value)
                TxtName.Text = Zelle(.Cells(2).Value)
                TxtBriefanrede.Text = Zelle(.Cells(3).Value)
                TxtTelDirekt.Text = Zelle(.Cells(4).Value)
                TxtTelNatel.Text = Zelle(.Cells(5).Value)
                TxtEMail.Text = Zelle(.Cells(6).Value)
                TxtBemerkungen.Text = Zelle(.Cells(7).Value)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Maps Nothing and DBNull to an empty string so that empty database columns can be assigned to
    ''' the text boxes.
    ''' </summary>
    Private Shared Function Zelle(objWert As Object) As String
        If objWert Is Nothing OrElse IsDBNull(objWert) Then Return ""
        Return CStr(objWert)
    End Function

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        DataGridAnsprech.ClearSelection()
        ' Setting the id to 0 is what makes the next save an insert; clearing the selection alone
        ' would not.
        intAnsprechpersonenId = 0
        For Each txt As TextBox In {TxtCode, TxtName, TxtBriefanrede, TxtTelDirekt, TxtTelNatel, TxtEMail, TxtBemerkungen}
            txt.Text = ""
        Next
        TxtCode.Focus()
    End Sub

    ''' <summary>
    ''' Saves the contact: an insert when intAnsprechpersonenId is 0, else an update.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        ' Both checks run before any connection is opened, and the early False tells
        ' BtnSpeichern_Click not to reload the grid.
        If TxtCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Code eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        If TxtName.Text.Trim.Length = 0 Then
            MsgBox("Bitte Name eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Dim strSql As String
        ' An id above 0 updates that row in place; AdressenId and FirmaId of an existing contact
        ' are never changed.
        If intAnsprechpersonenId > 0 Then
            strSql = "UPDATE mAdressenAnsprechpersonen SET Code = @Code, Name = @Name, Briefanrede = @Briefanrede, Tel_direkt = @Tel_direkt, " &
                "Tel_Natel = @Tel_Natel, EMail = @EMail, Bemerkungen = @Bemerkungen, UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate " &
                "WHERE AnsprechpersonenId = @AnsprechpersonenId"
        Else
            strSql = "INSERT INTO mAdressenAnsprechpersonen (AdressenId, FirmaId, Code, Name, Briefanrede, Tel_direkt, Tel_Natel, EMail, Bemerkungen, UpdatedBy, UpdatedDate) " &
                "VALUES (@AdressenId, @FirmaId, @Code, @Name, @Briefanrede, @Tel_direkt, @Tel_Natel, @EMail, @Bemerkungen, @UpdatedBy, @UpdatedDate)"
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                ' All parameters are added for both statements: the UPDATE ignores @AdressenId and
                ' @FirmaId, the INSERT ignores @AnsprechpersonenId, so one block serves both.
                With cmd.Parameters
                    .Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@Code", SqlDbType.VarChar, 40, "Code").Value = FncText(TxtCode.Text.Trim)
                    .Add("@Name", SqlDbType.VarChar, 81, "Name").Value = FncText(TxtName.Text.Trim)
                    .Add("@Briefanrede", SqlDbType.VarChar, 80, "Briefanrede").Value = FncText(TxtBriefanrede.Text.Trim)
                    .Add("@Tel_direkt", SqlDbType.VarChar, 30, "Tel_direkt").Value = FncText(TxtTelDirekt.Text.Trim)
                    .Add("@Tel_Natel", SqlDbType.VarChar, 30, "Tel_Natel").Value = FncText(TxtTelNatel.Text.Trim)
                    ' The e-mail is the only text field passed without FncText.
                    .Add("@EMail", SqlDbType.VarChar, 100, "EMail").Value = TxtEMail.Text.Trim
                    .Add("@Bemerkungen", SqlDbType.VarChar, 300, "Bemerkungen").Value = FncText(TxtBemerkungen.Text.Trim)
                    .Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    .Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                    .Add("@AnsprechpersonenId", SqlDbType.Int, 4, "AnsprechpersonenId").Value = intAnsprechpersonenId
                End With
                ' A SqlException is not caught here; it propagates to the caller, which shows the
                ' message.
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' False is returned only for the two validation failures above; database errors surface as
        ' exceptions instead.
        Return True
    End Function

    ''' <summary>
    ''' Deletes the row whose id is held in intAnsprechpersonenId; BtnDelete_Click ensures it is
    ''' above 0 before calling.
    ''' </summary>
    Public Sub DatenLoeschen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("DELETE FROM mAdressenAnsprechpersonen WHERE AnsprechpersonenId = @AnsprechpersonenId", cnn)
                cmd.Parameters.Add("@AnsprechpersonenId", SqlDbType.Int, 4, "AnsprechpersonenId").Value = intAnsprechpersonenId
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' After the delete the id is reset, so a following save inserts instead of updating a row
        ' that no longer exists.
        intAnsprechpersonenId = 0
    End Sub

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' The grid is reloaded only after a successful save, so a failed save leaves the
            ' user's input in the fields.
            If DatenSpeichern() Then PopulateDataGrid()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        If intAnsprechpersonenId <= 0 Then
            MsgBox("Bitte zuerst eine Ansprechperson wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ' The confirmation text uses the name field as it is shown, which may have been edited
        ' since the row was selected.
        If MsgBox("Ansprechperson " & TxtName.Text & " löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            Try
                DatenLoeschen()
                PopulateDataGrid()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' The dialog always closes with OK, whether or not anything was saved.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
