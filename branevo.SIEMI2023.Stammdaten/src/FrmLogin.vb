Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports HashEncryption_Namespace
Imports branevo.SIEMI2023.Common

''' <summary>
''' The start's login: the user picks a company from the company list file gFirmenTxt (one line
''' "database;server" or "database,server" a company), enters user name and password, and the
''' form sets myDB, myServer, gFirma, gFirmaName, gBenutzerName, gUserId, gKurzz, gStatus and
''' gStatusName. The password is checked against mBenutzer as FrmBenutzer stores it (the hash
''' of the trimmed text, as BitConverter text). OK only after a successful check.
''' </summary>
Public Class FrmLogin

    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strFirma As String = ""

        If String.IsNullOrEmpty(gFirmenTxt) Then
            gFirmenTxt = IO.Path.Combine(Application.StartupPath, "Firmen.txt")
        End If

        ' Last user and company from the registry, as MdiSIEMI stores them on closing.
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "Server", False)
        If rk IsNot Nothing Then
            TxtBenutzer.Text = CStr(rk.GetValue("user", ""))
            strFirma = CStr(rk.GetValue("Name", ""))
            rk.Close()
        End If

        FirmenLesen()
        If CmbFirma.Items.Count > 0 Then
            CmbFirma.SelectedIndex = Math.Max(0, CmbFirma.FindStringExact(strFirma))
        End If
        If TxtBenutzer.Text.Length > 0 Then ActiveControl = TxtPasswort
    End Sub

    ''' <summary>
    ''' Fills the company list with the first field of each line of gFirmenTxt.
    ''' </summary>
    Public Sub FirmenLesen()
        CmbFirma.Items.Clear()
        If Not IO.File.Exists(gFirmenTxt) Then
            MsgBox("Firmenliste " & gFirmenTxt & " nicht gefunden!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If
        For Each strZeile As String In IO.File.ReadAllLines(gFirmenTxt)
            If strZeile.Trim.Length > 0 Then
                CmbFirma.Items.Add(FirmenZeile(strZeile)(0).Trim)
            End If
        Next
    End Sub

    Private Shared Function FirmenZeile(strZeile As String) As String()
        ' Same separators as FirmaUpdated: ";" when there is one, otherwise ",".
        If strZeile.IndexOf(";") > 0 Then
            Return Split(strZeile, ";")
        Else
            Return Split(strZeile, ",")
        End If
    End Function

    ''' <summary>
    ''' Opens the chosen company and checks user and password. Returns "" when the login is valid
    ''' (the globals are set only then), else the message that BtnOK shows.
    ''' </summary>
    Public Function Anmelden() As String
        Dim strBenutzer As String = TxtBenutzer.Text.Trim
        Dim strDB As String = ""
        Dim strServer As String = ""
        Dim intFirmaId As Integer = 0
        Dim strFirmaName As String = ""

        If CmbFirma.Text.Trim.Length = 0 Then
            Return "Bitte eine Firma wählen!"
        End If
        If strBenutzer.Length = 0 Then
            Return "Bitte Benutzer eingeben!"
        End If

        For Each strZeile As String In IO.File.ReadAllLines(gFirmenTxt)
            Dim x As String() = FirmenZeile(strZeile)
            If x.Length > 1 AndAlso x(0).Trim.ToUpper = CmbFirma.Text.Trim.ToUpper Then
                strDB = x(0).Trim
                strServer = x(1).Trim
            End If
        Next
        If strDB.Length = 0 Then
            Return "Firma " & CmbFirma.Text & " nicht in der Firmenliste!"
        End If

        myDB = strDB
        myServer = strServer
        If Not StartDBSQL() Then
            Return "Datenbank " & strDB & " konnte nicht geöffnet werden!"
        End If

        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The newest version row names the company.
            Using cmd As New SqlCommand("SELECT FirmaId, FirmaName FROM mFirma2012 ORDER BY Version DESC", cnn)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        intFirmaId = rdr.GetInt32(0)
                        If Not rdr.IsDBNull(1) Then strFirmaName = rdr.GetString(1)
                    End If
                End Using
            End Using
            If intFirmaId = 0 Then
                Return "Keine Firmendaten in " & strDB & " gefunden!"
            End If

            Dim strSql As String = "SELECT mBenutzer.MitarbeiterId, mBenutzer.StatusId, mBenutzer.Passwort, mMitarbeiter.Kurzzeichen, mStatus.StatusName " &
                "FROM mBenutzer LEFT JOIN mMitarbeiter ON mBenutzer.MitarbeiterId = mMitarbeiter.MitarbeiterId " &
                "LEFT JOIN mStatus ON mBenutzer.StatusId = mStatus.StatusId " &
                "WHERE mBenutzer.FirmaId = @FirmaId AND mBenutzer.BenutzerName = @BenutzerName"
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = intFirmaId
                cmd.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = strBenutzer
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    Dim Password As String = BitConverter.ToString(New HashEncryption().Convert2ByteArray(TxtPasswort.Text.Trim))
                    If Not rdr.Read OrElse rdr.IsDBNull(2) OrElse rdr.GetString(2) <> Password Then
                        Return "Benutzer oder Passwort falsch!"
                    End If
                    gUserId = If(rdr.IsDBNull(0), 0, rdr.GetInt32(0))
                    gStatus = If(rdr.IsDBNull(1), 0, rdr.GetInt32(1))
                    gKurzz = If(rdr.IsDBNull(3), "", rdr.GetString(3))
                    gStatusName = If(rdr.IsDBNull(4), "", rdr.GetString(4))
                End Using
            End Using
        End Using

        gFirma = intFirmaId
        gFirmaName = strFirmaName
        gBenutzerName = strBenutzer

        Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(gPfadReg & "Server")
        rk.SetValue("user", strBenutzer)
        rk.SetValue("Name", strDB)
        rk.Close()
        Return ""
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Cursor.Current = Cursors.WaitCursor
        Dim strFehler As String = Anmelden()
        If strFehler.Length = 0 Then
            'Falls Benutzer bereits angemeldet: Freigabe aus der Loginliste anbieten
            If BenutzerEingeloggt() Then
                Using frmFreigabe As New FrmBenutzerfreigabe
                    frmFreigabe.ShowDialog(Me)
                End Using
            End If
            ' Only the release takes the user out of the login list; without it the login stays.
            DialogResult = If(BenutzerEingeloggt(), DialogResult.None, DialogResult.OK)
        Else
            DialogResult = DialogResult.None
            MsgBox(strFehler, MsgBoxStyle.Exclamation, "SIEMI")
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' True when the login list (mLogin) still holds the user for this product, as FrmBenutzerfreigabe
    ''' looks for it: a session that was not closed, or the user working at another place.
    ''' </summary>
    Public Function BenutzerEingeloggt() As Boolean
        Using cnn As New SqlConnection(myConnectionString),
              cmd As New SqlCommand("SELECT COUNT(*) FROM mLogin WHERE BenutzerName = @BenutzerName AND Produkt = @Produkt", cnn)
            cmd.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = gBenutzerName
            cmd.Parameters.Add("@Produkt", SqlDbType.VarChar, 10, "Produkt").Value = gSoftware
            cnn.Open()
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
