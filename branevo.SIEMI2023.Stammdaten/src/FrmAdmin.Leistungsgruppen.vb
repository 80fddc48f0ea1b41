Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdmin

    ''' <summary>
    ''' Id of the service group named strBezeichnung; the group is created when it does not exist
    ''' yet. 0 when it could not be created.
    ''' </summary>
    Private Function LeistungsgruppeErstellen(ByVal strBezeichnung As String) As Integer
        ' A positive id from LstGruppenIdLesen ends the call here, so the INSERT below runs only
        ' when the lookup gives 0 or less.
        Dim intId As Integer = LstGruppenIdLesen(strBezeichnung)
        If intId > 0 Then Return intId
        Try
            Using cnn As New SqlConnection(myConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand("INSERT INTO mLeistungenGruppen (Bezeichnung) VALUES (@Bezeichnung)", cnn)
                    ' The name is trimmed before it is stored, and the parameter size of 50 cuts
                    ' longer names.
                    cmd.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = strBezeichnung.Trim
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As SqlException
            ' Only SqlException is caught here, so any other exception reaches the caller.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            ' The caller treats 0 as failure and writes a note to TxtInfo.
            Return 0
        End Try
        ' The INSERT returns no id, so the new id is read back by name.
        Return LstGruppenIdLesen(strBezeichnung)
    End Function

    ''' <summary>
    ''' Links the service to the service group, unless the link is there already.
    ''' </summary>
    Private Sub LeistungenInLeistungsgruppeEinfuegen(ByVal intGruppenId As Integer, ByVal intLeistungenId As Integer)
        Try
            Using cnn As New SqlConnection(myConnectionString)
                cnn.Open()
                ' The check and the insert share one command, so both parameters stay bound when
                ' CommandText is switched below.
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM mLeistungenGruppenLeistungen WHERE LeistungenGruppenId = @LeistungenGruppenId AND LeistungenId = @LeistungenId", cnn)
                    cmd.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intGruppenId
                    cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                    ' Exit Sub inside the Using blocks still disposes the command and the
                    ' connection.
                    If CInt(cmd.ExecuteScalar) > 0 Then Exit Sub
                    cmd.CommandText = "INSERT INTO mLeistungenGruppenLeistungen (LeistungenGruppenId, LeistungenId) VALUES (@LeistungenGruppenId, @LeistungenId)"
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As SqlException
            ' The error is only shown to the user. The caller gets no result and cannot tell
            ' whether the link was made.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Adds strCode to mCode when it is not there yet, as a contact code ("AP") or a sub-address
    ''' code ("UA").
    ''' </summary>
    Private Sub CodeCheck_Insert(ByVal strCode As String, ByVal strArt As String)
        ' There is no Try here, so a failed open or query throws straight to the caller.
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mCode WHERE Code = @Code", cnn)
                ' The code is compared trimmed, and the size of 40 cuts longer codes.
                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 40, "Code").Value = strCode.Trim
                If CInt(cmd.ExecuteScalar) > 0 Then Exit Sub
                cmd.CommandText = "INSERT INTO mCode (Code, Ansprechperson, Unteradresse, UpdatedBy, UpdatedDate) VALUES (@Code, @Ansprechperson, @Unteradresse, @UpdatedBy, @UpdatedDate)"
                ' For example, "AP" gives Ansprechperson True and Unteradresse False. Any other
                ' strArt sets both flags to False.
                cmd.Parameters.Add("@Ansprechperson", SqlDbType.Bit, 1, "Ansprechperson").Value = (strArt = "AP")
                cmd.Parameters.Add("@Unteradresse", SqlDbType.Bit, 1, "Unteradresse").Value = (strArt = "UA")
                cmd.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
