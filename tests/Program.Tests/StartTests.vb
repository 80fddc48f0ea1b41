Imports Xunit
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' The program's start (My.MyApplication): an exception that no caller catches reaches it, as the
''' message loop hands it on (Application.OnThreadException), and is shown; the program runs on.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub UnbehandelterFehlerWirdGemeldetUndDasProgrammLaeuftWeiter()
        Dim app = CType(Activator.CreateInstance(GetType(SIEMI2023.MdiSIEMI).Assembly.GetType("SIEMI2023.My.MyApplication"), True), WindowsFormsApplicationBase)
        Dim handler = [Delegate].CreateDelegate(GetType(Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler), app, "MyApplication_UnhandledException")
        Dim strText As String = ""
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       strText &= CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                       f.Close()
                                   Next
                               End Sub
        Using frm As New Form
            frm.Show()
            timer.Start()
            Try
                Application.OnThreadException(New ComponentModel.Win32Exception("Cannot find the specified file"))
            Finally
                timer.Dispose()
                GetType(WindowsFormsApplicationBase).GetEvent("UnhandledException").RemoveEventHandler(app, handler)
            End Try
            Assert.Equal("Cannot find the specified file", strText)
            ' Ending the program would have closed the open window.
            Assert.False(frm.IsDisposed)
        End Using
    End Sub

End Class
