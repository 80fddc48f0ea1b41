Imports branevo.SIEMI2023.Common

' The program's start (My Project/ApplicationEvents.vb) logs in before this window exists;
' once it is shown, it reads the company as its own "Firma öffnen" path does after the login.
Partial Public Class MdiSIEMI

    Private Sub MdiSIEMI_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LesenFirmadatenStart()
        AnzeigeAktuallisieren()

        'Angemeldete Firmen in Liste hinzufügen
        BenutzerLoginListeEin("SIEMI2023")

        AnzeigeSchnittstelle()
    End Sub

End Class
