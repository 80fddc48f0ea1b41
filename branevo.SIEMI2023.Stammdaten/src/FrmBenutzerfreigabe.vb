Imports branevo.SIEMI2023.Common
''' <summary>
''' Dialog that releases a user's entry from the login list for one product, unlocked by a code that
''' changes with each day.
''' </summary>
Public Class FrmBenutzerfreigabe


    Private Sub FrmBenutzerfreigabe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Color.FromArgb takes alpha, red, green, blue, so the shared array holds four components
        ' in that order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' These boxes are filled from shared settings, and the query and the removal later use the
        ' trimmed text of the user and product boxes.
        txtBenutzerName.Text = gBenutzerName
        txtDBName.Text = myDB
        txtServer.Text = myServer
        txtProdukt.Text = gSoftware
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim I As Short
        Dim Code As String
        Dim DelBenutzer As Boolean
        Dim DelBenutzerFreigabe As Boolean
        Dim SQLReader As SqlClient.SqlDataReader
        Dim SQLCon As New SqlClient.SqlConnection
        Dim SQLCmd As New SqlClient.SqlCommand
        Dim SQLText As String

        DelBenutzer = True
        DelBenutzerFreigabe = True
        ' The expected code is (year + month + day) × (year + month) × 3 of today's date, as a
        ' plain number string; the entered password must match it exactly, without trimming.
        Code = CStr((Year(Today) + Month(Today) + DateAndTime.Day(Today)) * (Year(Today) + Month(Today)) * 3)
        If txtPW.Text = Code Then
            ' If the database cannot be started, the whole application ends, not just this dialog.
            If StartDBSQL() = False Then
                MsgBox("Datenbank konnte nicht gestartet werden!", 16)
                Application.Exit()
                Exit Sub
            End If

            SQLCon.ConnectionString = myConnectionString
            SQLCon.Open()
            SQLText = "SELECT MitarbeiterId, BenutzerName, Produkt, StartZeit from mLogin "
            SQLText = SQLText & " Where BenutzerName = @BenutzerName AND "
            SQLText = SQLText & " Produkt = @Produkt "

            Try
                SQLCmd.Connection = SQLCon
                SQLCmd.CommandText = SQLText
                SQLCmd.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = txtBenutzerName.Text.Trim
                SQLCmd.Parameters.Add("@Produkt", SqlDbType.VarChar, 10, "Produkt").Value = txtProdukt.Text.Trim
                SQLReader = SQLCmd.ExecuteReader
                If SQLReader.HasRows Then
                    Do While SQLReader.Read
                        ' Column 1 is BenutzerName, compared case-insensitively; each matching row
                        ' asks the user separately.
                        If SQLReader.GetString(1).ToUpper = txtBenutzerName.Text.Trim.ToUpper Then

                            ' Column 3 is StartZeit; when it is null, the prompt leaves out the
                            ' login time.
                            If SQLReader.IsDBNull(3) Then
                                If MsgBox("Soll der Benutzer " & txtBenutzerName.Text & " aus der Loginliste gelöscht werden?", MsgBoxStyle.OkCancel, "Branevo AG") = MsgBoxResult.Ok Then
                                    ' DelBenutzer = False means removal was confirmed; one
                                    ' confirmed row is enough, even if another row is declined.
                                    DelBenutzer = False
                                Else
                                    ' Clearing DelBenutzerFreigabe suppresses the "not logged in"
                                    ' message when the user declined.
                                    DelBenutzerFreigabe = False
                                End If
                            Else
                                If MsgBox("Soll der Benutzer " & txtBenutzerName.Text & ", eingeloggt am " & SQLReader.GetDateTime(3) & ", aus der Loginliste gelöscht werden?", MsgBoxStyle.OkCancel, "Branevo AG") = DialogResult.OK Then
                                    DelBenutzer = False
                                Else
                                    DelBenutzerFreigabe = False
                                End If
                            End If
                        End If
                    Loop
                End If

                SQLCmd.Dispose()
                SQLReader.Close()

                ' Both flags still True means no matching row was found.
                If DelBenutzer = True Then
                    If DelBenutzerFreigabe = True Then MsgBox("Benutzer " & txtBenutzerName.Text & " nicht eingeloggt!", 16, "Branevo AG")
                Else
                    btnOK.Enabled = True
                    btnQuit.Enabled = True
                    ' 101 steps of 250 ms hold the UI for about 25 seconds before the removal;
                    ' Refresh repaints the bar because the blocked UI thread cannot.
                    For I = 0 To 100
                        ProgressBar1.Value = I
                        Threading.Thread.Sleep(250)
                        Me.Refresh()
                    Next
                    ' On a modal form, any DialogResult other than None closes it, so it is held
                    ' at None until the removal has finished.
                    Me.DialogResult = DialogResult.None
                    BenutzerLoginListeAus(txtProdukt.Text.Trim, txtBenutzerName.Text.Trim)
                    MsgBox("Benutzer gelöscht!", 16, "Branevo AG")
                    ProgressBar1.Value = 0
                    ' Setting OK here closes the form when it is shown modally.
                    Me.DialogResult = DialogResult.OK
                End If
            Catch exSQL As SqlClient.SqlException
                MsgBox("Fehler beim Lesen/Speichern in Login-Liste: " & exSQL.Message,
                  16, "Branevo AG")

            End Try

            SQLCon.Close()
        Else
            MsgBox("Der Code für die Freigabe ist falsch!", 16, "Branevo AG")
        End If

    End Sub
End Class
