' Renames a party's free number in the Party table of the connected database. The single method
' opens its own connection from the given connection string and runs a parameterised UPDATE that
' replaces each matching FreePartyNum with the key value. SQL errors are reported to the user in a
' message box instead of being passed on.
Imports TOPAL
Imports TOPAL.HUB

Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient 'ADO.NET Data Provider für SQL Server

Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.GlobaleFunktionen
Imports branevo.SIEMI2023.Common.CommonFunktionen
Imports branevo.SIEMI2023.Common.DruckerFunktionen
Imports branevo.SIEMI2023.Common.CtrlArt
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Rapporte
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Auswertungen
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc

Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form


#Region "Funktionen DebitorExport Topal Salesdivision publish"

    ''' <summary>
    ''' Callers pass the old value, the new value and the connection string. Nothing is returned, so
    ''' success is visible only in the database.
    ''' </summary>
    Private Sub UpdateFreePartyNum(strFreePartyNum As String, strFreePartyNumPK As String, myConnectionStringTopal As String)

        Dim myConnectionTopal As SqlConnection = New SqlConnection
        Dim myCommandPutINT_PartyREF As SqlCommand = New SqlCommand
        Dim myQuaryTopal As String

        myConnectionTopal.ConnectionString = myConnectionStringTopal
        myConnectionTopal.Open()

        ' Every row whose FreePartyNum equals the old value gets the new one. If no row matches,
        ' nothing changes and no error is raised.
        myQuaryTopal = "UPDATE Party Set FreePartyNum = @FreePartyNumPK where FreePartyNum = @FreePartyNum "

        Try
            With myCommandPutINT_PartyREF
                .Connection = myConnectionTopal
                .CommandText = myQuaryTopal

                ' Both values go as NVarChar of size 64, so they reach the server as Unicode
                ' parameters rather than as text spliced into the SQL.
                .Parameters.Add("@FreePartyNumPK", SqlDbType.NVarChar, 64, "FreePartyNumPK").Value = strFreePartyNumPK
                .Parameters.Add("@FreePartyNum", SqlDbType.NVarChar, 64, "FreePartyNum").Value = strFreePartyNum

                .ExecuteNonQuery()

                .Dispose()
            End With
        Catch ex As SqlException
            ' The SqlException is shown, not rethrown, so the caller carries on as if the update
            ' had run.
            MsgBox("Fehler beim Update der FreePartyNum! " & ex.Message, MsgBoxStyle.Critical, gSoftware)
        End Try

        ' Reached after success and after a caught SqlException alike, so the connection is closed
        ' in both cases.
        myConnectionTopal.Close()

    End Sub

#End Region

End Class
