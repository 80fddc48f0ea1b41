Imports System.Data.SqlClient
Imports System.IO

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Logs in as the program's start does: a company list file naming a catalog of the SQL Server
''' stand-in (server from SIEMI_SQLSERVER, else 127.0.0.1), then FrmLogin with the seed user.
''' </summary>
Friend Module Anmeldung

    Friend Const Katalog As String = "SIEMI_STAMMDATENTEST"

    Friend Function Login(strBenutzer As String, strPasswort As String, Optional strFirma As String = Katalog) As String
        Dim strServer As String = If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1")
        gFirmenTxt = Path.Combine(Path.GetTempPath(), "siemi-stammdaten-tests-Firmen.txt")
        File.WriteAllText(gFirmenTxt, Katalog & ";" & strServer & vbCrLf)
        myArrColorBackColor = {255, 240, 251, 255, 0}
        Using frm As New FrmLogin
            frm.FirmenLesen()
            Feld(Of ComboBox)(frm, "CmbFirma").Text = strFirma
            Feld(Of TextBox)(frm, "TxtBenutzer").Text = strBenutzer
            Feld(Of TextBox)(frm, "TxtPasswort").Text = strPasswort
            Return frm.Anmelden()
        End Using
    End Function

    Friend Function Feld(Of T As Control)(frm As Control, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Friend Sub Anmelden()
        Assert.Equal("", Login("Admin", "admin"))
    End Sub

    ''' <summary>
    ''' Leaves Admin's row in the login list, as a session that was not closed does, then logs in
    ''' through FrmLogin while a timer calls beiTick every 300 ms (it answers the release dialog and
    ''' the messages); hands back the login's DialogResult.
    ''' </summary>
    Friend Function LoginMitOffenerSitzung(beiTick As Action) As DialogResult
        Wert("DELETE FROM mLogin WHERE BenutzerName = @p0", "Admin")
        Wert("INSERT INTO mLogin (FirmaId, BenutzerName, StartZeit, Produkt) VALUES (@p0, @p1, @p2, @p3)", gFirma, "Admin", Now, gSoftware)
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub() beiTick()
            Using frm As New FrmLogin
                frm.Show()
                frm.FirmenLesen()
                Feld(Of ComboBox)(frm, "CmbFirma").Text = Katalog
                Feld(Of TextBox)(frm, "TxtBenutzer").Text = "Admin"
                Feld(Of TextBox)(frm, "TxtPasswort").Text = "admin"
                timer.Start()
                Feld(Of Button)(frm, "BtnOK").PerformClick()
                timer.Stop()
                Return frm.DialogResult
            End Using
        End Using
    End Function

    ''' <summary>First column of the first row of a query with parameters @p0, @p1, ...</summary>
    Friend Function Wert(strSql As String, ParamArray werte() As Object) As Object
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                For i = 0 To werte.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, werte(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Calls aufruf and closes the message box it shows (the code's own MsgBox), so a refusal can
    ''' be checked; the box's text is handed back ("" when none was shown). With antwort the box
    ''' is answered with that button instead.
    ''' </summary>
    Friend Function MitMeldung(Of T)(aufruf As Func(Of T), ByRef meldung As String, Optional antwort As DialogResult = DialogResult.None) As T
        Dim text As String = ""
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' Mono's message box draws its text; the field holds it.
                                       Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       text &= f.Text & ": " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                       If antwort = DialogResult.None Then f.Close() Else f.DialogResult = antwort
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
