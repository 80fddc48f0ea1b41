' Sets up a window for exporting open invoices to the bookkeeping system. On load it restores the
' window position and export settings from the registry and falls back to fixed defaults when none
' can be read. It then fills two combo boxes with the numbers of invoices not yet booked, which
' bound the export range. On closing it ends any open TpManager session and writes the window
' state and settings back to the registry. The two selection handlers keep the project labels in
' step with the chosen range.
Imports Microsoft.VisualBasic.ControlChars
Imports System.IO.StringWriter
Imports Microsoft.Win32
Imports HashEncryption.Encryption
Imports branevo.siemi2023.Common
Imports branevo.siemi2023.Stammdaten
Imports System.Data.SqlClient


Partial Public Class FrmFakturenExportDebiTopal
    Inherits Form

    Private Sub FrmFakturenExportFibu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strreg, strFenster As String
        Dim intFensterLinks, intFensterOben, intFensterBreit, intFensterHoch, intFensterSta, reg As Integer

        'Fensterposition
        strreg = gSoftware
        strFenster = gPfadReg

        ' reg holds the SSL flag (1 means checked). It stays 0 unless the registry supplies
        ' another value.
        reg = 0

        gFreeNr = LesenFirmadaten("FreeNr") 'nach neuer Nummer fragen

        ' Until the method ends, any runtime error jumps to the defaults label inside the Else
        ' branch. A missing key or an unreadable value therefore also ends in the default
        ' settings.
        On Error GoTo Reg_Vorbelegung_FrmFakturenExportFibu_Load_Error 'wenn keine Reg-Eintragung vorhanden

        ' If no "Left" value exists under the "SIEMI2023" key, the settings are looked up under
        ' the alternative names in gSoftwareVV and gPfadRegVV instead.
        If Not FuncRegistry("CurrentUser", "FakturenExport", "Left", "SIEMI2023") Then
            strreg = gSoftwareVV
            strFenster = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "FakturenExport", "Left", strreg) Then
            With Registry.CurrentUser.OpenSubKey(strFenster + "FakturenExport", True)
                intFensterLinks = .GetValue("Left")
                intFensterOben = .GetValue("Top")
                intFensterBreit = .GetValue("Width")
                intFensterHoch = .GetValue("Height")
                intFensterSta = .GetValue("WindowState")

                Me.TxtFibuKontoDebi.Text = .GetValue("FibuKontoDebi")
                Me.TxtFibuKontoDiff.Text = .GetValue("FibuKontoDiff")
                ' bolSaldosatz is shared state: it is filled here and later copied into
                ' CBSaldosatz.
                bolSaldosatz = .GetValue("Saldosatz")
                Me.TxtZahlBed.Text = .GetValue("ZahlungsBedingung")
                'neu:TOPAL
                Me.TxtId.Text = .GetValue("Server")
                Me.TxtUser.Text = .GetValue("User")
                Me.TxTGJ.Value = .GetValue("GJ")
                reg = .GetValue("SSL")
                Me.TxtCertificate.Text = .GetValue("SSL_Cert")
                .Close()
            End With
        Else
' Reached either through the Else branch or through the error handler above. Both routes leave the
' window in normal state at 800x600 with no stored settings.
Reg_Vorbelegung_FrmFakturenExportFibu_Load_Error:
            intFensterLinks = 0
            intFensterOben = 0
            intFensterBreit = 800
            intFensterHoch = 600
            intFensterSta = 2

            Me.TxtFibuKontoDebi.Text = "0"
            Me.TxtFibuKontoDiff.Text = "0"
            Me.TxtZahlBed.Text = "30t"
            bolSaldosatz = False
            'neu:TOPAL
            Me.TxtId.Text = "localhost"
            Me.TxtUser.Text = "TopUser"
            Me.TxTGJ.Value = 2020
            reg = 0
            Me.TxtCertificate.Text = "vorläufig keine 2 Way Zertifikate"
        End If

        ' Codes match what Closing writes: 0 maximized, 1 minimized, 2 normal with stored bounds.
        ' Any other value is treated like 2.
        Select Case intFensterSta
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intFensterLinks
                Me.Top = intFensterOben
                Me.Width = intFensterBreit
                Me.Height = intFensterHoch
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intFensterLinks
                Me.Top = intFensterOben
                Me.Width = intFensterBreit
                Me.Height = intFensterHoch
        End Select

        'Eingabe-Werte vorbelegen
        gMandantBuchhaltung = LesenMandantBuchhaltung()
        Me.LblSesamMandant.Text = LesenMandantBuchhaltung()
        ' LesenMandantBuchhaltung can return text starting with "Bitte". In that case the label
        ' shows "C:\" instead, while gMandantBuchhaltung keeps the returned text.
        If Mid(Me.LblSesamMandant.Text, 1, 5) = "Bitte" Then
            Me.LblSesamMandant.Text = "C:\"
        End If

        If bolSaldosatz = True Then
            Me.CBSaldosatz.Checked = True
        Else
            Me.CBSaldosatz.Checked = False
        End If

        If reg = 1 Then
            Me.CbSSL.Checked = True
            Me.TxtCertificate.Visible = False
        Else
            Me.CbSSL.Checked = False
            Me.TxtCertificate.Visible = False
        End If

        ' gFreeNr comes from the firm data read at the start of Load, not from the registry.
        If gFreeNr = True Then
            Me.CBfreieRgNr.Checked = True
        Else
            Me.CBfreieRgNr.Checked = False
        End If

        ' An empty registry value would leave the account fields blank. They are set to "0" so
        ' they match the defaults branch.
        If Me.TxtFibuKontoDebi.Text = "" Then Me.TxtFibuKontoDebi.Text = "0"
        If Me.TxtFibuKontoDiff.Text = "" Then Me.TxtFibuKontoDiff.Text = "0"

        ' The invoice range is loaded after the settings. Any runtime error raised in there still
        ' goes to the defaults label while the error handler is active.
        PopulateFakNr() 'auszulesende Fakturen ermitteln

        strAuswahlFakturen = ""

    End Sub

    Private Sub FrmFakturenExportFibu_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim RegKey As RegistryKey
        Dim strMeldung As String
        Dim strMeldungTitle As String

        ' The TpManager session is closed whenever bolTopalOpen is set, even if Logout returned a
        ' nonzero error code. The code is only shown to the user.
        If bolTopalOpen Then
            errCode = TpManager.Logout()

            If errCode <> 0 Then
                strMeldung = TpManager.GetErrorMessage(errCode)
                strMeldungTitle = "SIEMI"
                MsgBox(strMeldung, vbCritical + vbOKOnly, strMeldungTitle)
            End If
            Call TpManager.Close()
        End If

        '** Fensterposition Registry beschreiben **
        RegKey = Registry.CurrentUser.CreateSubKey(gPfadReg + "FakturenExport")

        ' Bounds are only written in normal state. After a maximized or minimized close, the
        ' previously stored bounds stay in place for the next start.
        If Me.WindowState = FormWindowState.Maximized Then
            RegKey.SetValue("WindowState", 0)
        Else
            If Me.WindowState = FormWindowState.Minimized Then
                RegKey.SetValue("WindowState", 1)
            Else
                If Me.WindowState = FormWindowState.Normal Then
                    RegKey.SetValue("WindowState", 2)
                    RegKey.SetValue("Top", Me.Top)
                    RegKey.SetValue("Left", Me.Left)
                    RegKey.SetValue("Width", Me.Width)
                    RegKey.SetValue("Height", Me.Height)
                End If
            End If
        End If

        ' Blank account or payment fields are skipped and keep any earlier stored value. Server,
        ' user and GJ are overwritten with an empty string instead.
        If Me.TxtFibuKontoDebi.Text.Trim.Length > 0 Then
            RegKey.SetValue("FibuKontoDebi", Me.TxtFibuKontoDebi.Text)
        End If

        If Me.TxtFibuKontoDiff.Text.Trim.Length > 0 Then
            RegKey.SetValue("FibuKontoDiff", Me.TxtFibuKontoDiff.Text)
        End If

        If Me.TxtZahlBed.Text.Trim.Length > 0 Then
            RegKey.SetValue("Zahlungsbedingung", Me.TxtZahlBed.Text)
        End If

        If Me.CBSaldosatz.Checked = True Then
            RegKey.SetValue("Saldosatz", True)
        Else
            RegKey.SetValue("Saldosatz", False)
        End If

        If Me.TxtId.Text.Trim.Length > 0 Then
            RegKey.SetValue("Server", Me.TxtId.Text)
        Else
            RegKey.SetValue("Server", "")
        End If

        If Me.TxtUser.Text.Trim.Length > 0 Then
            RegKey.SetValue("User", Me.TxtUser.Text)
        Else
            RegKey.SetValue("User", "")
        End If

        If Me.TxTGJ.Text.Trim.Length > 0 Then
            RegKey.SetValue("GJ", Me.TxTGJ.Text)
        Else
            RegKey.SetValue("GJ", "")
        End If

        If Me.CbSSL.Checked = True Then
            RegKey.SetValue("SSL", 1)
        Else
            RegKey.SetValue("SSL", 0)
        End If
        RegKey.SetValue("SSL_Cert", Me.TxtCertificate.Text)
        RegKey.Close()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills both range combo boxes with the same list of unbooked invoice numbers. The "from" box
    ''' preselects the first entry and the "to" box the last. For example, invoices 101, 102 and 105
    ''' give a range of 101 to 105.
    ''' </summary>
    Private Sub PopulateFakNr()
        Me.CmbVonFakNr.Items.Clear()
        Me.CmbVonFakNr.Text = ""
        Me.CmbBisFakNr.Items.Clear()
        Me.CmbBisFakNr.Text = ""

        Dim sqlString As String
        Dim sqlConnection1 As New SqlConnection()
        Dim sqlCommand1 As New SqlCommand()
        Dim sqlReader As SqlDataReader

        Dim strMeldung As String


        'Auswahl von Fakturen, die noch nicht übergeben wurden
        sqlString = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        sqlString = sqlString & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        sqlString = sqlString & " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        sqlString = sqlString & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        sqlString = sqlString & " and mRechnung.BuchungFibu = '0' "
        sqlString = sqlString & " order by FakturenNummer ASC "

        sqlConnection1.ConnectionString = myConnectionString
        ' The connection is opened outside the Try, so an open failure is not caught by the
        ' SqlException handler. It stays open through the project lookups below and is closed at
        ' the end.
        sqlConnection1.Open()

        With sqlCommand1
            Try
                .Connection = sqlConnection1
                .CommandText = sqlString

                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlReader = .ExecuteReader()

                While sqlReader.Read()
                    If Not sqlReader.IsDBNull(0) Then
                        CmbVonFakNr.Items.Add(CStr(sqlReader.GetInt32(0)))
                        CmbBisFakNr.Items.Add(CStr(sqlReader.GetInt32(0)))
                    End If
                End While

                sqlReader.Close()

            Catch ex1 As SqlException

                strMeldung = "Fehler beim Einlesen der nicht übergebenen Fakturen: " + ex1.Message
                MsgBox(strMeldung, vbCritical + vbOKOnly, "SIEMI")

            End Try
        End With

        sqlCommand1.Dispose()

        ' With no open invoices, each box gets a single "0" entry. The selection and the label
        ' lookup below then still have a value to work with.
        If Me.CmbVonFakNr.Items.Count > 0 Then
            Me.CmbVonFakNr.SelectedIndex = 0
        Else
            Me.CmbVonFakNr.Items.Add("0")
            Me.CmbVonFakNr.SelectedIndex = 0
        End If

        'BisfakNr vorbelegen
        If Me.CmbBisFakNr.Items.Count > 0 Then
            Me.CmbBisFakNr.SelectedIndex = Me.CmbBisFakNr.Items.Count - 1
        Else
            Me.CmbBisFakNr.Items.Add("0")
            Me.CmbBisFakNr.SelectedIndex = 0
        End If

        'Von Fakturanummer selected
        If Me.CmbVonFakNr.Text.Trim.Length > 0 Then
            ' LesenProjektZuFakturaNr maps the selected invoice number to the project text shown
            ' next to the box.
            Me.LblVonProjekt.Text = LesenProjektZuFakturaNr(Me.CmbVonFakNr.Text)
        Else
            Me.LblVonProjekt.Text = ""
        End If

        'Bis Fakturanummer selected
        If Me.CmbBisFakNr.Text.Trim.Length > 0 Then
            Me.LblBisProjekt.Text = LesenProjektZuFakturaNr(Me.CmbBisFakNr.Text)
        Else
            Me.LblBisProjekt.Text = ""
        End If

        sqlConnection1.Close()
    End Sub

    ''' <summary>
    ''' An empty selection leaves the label unchanged rather than clearing it. PopulateFakNr, by
    ''' contrast, clears it.
    ''' </summary>
    Private Sub CmbVonFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbVonFakNr.SelectionChanged

        If Me.CmbVonFakNr.Text.Trim.Length > 0 Then
            Me.LblVonProjekt.Text = LesenProjektZuFakturaNr(Me.CmbVonFakNr.Text)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the "from" handler for the upper end of the range.
    ''' </summary>
    Private Sub CmbBisFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBisFakNr.SelectionChanged
        If Me.CmbBisFakNr.Text.Trim.Length > 0 Then
            Me.LblBisProjekt.Text = LesenProjektZuFakturaNr(Me.CmbBisFakNr.Text)
        End If
    End Sub


End Class
