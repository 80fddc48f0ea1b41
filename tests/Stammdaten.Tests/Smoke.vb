Public Class SmokeTmp
    <Fact>
    Public Sub FormsOpen()
        Anmelden()
        gVersionDB = "2023"
        Dim fehler As New List(Of String)
        For Each t As Type In {GetType(FrmAdressen), GetType(FrmMitarbeiter), GetType(FrmProjekte), GetType(FrmFirmaBearbeiten), GetType(FrmLeistungen),
                               GetType(FrmAbteilungen), GetType(FrmOrte), GetType(FrmBenutzer), GetType(FrmBanken), GetType(FrmCode), GetType(FrmLaender),
                               GetType(FrmPendenzArten), GetType(FrmAdmin), GetType(FrmFirmaSichern), GetType(FrmInfo), GetType(FrmAdressenExport), GetType(FrmAdressenImport), GetType(FrmOutlookSync)}
            Try
                Dim meldung As String = ""
                Dim f As Form = MitMeldung(Function() CType(Activator.CreateInstance(t), Form), meldung)
                MitMeldung(Function()
                               f.Show()
                               Application.DoEvents()
                               Return 0
                           End Function, meldung)
                If meldung <> "" Then fehler.Add(t.Name & " MSG " & meldung)
                f.Close()
            Catch ex As Exception
                fehler.Add(t.Name & ": " & ex.ToString().Substring(0, Math.Min(900, ex.ToString().Length)))
            End Try
        Next
        Assert.Equal("", String.Join(vbLf & "----" & vbLf, fehler))
    End Sub
End Class
