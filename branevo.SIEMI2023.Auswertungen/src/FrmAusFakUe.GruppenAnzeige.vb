' Builds header text for the list from the entries of the address-group and project-group list
' boxes. Each entry loses its first four characters, and the entries are joined with " / " after a
' label. An empty list box yields an empty string.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.BaseClass
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' gibt einen String mit den ausgewaehlten Adressgruppen fuer den Header der Liste zurueck
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String

        Dim sAdrGrAnz As String = ""

        If LbAdressgruppen.Items.Count > 0 Then
            Dim iLfnr As Integer
            Dim sItmx As String
            For iLfnr = 0 To LbAdressgruppen.Items.Count - 1
                sItmx = LbAdressgruppen.Items(iLfnr)
                ' The first entry gets the label and later ones get the separator; e.g. "0001Nord"
                ' and "0002Sued" give "Adressgruppe(n): Nord / Sued".
                If sAdrGrAnz.Length > 0 Then
                    ' Mid is 1-based, so starting at 5 with length Length-4 keeps everything after
                    ' the first four characters.
                    sAdrGrAnz = sAdrGrAnz & " / " & Mid(sItmx, 5, sItmx.Length - 4)
                Else
                    sAdrGrAnz = sAdrGrAnz & "Adressgruppe(n): " & Mid(sItmx, 5, sItmx.Length - 4)
                End If
            Next
        End If
        Return sAdrGrAnz
    End Function
    ''' <summary>
    ''' gibt einen String mit den ausgewaehlten Projektgruppen fuer den Header der Liste zurueck
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String

        Dim sPrjGrNn As String = ""

        If LbProjektGruppen.Items.Count > 0 Then
            Dim iLfnr As Integer
            Dim sItmx As String
            For iLfnr = 0 To LbProjektGruppen.Items.Count - 1
                sItmx = LbProjektGruppen.Items(iLfnr)
                ' This follows the same pattern as the address groups, using the project-group
                ' label.
                If sPrjGrNn.Length > 0 Then
                    sPrjGrNn = sPrjGrNn & " / " & Mid(sItmx, 5, sItmx.Length - 4)
                Else
                    sPrjGrNn = sPrjGrNn & "Projektgruppe(n): " & Mid(sItmx, 5, sItmx.Length - 4)
                End If
            Next
        End If
        Return sPrjGrNn
    End Function
End Class
