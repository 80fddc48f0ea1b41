Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Chooser of the text snippets (mTextkonserven) of the company: on OK strTextKonserve holds the
''' chosen Code, which the callers hand to TextKonserveLesen.
''' </summary>
Public Class FrmTextKonsWahl

    ''' <summary>
    ''' Stays "" until OK is accepted with a current row, and then holds the Code column (cell 1) of
    ''' that row, not its TextKonservenId.
    ''' </summary>
    Public strTextKonserve As String = ""

    Private Sub FrmTextKonsWahl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The four entries of the shared array are passed in Color.FromArgb order: alpha, red,
        ' green, blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateDataGrid()
    End Sub

    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        ' One search term is tested against both Code and Text. With an empty search box the
        ' pattern is "%%", which matches every row of the company whose Code or Text is not NULL.
        Using da As New SqlDataAdapter("SELECT TextKonservenId, Code, Text FROM mTextkonserven WHERE FirmaId = @FirmaId AND (Code LIKE @Suche OR Text LIKE @Suche) ORDER BY Code", myConnectionString)
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The box is trimmed before the wildcards are added. A % or _ typed by the user still
            ' acts as a LIKE wildcard, because the parameter only keeps it out of the SQL text.
            da.SelectCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 100, "Suche").Value = "%" & TxtSuche.Text.Trim & "%"
            da.Fill(dt)
        End Using
        DataGridTextKons.DataSource = dt
        ' The columns exist only once DataSource is set. Column 0 is the Id: it is hidden but
        ' stays in the row, so cell 1 stays the Code.
        If DataGridTextKons.ColumnCount > 2 Then
            DataGridTextKons.Columns(0).Visible = False
            DataGridTextKons.Columns(1).HeaderText = "Code"
            DataGridTextKons.Columns(2).HeaderText = "Text"
            DataGridTextKons.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        If dt.Rows.Count = 0 Then
            ToolStripStatusLabel1.Text = "Keine Einträge gefunden"
        Else
            ' The count picks singular or plural: 1 row gives "1 Eintrag gefunden", 3 rows give "3
            ' Einträge gefunden".
            ToolStripStatusLabel1.Text = dt.Rows.Count & If(dt.Rows.Count = 1, " Eintrag gefunden", " Einträge gefunden")
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke queries the database again and rebuilds the grid.
    ''' </summary>
    Private Sub TxtSuche_TextChanged(sender As Object, e As EventArgs) Handles TxtSuche.TextChanged
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' A double-click on the grid goes through the same path, so it confirms just like OK.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click, DataGridTextKons.DoubleClick
        ' When nothing is current but rows exist, the first row is made current. OK then returns
        ' the first Code in sort order.
        If DataGridTextKons.CurrentRow Is Nothing AndAlso DataGridTextKons.RowCount > 0 Then
            DataGridTextKons.CurrentCell = DataGridTextKons.Rows(0).Cells(1)
        End If
        If DataGridTextKons.CurrentRow IsNot Nothing Then
            strTextKonserve = CStr(DataGridTextKons.CurrentRow.Cells(1).Value)
            DialogResult = DialogResult.OK
        Else
            ' None keeps the dialog open, so the user can still pick a row after the message.
            DialogResult = DialogResult.None
            MsgBox("Bitte zuerst eine Textkonserve wählen!", MsgBoxStyle.Exclamation, "SIEMI")
        End If
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
