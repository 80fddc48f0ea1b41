Imports System.Data.SqlClient
Imports System.Windows.Forms

' Windows Forms under Mono is not thread-safe: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the company database as the program does (myServer, myDB, StartDBSQL) on the SQL Server
''' stand-in of this machine; SIEMI_SQLSERVER names it when it does not listen on 127.0.0.1:1433.
''' </summary>
Friend Module TestDatenbank

    Friend Const TestFirma As Integer = 9001

    Friend Sub Verbinden()
        myServer = If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1")
        myDB = "SIEMI_COMMON_TESTS"
        gFirma = TestFirma
        ' A server that does not answer shows the code's MsgBox; it is closed, and the test fails.
        Dim meldung As String = Nothing
        Assert.True(MitMeldung(Function() ModuleTools.StartDBSQL(), meldung))
    End Sub

    ''' <summary>Runs one statement with its values as parameters.</summary>
    Friend Sub Ausfuehren(strSql As String, ParamArray werte() As Object)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                For i As Integer = 0 To werte.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, werte(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Calls aufruf and closes the message box it shows (the code's own MsgBox), so a refusal
    ''' can be checked; the box's caption is handed back.
    ''' </summary>
    Friend Function MitMeldung(Of T)(aufruf As Func(Of T), ByRef meldung As String) As T
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       text = f.Text
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            Return aufruf()
        Finally
            timer.Stop()
            timer.Dispose()
            meldung = text
        End Try
    End Function

End Module
