Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' What the report forms (FrmRapporteUebersicht, FrmRapporteSuchen) share.
''' </summary>
Friend Module ModuleRapporte

    ''' <summary>
    ''' Deletes the reports whose ids stand in the comma list strIds, e.g. "12,15".
    ''' </summary>
    Friend Sub RapporteLoeschen(ByVal strIds As String)
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand("DELETE FROM mRapporte WHERE RapporteId = @RapporteId", myConnection)
        myCommand.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId")
        Try
            myConnection.Open()
            For Each strId As String In strIds.Split(","c)
                myCommand.Parameters("@RapporteId").Value = CInt(strId)
                myCommand.ExecuteNonQuery()
            Next
        Catch ex As SqlException
            MsgBox("Fehler beim Löschen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
    End Sub

End Module
