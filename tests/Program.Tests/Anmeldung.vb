Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Logs in as the program's start does: a company list file naming a catalog of the SQL Server
''' stand-in (server from SIEMI_SQLSERVER, else 127.0.0.1), then FrmLogin with the seed user.
''' The start's own values (version, colours) are set as the test needs them.
''' </summary>
Public Module Anmeldung

    Public Const Katalog As String = "SIEMI_PROGRAMTEST"

    Public Sub Anmelden()
        Dim strServer As String = If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1")

        gFirmenTxt = Path.Combine(Path.GetTempPath(), "siemi-program-tests-Firmen.txt")
        File.WriteAllText(gFirmenTxt, Katalog & ";" & strServer & vbCrLf)
        gVersionAkutell = "2023.0.0"
        gVersionDB = "2023"
        gSIEMIStation = False
        myArrColorBackColor = {255, 240, 251, 255, 0}

        Using frm As New FrmLogin
            frm.FirmenLesen()
            Feld(Of ComboBox)(frm, "CmbFirma").Text = Katalog
            Feld(Of TextBox)(frm, "TxtBenutzer").Text = "Admin"
            Feld(Of TextBox)(frm, "TxtPasswort").Text = "admin"
            Xunit.Assert.Equal("", frm.Anmelden())
        End Using
    End Sub

    Public Function Feld(Of T As Control)(frm As Control, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Public Function Menu(frm As Form, strName As String) As ToolStripItem
        For Each strip As ToolStrip In {frm.MainMenuStrip, Feld(Of ToolStrip)(frm, "ToolStrip1")}
            Dim found = Suchen(strip.Items, strName)
            If found IsNot Nothing Then Return found
        Next
        Throw New ArgumentException(strName)
    End Function

    Private Function Suchen(items As ToolStripItemCollection, strName As String) As ToolStripItem
        For Each item As ToolStripItem In items
            If item.Name = strName Then Return item
            Dim menuItem = TryCast(item, ToolStripMenuItem)
            If menuItem IsNot Nothing Then
                Dim found = Suchen(menuItem.DropDownItems, strName)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Runs one statement with parameters (@p0, @p1, ...) on the test catalog.</summary>
    Public Sub Sql(strSql As String, ParamArray werte() As Object)
        Wert(strSql, werte)
    End Sub

    ''' <summary>Runs one statement and returns the first value it reads, if any.</summary>
    Public Function Wert(strSql As String, ParamArray werte() As Object) As Object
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

End Module
