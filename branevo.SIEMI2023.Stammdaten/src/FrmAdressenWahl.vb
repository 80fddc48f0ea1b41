Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Chooser of an address of the company: on OK intAdrWahlId holds the AdressenId chosen.
''' </summary>
Public Class FrmAdressenWahl

    Public intAdrWahlId As Integer = 0

    Private Sub FrmAdressenWahl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Runs again on every change of TxtSuche and matches the start of either the search key or the
    ''' name, so "Mü" becomes "Mü%". A % or _ typed by the user also acts as a wildcard.
    ''' </summary>
    Public Sub PopulateDataGrid()
        Dim dt As New DataTable
        Using da As New SqlDataAdapter("SELECT AdressenId, Suchschluessel, Name, Vorname, Ort FROM mAdressen WHERE FirmaId = @FirmaId AND (Suchschluessel LIKE @Suche OR Name LIKE @Suche) ORDER BY Suchschluessel", myConnectionString)
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            da.SelectCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 100, "Suche").Value = TxtSuche.Text.Trim & "%"
            da.Fill(dt)
        End Using
        DataGridAdressen.DataSource = dt
        ' The columns are adjusted only when the bound table has at least five columns. Column 0
        ' holds the id and is hidden, and column 4 (Ort) takes up the remaining width.
        If DataGridAdressen.ColumnCount > 4 Then
            DataGridAdressen.Columns(0).Visible = False
            DataGridAdressen.Columns(1).HeaderText = "Suchschlüssel"
            DataGridAdressen.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        ToolStripStatusLabel1.Text = dt.Rows.Count & " Adressen"
    End Sub

    Private Sub TxtSuche_TextChanged(sender As Object, e As EventArgs) Handles TxtSuche.TextChanged
        PopulateDataGrid()
    End Sub

    ''' <summary>
    ''' Both the OK button and a double-click on the grid end here. The id is read from hidden
    ''' column 0 of the current row.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click, DataGridAdressen.DoubleClick
        If DataGridAdressen.CurrentRow IsNot Nothing Then
            intAdrWahlId = CInt(DataGridAdressen.CurrentRow.Cells(0).Value)
            DialogResult = DialogResult.OK
        Else
            ' None keeps the dialog open until an address is chosen.
            DialogResult = DialogResult.None
            MsgBox("Bitte eine Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
