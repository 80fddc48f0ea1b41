Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.ApplicationServices
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten

Namespace My

    ' The program's start: the settings that FrmAdmin keeps under the "Server" key are read,
    ' then the login is asked for as MdiSIEMI's "Firma öffnen" path does (FrmLogin, gWoher);
    ' the main window MdiSIEMI opens only after a successful login.
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
            Dim rk As RegistryKey = Nothing

            gPfadAnwendung = System.Windows.Forms.Application.StartupPath & "\"
            gVersionAkutell = Info.Version.ToString(3)
            gFirmenTxt = gPfadAnwendung & "Firmen.txt"

            'Einstellungen aus FrmAdmin (Server-Schlüssel)
            If FuncRegistry("CurrentUser", "Server", "BackColorA") Then
                rk = Registry.CurrentUser.OpenSubKey(gPfadReg & "Server")
            End If
            FarbeLesen(rk, "BackColor", myArrColorBackColor, 255, 240, 251, 255)
            FarbeLesen(rk, "BackColor1", myArrColorBackColor1, 255, 255, 255, 255)
            FarbeLesen(rk, "BackColorM1", myArrColorMarkierung1, 255, 255, 224, 215)
            FarbeLesen(rk, "BackColorM2", myArrColorMarkierung2, 255, 230, 255, 215)
            FarbeLesen(rk, "BackColorM3", myArrColorMarkierung3, 255, 10, 159, 250)
            If rk Is Nothing Then
                gAutoupdateAus = 0
                gVerzeichnisExportAuswertungen = FileIO.SpecialDirectories.MyDocuments & "\"
            Else
                gAutoupdateAus = CShort(rk.GetValue("AutoUpdateAus", 0))
                gVerzeichnisExportAuswertungen = CStr(rk.GetValue("VerzeichnisExportAuswertungen", FileIO.SpecialDirectories.MyDocuments & "\"))
                gDruckerSIEMI = CStr(rk.GetValue("Drucker", ""))
            End If

            'Anmelden wie "Firma öffnen" im Hauptmenü
            gWoher = ""
            If New FrmLogin().ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                e.Cancel = True
                Exit Sub
            End If

            If FirmaUpdated(gFirmaName) = True Then
                gVersionDB = Strings.Right(gSoftware, 4)
            Else
                MsgBox("Bitte nach dem Einstieg Datenbank updaten und/oder neue Lizenz erfassen!", vbInformation, "SIEMI")
                gVersionDB = Strings.Right(gSoftwareVV, 4)
            End If

            'Produktlinie und Leitwährung der Firma, bevor das Hauptfenster beim Aufbau seine Menüs
            'freigibt (seine übrigen Firmadaten liest es danach mit LesenFirmadatenStart)
            Using cnn As New SqlConnection(myConnectionString), cmd As New SqlCommand("SELECT SIEMI_Linie, Waehrung FROM mFirma2012 WHERE FirmaId = @FirmaId AND Version = @Version", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@Version", SqlDbType.Int, 4, "Version").Value = CInt(gVersionDB)
                cnn.Open()
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    If rdr.Read() Then
                        If Not rdr.IsDBNull(0) Then gSIEMI_Linie = CShort(rdr.GetValue(0))
                        If Not rdr.IsDBNull(1) Then gLeitWaehrung = rdr.GetString(1)
                    End If
                End Using
            End Using

            'Dokumentverzeichnis der Installation (<Installation>\Dokumente\)
            IO.Directory.CreateDirectory(LesenPfadDokumente())
        End Sub

        'Ein Fehler, den kein Aufrufer fängt, wird gemeldet; das Programm läuft weiter. Nach dem Schliessen
        'des Hauptfensters (Mono: Beenden mit offenem MDI-Fenster) endet es ohne Meldung, deren Schleife
        'sonst die Beenden-Nachricht schluckt
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            If MainForm IsNot Nothing AndAlso MainForm.IsDisposed Then Exit Sub
            MsgBox(e.Exception.Message, MsgBoxStyle.Critical, "SIEMI")
            e.ExitApplication = False
        End Sub

        Private Shared Sub FarbeLesen(rk As RegistryKey, strName As String, arrFarbe() As Integer, ParamArray arrDefault() As Integer)
            For i = 0 To 3
                arrFarbe(i) = If(rk Is Nothing, arrDefault(i), CInt(rk.GetValue(strName & "ARGB".Chars(i), arrDefault(i))))
            Next
        End Sub

    End Class
End Namespace
