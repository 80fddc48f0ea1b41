Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Backs up the database of the open company (myDB) to a file in the chosen folder, named after
''' the database and the date, with the server's BACKUP DATABASE.
''' </summary>
Public Class FrmFirmaSichern

    Private Sub FrmFirmaSichern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The four entries of myArrColorBackColor go to Color.FromArgb in the order alpha, red,
        ' green, blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblFirma.Text = gFirmaName & " (" & myDB & ")"
        ' The backup folder starts as the user's Documents folder until BtnPfad picks another one.
        TxtPfad.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Sub

    Private Sub BtnPfad_Click(sender As Object, e As EventArgs) Handles BtnPfad.Click
        Using dlg As New FolderBrowserDialog
            dlg.SelectedPath = TxtPfad.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then TxtPfad.Text = dlg.SelectedPath
        End Using
    End Sub

    ''' <summary>
    ''' Writes the backup and returns the file name, or "" when the folder is missing.
    ''' </summary>
    Public Function FirmaSichern() As String
        ' An empty or non-existent folder stops the backup before any connection is opened, and
        ' the empty return value tells BtnSichern to keep the form open.
        If TxtPfad.Text.Trim.Length = 0 OrElse Not IO.Directory.Exists(TxtPfad.Text.Trim) Then
            MsgBox("Bitte einen vorhandenen Ordner wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return ""
        End If
        ' The file name has second precision, so each backup gets a new file, in the form
        ' <database>_yyyyMMdd_HHmmss.bak.
        Dim strDatei As String = IO.Path.Combine(TxtPfad.Text.Trim, myDB & "_" & Format(Now, "yyyyMMdd_HHmmss") & ".bak")
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The database name cannot be a parameter, so any "]" in it is doubled to keep the
            ' bracketed name intact; "A]B" becomes [A]]B]. The path goes in as @Datei, and the SQL
            ' Server service resolves that path on its own machine.
            Using cmd As New SqlCommand("BACKUP DATABASE [" & myDB.Replace("]", "]]") & "] TO DISK = @Datei WITH INIT", cnn)
                cmd.Parameters.Add("@Datei", SqlDbType.NVarChar, 260, "Datei").Value = strDatei
                ' A backup can outlast the default command timeout, so the limit is raised to 600
                ' seconds.
                cmd.CommandTimeout = 600
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return strDatei
    End Function

    Private Sub BtnSichern_Click(sender As Object, e As EventArgs) Handles BtnSichern.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim strDatei As String = FirmaSichern()
            If strDatei.Length > 0 Then
                MsgBox("Firma gesichert in " & strDatei, MsgBoxStyle.Information, gSoftwareText)
                Close()
            End If
        Catch ex As SqlException
            ' Only SqlException is caught here. Any other exception leaves this handler without
            ' resetting the cursor.
            MsgBox("Fehler beim Sichern: " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Close()
    End Sub

End Class
