Imports System.ComponentModel

Imports System.Data.SqlClient

Imports SesamFibuSDK


Imports branevo.SIEMI2023.Common

Imports branevo.SIEMI2023.Stammdaten

Imports Microsoft.Win32

Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Transfers payments, deductions and credit notes of open invoices to the accounting system
''' through the Sesam Fibu SDK. Each booked invoice is then marked with ZahlungFibu = '1' so it is
''' not transferred twice.
''' </summary>
Public Class FrmFakturenExportFibuZahlungen
    ''' <summary>
    ''' Mirrors CbSaldosatz. It is loaded from the registry before the checkbox is set, and re-read
    ''' from the checkbox when OK is pressed.
    ''' </summary>
    Dim bolSaldosatz As Boolean

    ''' <summary>
    ''' Invoice numbers chosen in the selection dialog. When not empty, they replace the from/to
    ''' range in BtnOK_Click.
    ''' </summary>
    Dim strAuswahlFakturen As String

    ''' <summary>
    ''' Runs once when the form loads. It restores the window bounds and the export settings from
    ''' the registry, then shows the VAT method and the client path, sets CbSaldosatz from
    ''' bolSaldosatz, paints the background, fills the invoice combos and clears any earlier
    ''' selection. The order matters for bolSaldosatz: it is filled from the registry first and only
    ''' copied into the checkbox further down. The invoice combos depend on gFirma and
    ''' myConnectionString, not on any registry value.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim strSoftware As String

        'Holen der Registry
        strSoftware = gSoftware
        ' strPfadReg starts as the current path gPfadReg and only changes together with
        ' strSoftware below. This keeps the existence check and the OpenSubKey call pointed at the
        ' same key.
        Dim strPfadReg As String = gPfadReg
        ' On Error GoTo L0
        If FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", "SIEMI2023") = False Then
            ' When the check under the fixed name SIEMI2023 finds no Left value, both lookups
            ' switch to gSoftwareVV and gPfadRegVV. If that second key has no Left value either,
            ' the Else branch below supplies the defaults.
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' If neither key has a Left value, the defaults below apply: a normal window at 0,0 with
        ' 800x600, all accounts 0, and start voucher number 1.
        If FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", strSoftware) Then
            ' RegistryKey.GetValue returns Nothing for a value that does not exist, so every read
            ' below has to cope with a missing entry under an existing key.
            Dim hWind As RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenExportZahlungen", True)

            ' CInt(Nothing) is 0. A key that has Left but lacks Top, Width, Height or WindowState
            ' therefore yields 0 for that value. A missing WindowState becomes 0 and opens the
            ' form maximized.
            intLeft = CInt(hWind.GetValue("Left"))
            intTop = CInt(hWind.GetValue("Top"))
            intWidth = CInt(hWind.GetValue("Width"))
            intHeight = CInt(hWind.GetValue("Height"))
            intWindowState = CInt(hWind.GetValue("WindowState"))

            ' The four number fields get the stored strings back unchanged. They are converted to
            ' numbers only later, by CInt in the account buttons and in BtnOK_Click. There a
            ' non-numeric text becomes 0 for an account and 1 for the start voucher.
            TxtFibuKontoDebi.Text = hWind.GetValue("FibuKontoDebi")
            TxtFibuKontoZahlungen.Text = hWind.GetValue("FibuKontoZahlungen")
            TxtFibuKontoMWST.Text = hWind.GetValue("FibuKontoMWST")
            TxtStartBelegNr.Text = hWind.GetValue("StartBelegNummer")
            ' Closing writes Saldosatz as a Boolean, which the registry keeps as the text True or
            ' False, and CBool turns that text back into a Boolean. A missing value gives
            ' CBool(Nothing), which is False.
            bolSaldosatz = CBool(hWind.GetValue("Saldosatz"))
            ' Closing stores mitFakNr and mitProNr as 1 or 0. Only a stored 1 checks the box, so
            ' 0, any other number and a missing value all leave it unchecked.
            If CType(hWind.GetValue("mitFakNr"), Integer) = 1 Then
                CbTextmitFakNr.Checked = True
            Else
                CbTextmitFakNr.Checked = False
            End If
            If CType(hWind.GetValue("mitProNr"), Integer) = 1 Then
                CbTextmitProNr.Checked = True
            Else
                CbTextmitProNr.Checked = False
            End If
            ' The handle is closed as soon as the values are read. Closing opens the key again on
            ' its own when the form shuts.
            hWind.Close()
            hWind = Nothing
        Else
L0:     intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            intWindowState = 2
            TxtFibuKontoDebi.Text = "0"

            TxtFibuKontoMWST.Text = "0"
            TxtFibuKontoZahlungen.Text = "0"
            TxtStartBelegNr.Text = "1"
            bolSaldosatz = False
            ' Without saved settings, the booking text carries the invoice number but not the
            ' project number. BtnOK_Click reads both checkboxes again for every booked row.
            CbTextmitFakNr.Checked = True
            CbTextmitProNr.Checked = False
        End If
        ' The registry codes are 0 = maximized, 1 = minimized, 2 = normal, matching what the
        ' Closing handler writes. Any other value is treated like 2.
        Select Case intWindowState
            Case 0
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Case 1
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Case 2
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                ' A manual start position makes the form use the Left and Top set below as given,
                ' instead of a position derived from its start setting when it is shown.
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
            ' Unknown codes, for example 5 from an edited registry value, are handled exactly like
            ' 2 and use the stored bounds.
            Case Else
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
        End Select

        ' CbArtMWST is disabled in the designer. It only shows the VAT method set by
        ' gDebiOderFibu.
        If gDebiOderFibu = 1 Then       'Abrechnung für vereinbarte Abrechnung
            Me.CbArtMWST.Text = "vereinbarte Abrechnung"
            Me.CbArtMWST.Checked = True
        Else
            Me.CbArtMWST.Text = "Abrechnung?"
            Me.CbArtMWST.Checked = False
        End If

        ' LesenMandantBuchhaltung supplies the client path that every Login in this form starts
        ' from. Each successful Login later overwrites gMandantBuchhaltung with the path the SDK
        ' reports, and the label is updated each time to match.
        gMandantBuchhaltung = LesenMandantBuchhaltung()
        Me.LblSesamMandant.Text = gMandantBuchhaltung
        'Transferoption Saldosatz
        If bolSaldosatz Then
            Me.CbSaldosatz.Checked = True
        Else
            Me.CbSaldosatz.Checked = False
        End If

        ' Color.FromArgb takes alpha, red, green and blue in this order, so myArrColorBackColor
        ' must hold at least four entries arranged that way.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Fills both combos and the two project labels. It opens and closes its own database
        ' connection, independent of any connection used later by BtnOK_Click.
        PopulateFakNr()

        ' Starting with an empty selection means BtnOK_Click uses the from/to range until
        ' BtnAuswahl_Click brings back a selection.
        strAuswahlFakturen = ""
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one started by BtnClose. OpenSubKey does not create a
    ''' missing key and returns Nothing instead, so this handler relies on the key already existing
    ''' under gPfadReg.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Always writes under gPfadReg. Settings read from the older key in Load are saved to the
        ' current one here.
        Dim hWind As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExportZahlungen", True)

        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            hWind.SetValue("WindowState", 0)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            hWind.SetValue("WindowState", 1)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            hWind.SetValue("WindowState", 2)
            ' Position and size are only stored for a normal window, so a maximized or minimized
            ' window keeps the last normal bounds.
            hWind.SetValue("Top", Me.Top)
            hWind.SetValue("Left", Me.Left)
            hWind.SetValue("Width", Me.Width)
            hWind.SetValue("Height", Me.Height)
        End If
        ' Empty fields are not written, so the previous registry value survives.
        If TxtFibuKontoDebi.Text.Trim.Length > 0 Then
            hWind.SetValue("FibuKontoDebi", TxtFibuKontoDebi.Text)
        End If
        If TxtFibuKontoZahlungen.Text.Trim.Length > 0 Then
            hWind.SetValue("FibuKontoZahlungen", TxtFibuKontoZahlungen.Text)
        End If
        If TxtFibuKontoMWST.Text.Trim.Length > 0 Then
            hWind.SetValue("FibuKontoMWST", TxtFibuKontoMWST.Text)
        End If
        If TxtStartBelegNr.Text.Trim.Length > 0 Then
            hWind.SetValue("StartBelegNummer", TxtStartBelegNr.Text)
        End If
        ' Stored as a Boolean, which Load reads back with CBool.
        If CbSaldosatz.Checked Then
            hWind.SetValue("Saldosatz", True)
        Else
            hWind.SetValue("Saldosatz", False)
        End If
        ' The 1 and 0 written here are what Load compares against 1 when it restores the
        ' checkboxes.
        If CbTextmitFakNr.Checked Then
            hWind.SetValue("mitFakNr", 1)
        Else
            hWind.SetValue("mitFakNr", 0)
        End If
        If CbTextmitProNr.Checked Then
            hWind.SetValue("mitProNr", 1)
        Else
            hWind.SetValue("mitProNr", 0)
        End If
        hWind.Close()
    End Sub

    ''' <summary>
    ''' Me.Close raises the Closing handler, which saves the settings, and then FormClosed, which
    ''' notifies the MDI container.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Fills both combos with open invoices of the current firm: types 3 to 6, project not locked,
    ''' ZahlungFibu '0'.
    ''' </summary>
    Private Sub PopulateFakNr()
        ' Both lists and their texts are emptied first. Calling this again therefore rebuilds the
        ' lists instead of appending a second copy of every number.
        Me.CmbVonFakNr.Items.Clear()
        Me.CmbVonFakNr.Text = ""
        Me.CmbBisFakNr.Items.Clear()
        Me.CmbBisFakNr.Text = ""
        'Einlesen der Projektdaten
        Dim strB As String

        Dim objConnectionmProjekte As New SqlClient.SqlConnection
        Dim sqlcmd2 As New SqlCommand

        ' DISTINCT applies to the whole row of three columns, not only to the invoice number in
        ' parentheses. Several mRechnung rows of one invoice in the same project collapse into one
        ' row, so such an invoice is listed once.
        strB = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strB &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strB &= " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        ' FakturenArt, Gesperrt and ZahlungFibu are compared as strings. Types 3 to 6 are the
        ' types BtnOK_Click selects. ZahlungFibu '0' leaves out invoices whose payments are
        ' already marked as transferred.
        strB &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5'or mRechnung.FakturenArt = '6') "
        strB &= " and mRechnung.ZahlungFibu = '0'"
        strB &= " order by FakturenNummer ASC "

        objConnectionmProjekte.ConnectionString = myConnectionString
        objConnectionmProjekte.Open()

        Try
            sqlcmd2.Connection = objConnectionmProjekte
            sqlcmd2.CommandText = strB
            ' Size 4 matches an Int. The source column name only matters to a data adapter and has
            ' no effect on ExecuteReader.
            sqlcmd2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim objReader As SqlDataReader = sqlcmd2.ExecuteReader

            Do While objReader.Read
                If Not objReader.IsDBNull(0) Then
                    ' Only the invoice number in column 0 is used, and GetInt32 requires
                    ' FakturenNummer to be an int column. Both combos receive the same list in
                    ' ascending order.
                    Me.CmbVonFakNr.Items.Add(CStr(objReader.GetInt32(0)))
                    Me.CmbBisFakNr.Items.Add(CStr(objReader.GetInt32(0)))
                End If
            Loop
            objReader.Close()
        Catch ex As SqlException
            ' After an error, the items read so far stay in the lists. The code below still
            ' selects the first and last entries or adds the placeholder, so the form remains
            ' usable.
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlcmd2.Dispose()
        ' From defaults to the lowest open number and To to the highest, so the default range
        ' covers all open invoices. Without any, both show "0".
        If Me.CmbVonFakNr.Items.Count > 0 Then
            Me.CmbVonFakNr.SelectedIndex = 0
        Else
            Me.CmbVonFakNr.Items.Add("0")
            Me.CmbVonFakNr.SelectedIndex = 0
        End If
        If Me.CmbBisFakNr.Items.Count > 0 Then
            ' The last index holds the highest number because the query sorts ascending. Example:
            ' open invoices 1001, 1004 and 1010 give From 1001 and To 1010.
            Me.CmbBisFakNr.SelectedIndex = Me.CmbBisFakNr.Items.Count - 1
        Else
            Me.CmbBisFakNr.Items.Add("0")
            Me.CmbBisFakNr.SelectedIndex = 0
        End If

        ' The project labels are set here directly, because the SelectionChanged handlers ignore
        ' changes while the combos have no focus.
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        Else
            LblVonProjekt.Text = ""
        End If
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        Else
            LblBisProjekt.Text = ""
        End If

        ' The connection stays open until the project labels have been read and is closed last.
        objConnectionmProjekte.Close()
    End Sub

    ''' <summary>
    ''' Opens the account browser preset with the current number and copies the chosen account back
    ''' into the field.
    ''' </summary>
    Private Sub KnopfSesamFibu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfSesamFibu.Click
        ' Opens the SDK account browser for the debtor account. The field is parsed first: CInt
        ' throws InvalidCastException for an empty field or for letters, which is caught and gives
        ' 0. After a successful Login the browser is given that number, and the resulting KontoNr
        ' is written back. Example: field 1100, user picks 1105, field shows 1105.
        Dim MandObj As OMandant
        Dim KontObj As OKonto
        Dim z As Integer

        MandObj = CType(New OMandant, OMandant)
        Try
            z = CInt(TxtFibuKontoDebi.Text)
        Catch ex As InvalidCastException
            z = 0
        End Try
        Try
            ' Login returns 0 on success. The path it reports replaces gMandantBuchhaltung for
            ' later logins.
            If MandObj.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = MandObj.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
                ' NeuKonto is cast to OKonto. The same object is used for the browser and for
                ' reading KontoNr afterwards, so the number written back is whatever the browser
                ' left in that object.
                KontObj = CType(MandObj.NeuKonto, OKonto)
                KontObj.Browser(CStr(z))
                Try
                    z = CInt(KontObj.KontoNr)
                    TxtFibuKontoDebi.Text = CStr(z)
                Catch ex As FormatException
                    ' Only a FormatException is handled here, and in that case the field keeps its
                    ' old value.
                    Exit Sub
                End Try
            Else
                ' A non-zero Login result leaves gMandantBuchhaltung, the label and the field
                ' unchanged.
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            ' Only NotImplementedException from the SDK is caught here. Any other exception type
            ' is not handled in this method.
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the debtor button, but reading and writing TxtFibuKontoZahlungen. BtnOK_Click
    ''' uses this number as the bank account whenever an invoice row has no usable bank number.
    ''' </summary>
    Private Sub KnopfSesamFibuZahlungen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfSesamFibuZahlungen.Click
        Dim MandObj As OMandant
        Dim KontObj As OKonto
        Dim z As Integer

        MandObj = CType(New OMandant, OMandant)
        Try
            z = CInt(TxtFibuKontoZahlungen.Text)
        Catch ex As InvalidCastException
            z = 0
        End Try
        Try
            If MandObj.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = MandObj.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
                KontObj = CType(MandObj.NeuKonto, OKonto)
                KontObj.Browser(CStr(z))
                Try
                    z = CInt(KontObj.KontoNr)
                    TxtFibuKontoZahlungen.Text = CStr(z)
                Catch ex As FormatException
                    Exit Sub
                End Try
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Same flow for the VAT account field. BtnOK_Click only checks this number with Lesen before
    ''' booking. The bookings themselves carry VAT through the tax object, not through this account.
    ''' </summary>
    Private Sub KnopfSesamMWSTKonto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfSesamMWSTKonto.Click
        Dim MandObj As OMandant
        Dim KontObj As OKonto
        Dim z As Integer

        MandObj = CType(New OMandant, OMandant)
        Try
            z = CInt(TxtFibuKontoMWST.Text)
        Catch ex As InvalidCastException
            z = 0
        End Try
        Try
            If MandObj.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = MandObj.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
                KontObj = CType(MandObj.NeuKonto, OKonto)
                KontObj.Browser(CStr(z))
                Try
                    z = CInt(KontObj.KontoNr)
                    TxtFibuKontoMWST.Text = CStr(z)
                Catch ex As FormatException
                    Exit Sub
                End Try
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Proposes the next start voucher number as the last used number plus 1. A field value of 0 is
    ''' treated as 1.
    ''' </summary>
    Private Sub KnopfBelegNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfBelegNr.Click
        ' Proposes the next start voucher number from the accounting client. Each click logs in
        ' again with the stored path and the entered password, then writes the proposal into
        ' TxtStartBelegNr. BtnOK_Click later reads that field as the start value for FreieBelegNr.
        Dim MandObj As OMandant
        Dim z As Integer

        MandObj = CType(New OMandant, OMandant)
        Try
            ' Example: '0' becomes 1, and '25' stays 25 and is passed to LetzteBlgNrLesen as '25'.
            z = CInt(TxtStartBelegNr.Text)
            If z = 0 Then
                z = 1
            End If
        Catch ex As FormatException
            z = 1
        End Try

        Try
            If MandObj.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = MandObj.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
                Try
                    ' LetzteBlgNrLesen is given the current start value and returns the last used
                    ' voucher number.
                    z = MandObj.LetzteBlgNrLesen(CStr(z))
                    ' Example: LetzteBlgNrLesen returns 457, so the field shows 458 and the typed
                    ' value is replaced entirely. A FormatException from this step leaves the
                    ' field as it was, and no message is shown.
                    TxtStartBelegNr.Text = CStr(z + 1)
                Catch ex As FormatException
                End Try
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    Private Sub CmbVonFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.SelectionChanged
        ' Reacts only to user changes. Programmatic selection in PopulateFakNr or the Leave
        ' handlers skips the project lookup.
        If Me.CmbVonFakNr.Focused Then
            ' An empty combo text keeps the label showing the previous project.
            If Me.CmbVonFakNr.Text.Trim.Length > 0 Then
                LblVonProjekt.Text = LesenProjektZuFakturaNr(Me.CmbVonFakNr.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Twin of the From handler for the To combo and LblBisProjekt. Only changes made while the
    ''' combo has focus trigger the lookup.
    ''' </summary>
    Private Sub CmbBisFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.SelectionChanged
        If Me.CmbBisFakNr.Focused Then
            If Me.CmbBisFakNr.Text.Trim.Length > 0 Then
                LblBisProjekt.Text = LesenProjektZuFakturaNr(Me.CmbBisFakNr.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole transfer. After the nothing-to-do check and a Yes/No question, it reads the
    ''' four fields, logs in once and checks the three accounts. It then collects up to 1000 open
    ''' invoice numbers and books each invoice's rows into new vouchers. After a voucher is
    ''' inserted, the invoice is marked ZahlungFibu '1' over a second connection. Any failure jumps
    ''' to lblNext and ends the run, and the invoices handled before it stay booked and marked.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' "0" is the placeholder PopulateFakNr adds when no open invoice exists. Without a
        ' selection, this means there is nothing to transfer.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            ' The log text is replaced rather than appended, and nothing else on the form changes.
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Return
        End If
        ' One OMandant serves the whole run. Every account, voucher and tax object below is
        ' created from it after the single Login.
        Dim MandObj As New SesamFibuSDK.OMandant
        Dim BelegObj As SesamFibuSDK.OBeleg
        Dim SteuerObj As SesamFibuSDK.OSteuer
        Dim intRc As Integer
        Dim intLf As Integer
        Dim intLoop As Integer
        Dim intFak As Integer
        ' Bounds of the invoice range taken from the combos. They are ignored when
        ' strAuswahlFakturen holds a selection.
        Dim intVonFakNr As Integer
        Dim intBisFakNr As Integer
        Dim intKDebiNr As Integer
        Dim intKZahlung As Integer
        Dim intMWSTNr As Integer
        ' Start voucher number from TxtStartBelegNr. It is passed unchanged to FreieBelegNr for
        ' every voucher of this run.
        Dim deciBelegNr As Integer
        Dim dblBuchungsbetrag As Double
        ' Invoice amount in foreign currency from FakturenBetragFW. It goes into Buchen2 and
        ' BuchenSt as the second amount, next to the base amount dblBuchungsbetrag.
        Dim dblRPAmount As Double
        ' The six VAT amounts of a row, filled from MWSTB1, MWSTB2, MWSTB3, MWSTB6, MWSTB7 and
        ' MWSTB9 in the order declared. Deductions and credit notes with VAT add the absolute
        ' values of O100, O80, I100, I80 and IB into dblMWST.
        Dim dblBeitragO100 As Double
        Dim dblBeitragO80 As Double
        Dim dblBeitragU80 As Double
        Dim dblBeitragI100 As Double
        Dim dblBeitragI80 As Double
        Dim dblBeitragIB As Double
        Dim strBuchtext As String
        Dim strSQLINSERT As String
        Dim dtmRezDatum As Date
        Dim strKontoAlt As String
        Dim strFakturenArt As Char
        Dim strSaldoart As Char
        Dim strZahlungFibu As Char
        Dim strDebitKreditKonto As String
        Dim blnSoll As Boolean
        ' Taken once, so every invoice updated in this run gets the same UpdatedDate.
        Dim strDatum As String = CStr([DateTime].Now)
        Dim dblMWST As Double
        ' Tax code text looked up by invoice date and passed to OSteuer.Lesen.
        Dim strMWSTExportCode As String
        ' VAT rate in percent. The plausibility check uses it as gross / (100 + rate) * rate, and
        ' it stays 0 when no VAT column is filled.
        Dim dblMWSTSatz As Double

        'Einlesen Benutzer für die Tranfers
        If Me.CbSaldosatz.Checked = True Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If

        'Setzen der Fakturen-Nr bei Benutzerwahl von/bis Faktura-Nr
        Try
            ' If either combo text is not a number, both bounds become 0 and the range selects
            ' nothing.
            intVonFakNr = CInt(Me.CmbVonFakNr.Text)
            intBisFakNr = CInt(Me.CmbBisFakNr.Text)
        Catch ex As FormatException
            intVonFakNr = 0
            intBisFakNr = 0
        End Try

        'Benutzer Auswahl für Tranfers
        Dim strFrage As String
        ' The question names either the selected invoice list or the numeric range actually used.
        ' A from/to text that failed to parse therefore shows up here as 0 bis 0.
        If strAuswahlFakturen.Trim.Length > 0 Then
            strFrage = "Wollen Sie die Zahlungen der Rechnungen " & strAuswahlFakturen & " an Infoniqa ONE 50 übergeben?"
        Else
            strFrage = "Wollen Sie die Zahlungen " & intVonFakNr & " bis " & intBisFakNr & " an Infoniqa ONE 50 übergeben?"
        End If

        ' Answering No leaves the form unchanged and books nothing.
        If MsgBox(strFrage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.AppStarting

            ' The log is cleared at the start of each confirmed run and only appended to
            ' afterwards.
            RichTextBox1.Text = "Beginn Transfer" & vbLf & vbLf

            If gDebiOderFibu = 1 Then       'Abrechnung für vereinbarte Abrechnung
                RichTextBox1.Text &= "(nach vereinbarter MWST-Abrechnung)" & vbLf
            Else
                ' Only this log line depends on gDebiOderFibu. The booking code below runs the
                ' same way for both values.
                RichTextBox1.Text &= "noch nicht möglich" & vbLf
            End If

            'Einlesen der Konten
            Try
                ' A non-numeric account field becomes 0 here. The Lesen checks after Login then
                ' decide whether account 0 exists, and a failed check stops the run before any
                ' invoice is read.
                intKDebiNr = CInt(Me.TxtFibuKontoDebi.Text)
            Catch ex As InvalidCastException
                intKDebiNr = 0
            End Try
            Try
                intKZahlung = CInt(Me.TxtFibuKontoZahlungen.Text)
            Catch ex As InvalidCastException
                intKZahlung = 0
            End Try
            Try
                intMWSTNr = CInt(Me.TxtFibuKontoMWST.Text)
            Catch ex As InvalidCastException
                intMWSTNr = 0
            End Try

            ' 1 is used as the start voucher number when the field is not a number.
            Try
                deciBelegNr = CInt(Me.TxtStartBelegNr.Text)
            Catch ex As InvalidCastException
                deciBelegNr = 1
            End Try

            'Login in Sage
            Try
                ' Login returns 0 on success. Pfad may differ from the stored path, so the global
                ' and the label are updated from it.
                intRc = MandObj.Login(2, gMandantBuchhaltung, Me.TxtPW.Text.Trim)
                If intRc = 0 Then
                    gMandantBuchhaltung = MandObj.Pfad
                    Me.LblSesamMandant.Text = gMandantBuchhaltung
                Else
                    ' Exit Sub returns before any database connection exists, so nothing needs
                    ' closing, and the log keeps only its start lines.
                    MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                    Exit Sub
                End If

                'Test auf die Konten 
                intRc = CType(MandObj.NeuKonto, OKonto).Lesen(CStr(intKDebiNr))
                If intRc <> 0 Then
                    MsgBox("Fibukonto Debitoren kann nicht gelesen werden! (" & CStr(intRc) & ")", MsgBoxStyle.Critical, "SIEMI")
                    GoTo lblNext
                End If

                intRc = CType(MandObj.NeuKonto, OKonto).Lesen(CStr(intKZahlung))
                If intRc <> 0 Then
                    MsgBox("Zahlungskonto kann nicht gelesen werden! (" & CStr(intRc) & ")", MsgBoxStyle.Critical, "SIEMI")
                    GoTo lblNext
                End If

                ' The VAT account is only checked here. intMWSTNr is reused inside the loop for
                ' the bank number, so the value taken from the form is not used again.
                intRc = CType(MandObj.NeuKonto, OKonto).Lesen(CStr(intMWSTNr))
                If intRc <> 0 Then
                    MsgBox("Fibukonto MWST kann nicht gelesen werden! (" & CStr(intRc) & ")", MsgBoxStyle.Critical, "SIEMI")
                    GoTo lblNext
                End If

                'Einlesen der zu transferierenden Rechnungen
                Dim sqlConnection As New SqlConnection
                Dim sqlConnection2 As New SqlConnection
                Dim sqlCommand As New SqlCommand
                Dim sqlcmd2 As New SqlCommand
                Dim sqlReader As SqlDataReader
                Dim sqlReader2 As SqlDataReader
                ' Holds the invoice numbers found by the first query in ascending order. The
                ' booking loop works from this array, so that reader can be closed before any row
                ' is booked.
                Dim arrFaktNr() As Integer
                Dim strSQLText As String

                ' Same filter as PopulateFakNr, narrowed by the selection or the range. @FirmaId
                ' is added before the text is complete, which is fine because SqlCommand binds
                ' parameters by name when it executes.
                strSQLText = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
                strSQLText &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                strSQLText &= " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0' "
                sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                strSQLText &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6') "
                strSQLText &= " and mRechnung.ZahlungFibu = '0' "
                ' With a selection from the dialog, the from/to range is ignored entirely.
                If strAuswahlFakturen.Trim.Length > 0 Then
                    ' The selection string goes into the IN list as text, not as a parameter. It
                    ' must therefore be a comma-separated list of invoice numbers that SQL Server
                    ' accepts as written, for example 1001,1004.
                    strSQLText &= " and (mRechnung.FakturenNummer in (" & strAuswahlFakturen & ")) "
                Else
                    ' Both bounds are inclusive. Example: From 1001 and To 1004 selects 1001 to
                    ' 1004. With From greater than To the query returns no row, and the log shows
                    ' only the start and end lines.
                    strSQLText &= " and (mRechnung.FakturenNummer >= @VonFakNr and mRechnung.FakturenNummer <= @BisFakNr) "
                    sqlCommand.Parameters.Add("@VonFakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intVonFakNr
                    sqlCommand.Parameters.Add("@BisFakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intBisFakNr
                End If
                strSQLText &= " order by FakturenNummer ASC "

                sqlConnection.ConnectionString = myConnectionString
                ' Two connections are needed. A SqlConnection with an open reader cannot run
                ' another command unless multiple active result sets are enabled. The per-invoice
                ' reader runs on sqlConnection while the UPDATE statements run on sqlConnection2.
                sqlConnection.Open()
                sqlConnection2.ConnectionString = myConnectionString
                sqlConnection2.Open()

                Try
                    sqlCommand.Connection = sqlConnection
                    sqlCommand.CommandText = strSQLText
                    ' This reader only collects numbers into arrFaktNr. It is closed before any
                    ' booking starts, which frees sqlConnection for the per-invoice queries.
                    sqlReader2 = sqlCommand.ExecuteReader
                    intLoop = 0
                    ' The array is always kept one slot larger than the count, so intLoop is both
                    ' the number of invoices read and the index of the empty spare slot.
                    ReDim Preserve arrFaktNr(0)
                    Do While sqlReader2.Read
                        If Not sqlReader2.IsDBNull(0) Then
                            arrFaktNr(intLoop) = sqlReader2.GetInt32(0)
                            intLoop = intLoop + 1
                            ' Example: after three rows intLoop is 3, and arrFaktNr has indices 0
                            ' to 3 with the last one still empty. A null number is skipped and
                            ' does not advance intLoop.
                            ReDim Preserve arrFaktNr(intLoop)
                        End If
                        ' When 1000 invoice numbers have been collected, reading stops and only
                        ' these 1000 invoices are booked in this run.
                        If intLoop > 999 Then
                            MsgBox("Es werden nur 1000 Zahlungen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                            Exit Do
                        End If
                    Loop
                    sqlReader2.Close()
                    sqlCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    ' A read error here stops the run before any voucher is created.
                    GoTo lblNext
                End Try

                'Loop über alle zu transferierenden Rechnungen

                For intLf = 0 To intLoop - 1    'Beleg abarbeiten

                    ' VB evaluates the For bound once at the start. Resetting intLoop to 0 for the
                    ' row counter below therefore does not change how many invoices are processed.
                    ' intFak is the number used in the row query, in the booking text and in every
                    ' UPDATE of this iteration.
                    intFak = arrFaktNr(intLf)
                    RichTextBox1.Text &= "Start Zahlungen Faktura-Nr. " & intFak & vbLf
                    ' These values are reset once per invoice, not once per row. If one invoice
                    ' number yields several rows, a null column in a later row keeps the value
                    ' read from an earlier row.
                    dblBuchungsbetrag = 0.0
                    dblRPAmount = 0.0
                    dblBeitragO100 = 0.0
                    dblBeitragO80 = 0.0
                    dblBeitragU80 = 0.0
                    dblBeitragI100 = 0.0
                    dblBeitragI80 = 0.0
                    dblBeitragIB = 0.0
                    ' intMWSTNr was only needed for the account check before the loop. From here
                    ' on it holds the parsed bank account number of the current row.
                    intMWSTNr = 0
                    strBuchtext = ""
                    strKontoAlt = ""
                    ' Defaults to a payment when FakturenArt is null.
                    strFakturenArt = "3"c

                    'Einlesen der Zahlungen zur Faktura
                    strSQLText = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " & _
                        " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, " & _
                        "mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankNummer," & _
                        "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, " & _
                        "mProjekte.MWSTBerechnen, mRechnung.FakturenArt, mRechnung.ZahlungFibu, " & _
                        "mRechnung.MWSTB6, mRechnung.MWSTB7, mRechnung.MWSTB9 " & _
                        "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId " & _
                        "INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId where " & _
                        "mRechnung.FakturenNummer = @FakNr" & CStr(intLf) & _
                        " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6')"
                    ' The row query filters only by invoice number and type, not by firm or
                    ' ZahlungFibu; ZahlungFibu is checked per row below. One invoice number can
                    ' return several rows, and each of them is handled separately.
                    sqlCommand.Connection = sqlConnection
                    sqlCommand.CommandText = strSQLText
                    ' The same SqlCommand is reused for every invoice and its Parameters
                    ' collection is never cleared here. Each parameter name therefore carries
                    ' intLf, so a new name never collides with one added in an earlier pass.
                    sqlCommand.Parameters.Add("@FakNr" & CStr(intLf), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                    ' The reader runs on sqlConnection and must be closed before the next invoice
                    ' starts a new reader there.
                    sqlReader = sqlCommand.ExecuteReader
                    ' From here intLoop counts the rows of this invoice and becomes part of the
                    ' UPDATE parameter names. Its earlier meaning as the invoice count is no
                    ' longer needed.
                    intLoop = 0
                    Try
                        Do While sqlReader.Read
                            ' Clearing at the start of each row drops the three update parameters
                            ' of the previous row, so each UPDATE executes with only its own
                            ' parameters.
                            sqlcmd2.Parameters.Clear()
                            'Daten in Var einlesen
                            If Not sqlReader.IsDBNull(0) Then
                                ' A missing invoice date books on today's date.
                                dtmRezDatum = sqlReader.GetDateTime(0)
                            Else
                                dtmRezDatum = Date.Today
                            End If
                            If Not sqlReader.IsDBNull(1) Then
                                ' GetDouble expects float columns. FakturenBetrag,
                                ' FakturenBetragFW and the MWSTB columns read this way must
                                ' therefore be of SQL type float.
                                dblBuchungsbetrag = sqlReader.GetDouble(1)
                            End If
                            If Not sqlReader.IsDBNull(2) Then 'in Fremdwährung
                                dblRPAmount = sqlReader.GetDouble(2)
                            End If
                            If Not sqlReader.IsDBNull(3) Then 'Beitrag\100
                                dblBeitragO100 = sqlReader.GetDouble(3)
                            End If
                            If Not sqlReader.IsDBNull(4) Then 'Beitrag\80
                                dblBeitragO80 = sqlReader.GetDouble(4)
                            End If
                            If Not sqlReader.IsDBNull(5) Then 'Beitrag\80
                                dblBeitragU80 = sqlReader.GetDouble(5)
                            End If
                            If Not sqlReader.IsDBNull(7) Then 'Bankkonto
                                ' GetString needs BankNummer to be a character column. The trimmed
                                ' text is parsed as an account number further down.
                                strKontoAlt = sqlReader.GetString(7)
                                strKontoAlt = strKontoAlt.Trim 'Leerzeichen am Ende löschen
                            End If

                            If Not sqlReader.IsDBNull(8) Then 'Stichwort
                                strBuchtext = sqlReader.GetString(8)
                                ' Keeps the booking text at 30 characters before the project and
                                ' invoice numbers are appended.
                                If strBuchtext.Trim.Length > 30 Then    'Stichwort mehr als 30 Zeichen
                                    ' The length test uses the trimmed text, but Mid cuts the
                                    ' untrimmed one. Example: a 35-character keyword keeps its
                                    ' first 30 characters, while 28 characters plus trailing
                                    ' spaces are kept as they are, spaces included.
                                    strBuchtext = Mid(strBuchtext, 1, 30)
                                End If
                            End If
                            ' The project number is only appended when there is already a keyword
                            ' text, so it never stands alone.
                            If Not sqlReader.IsDBNull(9) And Me.CbTextmitProNr.Checked = True Then 'Projekt-Nr in Buchungstext
                                If strBuchtext.Trim.Length > 0 Then
                                    If sqlReader.GetString(9).Trim.Length > 0 Then
                                        ' Example: keyword 'Umbau Halle' and project number 'P-12'
                                        ' give 'Umbau Halle(P-12)'.
                                        strBuchtext &= "(" & sqlReader.GetString(9) & ")"
                                    End If
                                End If
                            End If
                            ' The invoice number is appended after the 30-character cut, so the
                            ' full text can be longer than 30.
                            If Me.CbTextmitFakNr.Checked = True Then 'Faktura-Nr in Buchungstext
                                ' Example continued: invoice 1005 gives 'Umbau Halle(P-12),1005'.
                                ' Without a keyword this yields just ',1005', so the placeholder
                                ' below only applies when this box is unchecked.
                                strBuchtext = strBuchtext & "," & CStr(intFak)
                            End If
                            ' Without any text the booking gets a fixed placeholder, because the
                            ' accounting system receives a text on every line.
                            If strBuchtext.Trim.Length = 0 Then
                                strBuchtext = "Projekt nicht gefunden!"""
                            End If

                            If Not sqlReader.IsDBNull(10) Then 'Saldoart Abrechnung
                                strSaldoart = CChar(sqlReader.GetString(10))
                            End If
                            If Not sqlReader.IsDBNull(11) Then
                                ' Only the first character of FakturenArt is used. A null keeps
                                ' the '3' set at the start of the invoice, or the type read from
                                ' an earlier row of the same invoice.
                                strFakturenArt = CChar(sqlReader.GetString(11))
                            End If
                            If Not sqlReader.IsDBNull(12) Then
                                ' Only the first character is kept, and the check below compares
                                ' it with '0'.
                                strZahlungFibu = CChar(sqlReader.GetString(12))
                            Else
                                strZahlungFibu = "0"c
                            End If
                            If Not sqlReader.IsDBNull(13) Then 'Beitrag\MWST-H
                                dblBeitragI100 = sqlReader.GetDouble(13)
                            End If
                            If Not sqlReader.IsDBNull(14) Then 'Beitrag\MWST-P
                                dblBeitragI80 = sqlReader.GetDouble(14)
                            End If
                            If Not sqlReader.IsDBNull(15) Then 'Beitrag\MWST-M
                                dblBeitragIB = sqlReader.GetDouble(15)
                            End If
                            ' Only rows not yet transferred are booked. A null ZahlungFibu counts
                            ' as '0'.
                            If strZahlungFibu = "0" Then
                                ' Amounts within ±0.01 are not booked. The invoice is still marked
                                ' as transferred (branch below), so it does not come back on later
                                ' runs.
                                If Math.Abs(dblBuchungsbetrag) > 0.01 Then
                                    'Lese Kundendaten
                                    intRc = CType(MandObj.NeuKonto, OKonto).Lesen(CStr(intKDebiNr))
                                    ' The debtor account is read again for every booked row, and a
                                    ' failure here also stops the run. strDebitKreditKonto, set
                                    ' just below from the same number, is the counter side in all
                                    ' three booking kinds; only the bank side can vary per
                                    ' invoice.
                                    If intRc <> 0 Then
                                        MsgBox("Fibukonto Debitoren kann nicht gelesen werden! (" & CStr(intRc) & ")", MsgBoxStyle.Critical, "SIEMI")
                                        MsgBox("Fibukonto: " & CStr(intKDebiNr), MsgBoxStyle.Critical, "SIEMI")
                                        GoTo lblNext
                                    End If

                                    'Bankkonto 
                                    strDebitKreditKonto = CStr(intKDebiNr)
                                    'Lesen des Bankkontos

                                    Try
                                        ' The bank number comes from dBank through a left join, so
                                        ' it can be empty or non-numeric. Both cases, and 0, fall
                                        ' back to the payment account from the form.
                                        intMWSTNr = CInt(strKontoAlt)
                                    Catch ex As FormatException
                                        intMWSTNr = 0
                                    Catch ex As InvalidCastException
                                        intMWSTNr = 0
                                    End Try
                                    ' Example: BankNummer '1022' books against 1022. An empty
                                    ' value, a text value or '0' books against the payment account
                                    ' from TxtFibuKontoZahlungen.
                                    If intMWSTNr = 0 Then
                                        strKontoAlt = CStr(intKZahlung)
                                    End If
                                    ' The chosen account must exist in the client. Otherwise the
                                    ' run stops before any voucher line for this row is created.
                                    intRc = CType(MandObj.NeuKonto, OKonto).Lesen(strKontoAlt.Trim)
                                    If intRc <> 0 Then
                                        MsgBox("Bankkonto kann nicht gelesen werden! (" & strKontoAlt.Trim & ")", MsgBoxStyle.Critical, "SIEMI")
                                        GoTo lblNext
                                    End If

                                    ' FakturenArt 3 is a payment, or a deduction when the amount
                                    ' is negative. 4 is a credit note with VAT correction. Any
                                    ' other selected type (5, 6) is booked as a credit note
                                    ' without VAT.
                                    If strFakturenArt = "3" Then       'Zahlung
                                        ' The outer test already requires an absolute amount above
                                        ' 0.01, so this splits positive amounts from those at
                                        ' -0.01 or below. Example: 250.00 is booked as a payment
                                        ' and -40.00 as a deduction.
                                        If dblBuchungsbetrag > 0.01 Then 'Zahlung
                                            Try
                                                'Buchung der Zahlung
                                                BelegObj = CType(MandObj.NeuBeleg, OBeleg)
                                                ' For a payment the debtor account is booked on Soll
                                                ' with the foreign currency amount, and the bank
                                                ' account on Haben with the same amount in the base
                                                ' currency.
                                                blnSoll = True
                                                intRc = BelegObj.Buchen2(dtmRezDatum, blnSoll, strDebitKreditKonto, "", strBuchtext, dblBuchungsbetrag, dblRPAmount)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Zahlungsbuchung (Soll): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                End If

                                                'Gegenbuchung Bankkontos
                                                blnSoll = False
                                                ' Both lines go into the same BelegObj. Buchen
                                                ' receives only the base amount, so before the
                                                ' insert the voucher holds a Soll line and a Haben
                                                ' line of the same base amount.
                                                intRc = BelegObj.Buchen(dtmRezDatum, blnSoll, strKontoAlt.Trim, strBuchtext, dblBuchungsbetrag)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Bankbuchung (Haben): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                Else
                                                    'Wechseln BelegNr
                                                    Try
                                                        ' deciBelegNr is never advanced in this method.
                                                        ' Every voucher asks FreieBelegNr for a free number
                                                        ' from the same start value.
                                                        BelegObj.SetBelegNr(MandObj.FreieBelegNr(deciBelegNr))
                                                    Catch ex As NotImplementedException
                                                        MsgBox("Fehler in beim Setzen der Beleg-Nr.: " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try
                                                    ' The invoice is marked as transferred only after
                                                    ' this insert returns 0. A failed insert leaves
                                                    ' ZahlungFibu at '0', and the invoice is offered
                                                    ' again next time.
                                                    intRc = MandObj.BelegEinfügen(BelegObj)
                                                    If intRc <> 0 Then 'Fehler beim Schreiben
                                                        ' Positive and negative codes only change the
                                                        ' message text. Both stop the run with ZahlungFibu
                                                        ' still '0' for this invoice.
                                                        If intRc > 0 Then
                                                            MsgBox("Fehler beim Schreiben der Zahlung! " & vbCr & _
                                                                   "Fehlermeldung " & CStr(intRc) & vbCr & _
                                                                   "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                                                        Else
                                                            MsgBox("Fehler beim Schreiben der Zahlung! " & vbCr & _
                                                                   "Fehlermeldung " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        End If
                                                        GoTo lblNext
                                                    End If

                                                    'Update der Fakturen als in Fibu übergeben
                                                    strSQLINSERT = "UPDATE mRechnung Set " & _
                                                                "ZahlungFibu = '1', " & _
                                                                "UpdatedBy = @UpdatedbyZZ" & CStr(intLf) & CStr(intLoop) & ", " & _
                                                                "UpdatedDate = @UpdatedDateZZ" & CStr(intLf) & CStr(intLoop) & _
                                                                " Where FakturenNummer = @FakNrZZ" & CStr(intLf) & CStr(intLoop)
                                                    ' If this update fails, the voucher is already
                                                    ' inserted in the accounting system while the
                                                    ' invoice keeps ZahlungFibu '0'. The invoice is then
                                                    ' selected again on the next run.
                                                    Try
                                                        ' Parameter names carry intLf and intLoop, for
                                                        ' example @FakNrZZ20 for the third invoice's first
                                                        ' row. The WHERE clause matches on FakturenNummer
                                                        ' alone, so every mRechnung row with this number
                                                        ' gets ZahlungFibu '1', whatever its FakturenArt.
                                                        sqlcmd2.Connection = sqlConnection2
                                                        sqlcmd2.CommandText = strSQLINSERT
                                                        sqlcmd2.Parameters.Add("@UpdatedbyZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                                        sqlcmd2.Parameters.Add("@UpdatedDateZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                                                        sqlcmd2.Parameters.Add("@FakNrZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                                                        sqlcmd2.ExecuteNonQuery()
                                                        sqlcmd2.Dispose()
                                                    Catch ex As SqlException
                                                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try

                                                    ' Each booked payment adds one log line, which is
                                                    ' the form's record of which invoices were handled
                                                    ' in this run.
                                                    RichTextBox1.Text &= "...Zahlung " & CStr(intFak) & vbLf
                                                End If
                                            Catch ex As SqlException
                                                MsgBox("Fehler beim Schreiben der Zahlung! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo lblNext
                                            End Try
                                        Else    'Abzug mit MWST-Korrektur
                                            ' Example: 'Umbau Halle,1005' becomes 'Umbau
                                            ' Halle,1005 AB'.
                                            strBuchtext = strBuchtext & " AB"
                                            'Abzug abspeichern
                                            dblBuchungsbetrag = Math.Abs(dblBuchungsbetrag)
                                            dblRPAmount = Math.Abs(dblRPAmount)

                                            If dblBuchungsbetrag > 0.01 Then 'Abzug
                                                Try
                                                    ' Absolute values are added, so negative VAT columns
                                                    ' of a deduction still give a positive sum. Example:
                                                    ' MWSTB1 -2.86 and MWSTB6 0 give 2.86, which the
                                                    ' rounding below turns into 2.85.
                                                    dblMWST = Math.Abs(dblBeitragO100) + Math.Abs(dblBeitragO80) + Math.Abs(dblBeitragI100) + Math.Abs(dblBeitragI80) + Math.Abs(dblBeitragIB)
                                                    ' Rounds the VAT to 0.05 steps. Example: 12.37 * 20
                                                    ' = 247.4, which rounds to 247, and 247 / 20 =
                                                    ' 12.35. Math.Round rounds halves to even, so 246.5
                                                    ' becomes 246.
                                                    dblMWST = Math.Round(dblMWST * 20) / 20
                                                    ' Only one tax code is used for the whole VAT sum:
                                                    ' the first non-zero of MWSTB1 (code 2), MWSTB2 (3),
                                                    ' MWSTB6 (6), MWSTB7 (7), MWSTB9 (9). If all are
                                                    ' zero, code 0 with rate 0 is used.
                                                    If Math.Abs(dblBeitragO100) > 0.0 Then
                                                        ' The two lookups take their arguments in opposite
                                                        ' order. LesenMWSTExportCode gets the date and then
                                                        ' the code as text, while LesenMWSTSatz gets the
                                                        ' code as a number and then the date.
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(2))
                                                        dblMWSTSatz = LesenMWSTSatz(2, dtmRezDatum)
                                                    ElseIf Math.Abs(dblBeitragO80) > 0.0 Then
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(3))
                                                        dblMWSTSatz = LesenMWSTSatz(3, dtmRezDatum)
                                                    ElseIf Math.Abs(dblBeitragI100) > 0.0 Then
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(6))
                                                        dblMWSTSatz = LesenMWSTSatz(6, dtmRezDatum)
                                                    ElseIf Math.Abs(dblBeitragI80) > 0.0 Then
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(7))
                                                        dblMWSTSatz = LesenMWSTSatz(7, dtmRezDatum)
                                                    ElseIf Math.Abs(dblBeitragIB) > 0.0 Then
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(9))
                                                        dblMWSTSatz = LesenMWSTSatz(9, dtmRezDatum)
                                                    Else
                                                        ' With all five amounts at zero, the export code for
                                                        ' 0 is still looked up and must exist in the client,
                                                        ' while the rate stays 0.
                                                        strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(0))
                                                        dblMWSTSatz = 0.0
                                                    End If
                                                    ' The tax object must be read successfully before
                                                    ' BuchenSt can use it. An unknown code stops the run
                                                    ' before the voucher gets any line.
                                                    SteuerObj = CType(MandObj.NeuSteuer, OSteuer)
                                                    intRc = SteuerObj.Lesen(strMWSTExportCode)
                                                    If intRc <> 0 Then
                                                        MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & CStr(intRc) & ")" & strMWSTExportCode, MsgBoxStyle.Critical, "SIEMI")
                                                        SteuerObj = Nothing
                                                        GoTo lblNext
                                                    End If
                                                    ' Both amounts are rounded to cents before the check
                                                    ' and the split. dblMWST is already in 0.05 steps,
                                                    ' so this only removes floating-point remainders.
                                                    dblBuchungsbetrag = Math.Round(dblBuchungsbetrag, 2)
                                                    dblMWST = Math.Round(dblMWST, 2)
                                                    dblMWST = Math.Abs(dblMWST)

                                                    ' Plausibility check of the VAT against the gross
                                                    ' amount. Example: 107.70 / (100 + 7.7) * 7.7 =
                                                    ' 7.70; if dblMWST is 7.60, the difference 0.10
                                                    ' exceeds 0.04 and a warning is logged. The booking
                                                    ' still goes ahead.
                                                    If Math.Abs(dblBuchungsbetrag / (100 + dblMWSTSatz) * dblMWSTSatz - dblMWST) > 0.04 Then
                                                        ' The logged figure is signed. It is positive when
                                                        ' the VAT derived from the gross amount exceeds the
                                                        ' stored VAT, and negative otherwise.
                                                        RichTextBox1.Text &= "...MWST für Abzug " & CStr(intFak) & " nicht korrekt (" & CStr(dblBuchungsbetrag / (100 + dblMWSTSatz) * dblMWSTSatz - dblMWST) & "), bitte in Fibu korrigieren! (ev. mehrere MWST-Sätze auf der Rechnung)" & vbLf
                                                    End If
                                                    'Buchung von Abzug und MWST
                                                    BelegObj = CType(MandObj.NeuBeleg, OBeleg)
                                                    blnSoll = False
                                                    ' BuchenSt gets the net amount plus the VAT
                                                    ' separately. Example: a gross of 107.70 with VAT of
                                                    ' 7.70 books 100.00 net. The amount must be reduced
                                                    ' before this call and restored before Buchen2,
                                                    ' because both calls share the variable.
                                                    dblBuchungsbetrag = dblBuchungsbetrag - Math.Abs(dblMWST)
                                                    intRc = BelegObj.BuchenSt(dtmRezDatum, blnSoll, strKontoAlt.Trim, "", strBuchtext, dblBuchungsbetrag, dblRPAmount, Math.Abs(dblMWST), SteuerObj)
                                                    If intRc <> 0 Then
                                                        MsgBox("Fehler in der Bankbuchung (Haben): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End If

                                                    'Zahlung buchen
                                                    dblBuchungsbetrag = dblBuchungsbetrag + Math.Abs(dblMWST)
                                                    blnSoll = True
                                                    ' Example: a gross of 107.70 with VAT of 7.70 books
                                                    ' 100.00 net plus 7.70 tax on Haben of the bank
                                                    ' account, then 107.70 on Soll of the debtor
                                                    ' account.
                                                    intRc = BelegObj.Buchen2(dtmRezDatum, blnSoll, strDebitKreditKonto.Trim, "", strBuchtext, dblBuchungsbetrag, dblRPAmount)
                                                    If intRc <> 0 Then
                                                        MsgBox("Fehler in der Zahlungsbuchung (Soll): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End If

                                                    'Wechseln BelegNr
                                                    Try
                                                        ' Assigning the voucher number and inserting the
                                                        ' voucher follow the same steps as for a payment.
                                                        BelegObj.SetBelegNr(MandObj.FreieBelegNr(deciBelegNr))
                                                    Catch ex As NotImplementedException
                                                        MsgBox("Fehler in beim Setzen der Beleg-Nr.: " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try
                                                    intRc = MandObj.BelegEinfügen(BelegObj)
                                                    If intRc <> 0 Then 'Fehler beim Schreiben
                                                        If intRc > 0 Then
                                                            MsgBox("Fehler beim Schreiben der Zahlung! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc) & vbCr & _
                                                             "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                                                        Else
                                                            MsgBox("Fehler beim Schreiben der Zahlung! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        End If
                                                        GoTo lblNext
                                                    End If

                                                    ' The tax object is dropped after a successful
                                                    ' insert, and each row looks up its own again.
                                                    SteuerObj = Nothing

                                                    If intRc = 0 Then
                                                        'Update der Fakturen als in Fibu übergeben
                                                        strSQLINSERT = "UPDATE mRechnung Set " & _
                                                                    "ZahlungFibu = '1', " & _
                                                                    "UpdatedBy = @UpdatedbyZZ" & CStr(intLf) & CStr(intLoop) & ", " & _
                                                                    "UpdatedDate = @UpdatedDateZZ" & CStr(intLf) & CStr(intLoop) & _
                                                                    " Where FakturenNummer = @FakNrZZ" & CStr(intLf) & CStr(intLoop)
                                                        Try
                                                            sqlcmd2.Connection = sqlConnection2
                                                            sqlcmd2.CommandText = strSQLINSERT
                                                            ' The three parameters are added in a different
                                                            ' order than in the payment branch. They are bound
                                                            ' by name, so the order has no effect.
                                                            sqlcmd2.Parameters.Add("@FakNrZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                                                            sqlcmd2.Parameters.Add("@UpdatedbyZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                                            sqlcmd2.Parameters.Add("@UpdatedDateZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                                                            sqlcmd2.ExecuteNonQuery()
                                                            sqlcmd2.Dispose()
                                                        Catch ex As SqlException
                                                            MsgBox("Fehler beim Setzen des Abzuges als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                            GoTo lblNext
                                                        End Try

                                                        ' One log line per booked deduction, in the same
                                                        ' place as the payment line.
                                                        RichTextBox1.Text &= "...Abzug " & CStr(intFak) & vbLf
                                                    End If
                                                Catch ex As SqlException
                                                    MsgBox("Fehler beim Schreiben der MWST (Abzug)! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                End Try
                                            End If

                                        End If
                                    Else	'Gutschrift inkl. MWST-Korrektur
                                        ' A credit note with VAT uses the same tax-code choice and
                                        ' 0.05 rounding as a deduction.
                                        If strFakturenArt = "4" Then
                                            Try
                                                'Buchung der Mehrwertsteuer
                                                BelegObj = CType(MandObj.NeuBeleg, OBeleg)
                                                ' Example: 'Umbau Halle,1005' becomes 'Umbau
                                                ' Halle,1005 GUZA'.
                                                strBuchtext = strBuchtext & " GUZA"
                                                'Abzug abspeichern
                                                dblMWST = Math.Abs(dblBeitragO100) + Math.Abs(dblBeitragO80) + Math.Abs(dblBeitragI100) + Math.Abs(dblBeitragI80) + Math.Abs(dblBeitragIB)
                                                dblMWST = Math.Round(dblMWST * 20) / 20
                                                If Math.Abs(dblBeitragO100) > 0.0 Then
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(2))
                                                    dblMWSTSatz = LesenMWSTSatz(2, dtmRezDatum)
                                                ElseIf Math.Abs(dblBeitragO80) > 0.0 Then
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(3))
                                                    dblMWSTSatz = LesenMWSTSatz(3, dtmRezDatum)
                                                ElseIf Math.Abs(dblBeitragI100) > 0.0 Then
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(6))
                                                    dblMWSTSatz = LesenMWSTSatz(6, dtmRezDatum)
                                                ElseIf Math.Abs(dblBeitragI80) > 0.0 Then
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(7))
                                                    dblMWSTSatz = LesenMWSTSatz(7, dtmRezDatum)
                                                ElseIf Math.Abs(dblBeitragIB) > 0.0 Then
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(9))
                                                    dblMWSTSatz = LesenMWSTSatz(9, dtmRezDatum)
                                                Else
                                                    strMWSTExportCode = LesenMWSTExportCode(dtmRezDatum, CStr(0))
                                                    dblMWSTSatz = 0.0
                                                End If
                                                SteuerObj = CType(MandObj.NeuSteuer, OSteuer)
                                                intRc = SteuerObj.Lesen(strMWSTExportCode)
                                                If intRc <> 0 Then
                                                    MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & CStr(intRc) & ")" & strMWSTExportCode, MsgBoxStyle.Critical, "SIEMI")
                                                    SteuerObj = Nothing
                                                    GoTo lblNext
                                                End If
                                                ' Unlike deductions and credit notes without VAT,
                                                ' this branch does not make dblBuchungsbetrag or
                                                ' dblRPAmount absolute. The amounts keep the sign
                                                ' they were read with.
                                                dblBuchungsbetrag = Math.Round(dblBuchungsbetrag, 2)
                                                dblMWST = Math.Round(dblMWST, 2)
                                                dblMWST = Math.Abs(dblMWST)

                                                If Math.Abs(dblBuchungsbetrag / (100 + dblMWSTSatz) * dblMWSTSatz - dblMWST) > 0.04 Then
                                                    RichTextBox1.Text &= "...MWST für Abzug " & CStr(intFak) & " nicht korrekt (" & CStr(dblBuchungsbetrag / (100 + dblMWSTSatz) * dblMWSTSatz - dblMWST) & "), bitte in Fibu korrigieren! (ev. mehrere MWST-Sätze auf der Rechnung)" & vbLf
                                                End If
                                                'Buchung Zahlung und MWST
                                                BelegObj = CType(MandObj.NeuBeleg, OBeleg)
                                                blnSoll = True
                                                ' Same net/gross split as for deductions, but with
                                                ' the sides swapped: the bank account with tax on
                                                ' Soll, the debtor account on Haben.
                                                dblBuchungsbetrag = dblBuchungsbetrag - Math.Abs(dblMWST)
                                                intRc = BelegObj.BuchenSt(dtmRezDatum, blnSoll, strKontoAlt.Trim, "", strBuchtext, dblBuchungsbetrag, dblRPAmount, Math.Abs(dblMWST), SteuerObj)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Gutschriftenbuchung (Soll): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                End If

                                                'Gegenbuchung MWST als Betrag
                                                dblBuchungsbetrag = dblBuchungsbetrag + Math.Abs(dblMWST)
                                                blnSoll = False
                                                intRc = BelegObj.Buchen2(dtmRezDatum, blnSoll, strDebitKreditKonto.Trim, "", strBuchtext, dblBuchungsbetrag, dblRPAmount)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Gutschriftenbuchung (Haben): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                Else
                                                    'Wechseln BelegNr
                                                    Try
                                                        BelegObj.SetBelegNr(MandObj.FreieBelegNr(deciBelegNr))
                                                    Catch ex As NotImplementedException
                                                        MsgBox("Fehler in beim Setzen der Beleg-Nr.: " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try
                                                    ' Same insert and error handling as for a payment.
                                                    ' On failure the invoice stays at ZahlungFibu '0'.
                                                    intRc = MandObj.BelegEinfügen(BelegObj)
                                                    If intRc <> 0 Then 'Fehler beim Schreiben
                                                        If intRc > 0 Then
                                                            MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc) & vbCr & _
                                                             "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                                                        Else
                                                            MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        End If
                                                        GoTo lblNext
                                                    End If

                                                    'Update der Fakturen als in Fibu übergeben
                                                    strSQLINSERT = "UPDATE mRechnung Set " & _
                                                                "ZahlungFibu = '1', " & _
                                                                "UpdatedBy = @UpdatedbyZZ" & CStr(intLf) & CStr(intLoop) & ", " & _
                                                                "UpdatedDate = @UpdatedDateZZ" & CStr(intLf) & CStr(intLoop) & _
                                                                " Where FakturenNummer = @FakNrZZ" & CStr(intLf) & CStr(intLoop)
                                                    Try
                                                        sqlcmd2.Connection = sqlConnection2
                                                        sqlcmd2.CommandText = strSQLINSERT
                                                        sqlcmd2.Parameters.Add("@FakNrZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                                                        sqlcmd2.Parameters.Add("@UpdatedbyZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                                        sqlcmd2.Parameters.Add("@UpdatedDateZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                                                        sqlcmd2.ExecuteNonQuery()
                                                        sqlcmd2.Dispose()
                                                    Catch ex As SqlException
                                                        MsgBox("Fehler beim Setzen des Abzuges als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try

                                                    ' One log line per booked credit note with VAT.
                                                    RichTextBox1.Text &= "...Gutschrift " & CStr(intFak) & vbLf
                                                End If
                                            Catch ex As SqlException
                                                MsgBox("Fehler beim Schreiben der MWST (Gutschrift)! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo lblNext
                                            End Try
                                        Else    'Gutschrift ohne MWST-Erf.
                                            ' Credit notes without VAT are booked by amount only.
                                            ' The sign is dropped, and Soll/Haben are swapped
                                            ' compared with a payment.
                                            dblBuchungsbetrag = Math.Abs(dblBuchungsbetrag)
                                            dblRPAmount = Math.Abs(dblRPAmount)
                                            Try
                                                ' Example: -80.00 becomes 80.00. The debtor account
                                                ' is booked on Haben with both amounts, then the
                                                ' bank account on Soll with the 80.00 base amount
                                                ' only.
                                                blnSoll = False
                                                'Buchung der Mehrwertsteuer
                                                BelegObj = CType(MandObj.NeuBeleg, OBeleg)
                                                ' Example: 'Umbau Halle,1005' becomes 'Umbau
                                                ' Halle,1005 GU'.
                                                strBuchtext = strBuchtext & " GU"
                                                intRc = BelegObj.Buchen2(dtmRezDatum, blnSoll, strDebitKreditKonto, "", strBuchtext, dblBuchungsbetrag, dblRPAmount)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Gutschriftenbuchung (Soll): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                End If

                                                'Gegenbuchung Bankkontos
                                                blnSoll = True
                                                ' As in the payment branch, Buchen receives only the
                                                ' base amount for the bank side.
                                                intRc = BelegObj.Buchen(dtmRezDatum, blnSoll, strKontoAlt.Trim, strBuchtext, dblBuchungsbetrag)
                                                If intRc <> 0 Then
                                                    MsgBox("Fehler in der Bankbuchung GU (Haben): " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo lblNext
                                                Else
                                                    'Wechseln BelegNr
                                                    Try
                                                        BelegObj.SetBelegNr(MandObj.FreieBelegNr(deciBelegNr))
                                                    Catch ex As NotImplementedException
                                                        MsgBox("Fehler in beim Setzen der Beleg-Nr.: " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try
                                                    intRc = MandObj.BelegEinfügen(BelegObj)
                                                    If intRc <> 0 Then 'Fehler beim Schreiben
                                                        If intRc > 0 Then
                                                            MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc) & vbCr & _
                                                             "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                                                        Else
                                                            MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr & _
                                                             "Fehlermeldung " & CStr(intRc), MsgBoxStyle.Critical, "SIEMI")
                                                        End If
                                                        GoTo lblNext
                                                    End If

                                                    'Update der Fakturen als in Fibu übergeben
                                                    strSQLINSERT = "UPDATE mRechnung Set " & _
                                                                "ZahlungFibu = '1', " & _
                                                                "UpdatedBy = @UpdatedbyZZ" & CStr(intLf) & CStr(intLoop) & ", " & _
                                                                "UpdatedDate = @UpdatedDateZZ" & CStr(intLf) & CStr(intLoop) & _
                                                                " Where FakturenNummer = @FakNrZZ" & CStr(intLf) & CStr(intLoop)
                                                    Try
                                                        sqlcmd2.Connection = sqlConnection2
                                                        sqlcmd2.CommandText = strSQLINSERT
                                                        sqlcmd2.Parameters.Add("@FakNrZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                                                        sqlcmd2.Parameters.Add("@UpdatedbyZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                                        sqlcmd2.Parameters.Add("@UpdatedDateZZ" & CStr(intLf) & CStr(intLoop), SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                                                        sqlcmd2.ExecuteNonQuery()
                                                        sqlcmd2.Dispose()
                                                    Catch ex As SqlException
                                                        MsgBox("Fehler beim Setzen des Abzuges als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo lblNext
                                                    End Try

                                                    RichTextBox1.Text &= "...Gutschrift " & CStr(intFak) & vbLf
                                                End If
                                            Catch ex As SqlException
                                                MsgBox("Fehler beim Schreiben der MWST (Gutschrift)! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo lblNext
                                            End Try

                                        End If
                                    End If
                                Else
                                    ' This branch uses a ZZZ prefix instead of ZZ, so its
                                    ' parameter names cannot repeat the ones added by the booking
                                    ' branches on the same sqlcmd2.
                                    strSQLINSERT = "UPDATE mRechnung Set " & _
                                             "ZahlungFibu = '1', " & _
                                             "UpdatedBy = @UpdatedbyZZZ" & CStr(intLf) & ", " & _
                                             "UpdatedDate = @UpdatedDateZZZ" & CStr(intLf) & _
                                             " Where FakturenNummer = @FakNrZZZ" & CStr(intLf)
                                    ' Example: for the fourth invoice (intLf 3) the names are
                                    ' @FakNrZZZ3, @UpdatedbyZZZ3 and @UpdatedDateZZZ3. Rows whose
                                    ' amount has an absolute value of 0.01 or less, such as 0 or
                                    ' 0.004, reach this branch.
                                    Try
                                        sqlcmd2.Connection = sqlConnection2
                                        sqlcmd2.CommandText = strSQLINSERT
                                        sqlcmd2.Parameters.Add("@FakNrZZZ" & CStr(intLf), SqlDbType.Int, 4, "FaktruenNummer").Value = intFak
                                        sqlcmd2.Parameters.Add("@UpdatedbyZZZ" & CStr(intLf), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                        sqlcmd2.Parameters.Add("@UpdatedDateZZZ" & CStr(intLf), SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                                        sqlcmd2.ExecuteNonQuery()
                                        sqlcmd2.Dispose()
                                    Catch ex As SqlException
                                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo lblNext
                                    End Try

                                    ' These invoices get their own log text, so zero-amount rows
                                    ' can be told apart from booked ones.
                                    RichTextBox1.Text &= ".........." & "Betrag Null " & CStr(intFak) & vbLf
                                End If
                            End If
                            ' Counts every row read, including rows already marked '1' that were
                            ' skipped, so later rows of the same invoice get different parameter
                            ' suffixes.
                            intLoop = intLoop + 1
                        Loop
                        ' Closing the reader frees sqlConnection for the next invoice's query.
                        sqlReader.Close()
                        sqlCommand.Dispose()
                    Catch ex As SqlException
                        ' A database error while reading the rows ends the whole run. Vouchers
                        ' inserted before it remain in the accounting client.
                        MsgBox("Fehler beim Lesen der Zahlung! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                        GoTo lblNext
                    End Try
                Next
                ' On normal completion, both connections are closed before the final log line.
                sqlConnection.Close()
                sqlConnection2.Close()
                RichTextBox1.Text &= vbLf & "Transfer abgeschlossen" & vbLf
                ' Exit Sub keeps the normal path from falling through into the error label below.
                Exit Sub

' Every GoTo lblNext ends the whole run, not just the current invoice. Invoices handled before the
' failure stay booked and marked as transferred.
lblNext:
                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                ' These checks are needed because a jump from the account checks happens before
                ' the New statements run, when both variables are still Nothing. Closing a
                ' connection that was never opened does nothing.
                If sqlConnection IsNot Nothing Then sqlConnection.Close()
                If sqlConnection2 IsNot Nothing Then sqlConnection2.Close()
            Catch ex As NotImplementedException
                ' A NotImplementedException from any SDK call inside the block ends up here, with
                ' the same warning line in the log.
                MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")
                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the accounting client and stores its path on the firm record (Version
    ''' 2020), so later sessions start with it.
    ''' </summary>
    Private Sub KnopfVerz_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles KnopfVerz.Click
        ' Lets the SDK offer its own client choice by logging in without a path or password. On
        ' success, the reported path becomes the global and the label text, and it is written to
        ' mFirma2012 for the current firm.
        Dim MandObj As OMandant
        Try
            MandObj = CType(New OMandant, OMandant)
            ' An empty path and password are passed, unlike the other logins, which use the stored
            ' path and the entered password.
            If MandObj.Login(2, "", "") = 0 Then
                gMandantBuchhaltung = MandObj.Pfad
                Me.LblSesamMandant.Text = gMandantBuchhaltung
                Dim sqlcmd As New SqlCommand
                Dim strSQLINSERT As String
                Dim strDatum As String = CStr([DateTime].Now)
                Dim sqlConnection As New SqlConnection

                sqlConnection.ConnectionString = myConnectionString
                sqlConnection.Open()

                ' Only rows with this FirmaId and Version 2020 are updated. If none match,
                ' ExecuteNonQuery changes nothing and no message is shown, while the new path
                ' still applies for the running session.
                strSQLINSERT = "UPDATE mFirma2012 Set "
                strSQLINSERT &= " MandantBuchhaltung = @MandantBuchhaltung, "
                strSQLINSERT &= " UpdatedBy = @Updatedby,"
                strSQLINSERT &= " UpdatedDate = @UpdatedDate "
                strSQLINSERT &= " Where FirmaId = @FirmaId AND Version = 2020 "
                Try
                    sqlcmd.Connection = sqlConnection
                    sqlcmd.CommandText = strSQLINSERT
                    sqlcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    sqlcmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    sqlcmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                    ' A Size of 200 on a VarChar parameter makes ADO.NET send at most 200
                    ' characters, so a longer path would be stored shortened.
                    sqlcmd.Parameters.Add("@MandantBuchhaltung", SqlDbType.VarChar, 200, "MandantBuchhaltung").Value = gMandantBuchhaltung
                    sqlcmd.ExecuteNonQuery()
                    sqlcmd.Dispose()
                Catch ex As SqlException
                    ' A failed save only shows a message. The global path set above stays changed
                    ' for the running session.
                    MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try
                sqlConnection.Close()
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try
    End Sub

    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        ' With an empty text and a non-empty list, the user is told, the first (lowest) number is
        ' selected and focus returns to the combo. With an empty list nothing happens.
        If CmbVonFakNr.Text Is "" Then
            If CmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbVonFakNr.SelectedIndex = 0
                Me.CmbVonFakNr.Focus()
            End If
        Else
            ' A negative index means the typed text matches no listed invoice. The selection falls
            ' back to the first entry and focus returns to the combo.
            If Me.CmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If Me.CmbVonFakNr.Items.Count > 0 Then
                    Me.CmbVonFakNr.SelectedIndex = 0
                    Me.CmbVonFakNr.Focus()
                End If
            Else
                ' Replaces the typed text with the list's display text, so the value read in
                ' BtnOK_Click matches an entry.
                Me.CmbVonFakNr.Text = Me.CmbVonFakNr.Items(Me.CmbVonFakNr.SelectedIndex).DisplayText
                ' Refresh repaints the combo so the corrected text shows at once.
                Me.CmbVonFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks for the To combo. An empty or unknown To value falls back to the first entry,
    ''' the lowest number, not the last. Example: list 1001 to 1010, typed 9999, From 1001: the
    ''' range becomes 1001 to 1001.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
            If CmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbBisFakNr.SelectedIndex = 0
                Me.CmbBisFakNr.Focus()
            End If
        Else
            If Me.CmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If Me.CmbBisFakNr.Items.Count > 0 Then
                    Me.CmbBisFakNr.SelectedIndex = 0
                    Me.CmbBisFakNr.Focus()
                End If
            Else
                Me.CmbBisFakNr.Text = Me.CmbBisFakNr.Items(Me.CmbBisFakNr.SelectedIndex).DisplayText
                Me.CmbBisFakNr.Refresh()
            End If
        End If
    End Sub

#Region "Textfelder auswählen"
    ''' <summary>
    ''' Selects the whole content when one of the number fields or combos enters edit mode, so
    ''' typing replaces the old value. The late-bound call compiles only with Option Strict Off for
    ''' this file.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TxtFibuKontoZahlungen.AfterEnterEditMode, _
        TxtFibuKontoDebi.AfterEnterEditMode, TxtFibuKontoMWST.AfterEnterEditMode, TxtStartBelegNr.AfterEnterEditMode, _
        CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode

        ' Late-bound call: every handled control must have a SelectAll method.
        sender.selectAll()

    End Sub
#End Region

    ''' <summary>
    ''' Opens the invoice selection dialog and stores its result in strAuswahlFakturen. The range
    ''' combos are then enabled or disabled to match, and the dialog is disposed.
    ''' </summary>
    Private Sub BtnAuswahl_Click(sender As Object, e As EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Cursors.AppStarting

        ' Cleared before the dialog opens, so cancelling it also drops an earlier selection.
        strAuswahlFakturen = ""
        ' The dialog starts with an empty strRechnungenGewaehlt and bolRechnungen set to False.
        ' TopMost keeps it in front of other windows.
        Dim frmChildForm As New FrmFakturenUeFakturen With {.TopMost = True, .strRechnungenGewaehlt = "", .bolRechnungen = False}
        Cursor.Current = Cursors.Default
        If frmChildForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            ' Only an OK result takes over the dialog's list. Any other result keeps the empty
            ' string set above.
            strAuswahlFakturen = frmChildForm.strRechnungenGewaehlt
        End If
        ' A selection disables the range combos, because BtnOK_Click ignores the range while a
        ' selection exists.
        If strAuswahlFakturen.Trim.Length > 0 Then
            Me.CmbVonFakNr.Enabled = False
            Me.CmbBisFakNr.Enabled = False
        Else
            Me.CmbVonFakNr.Enabled = True
            Me.CmbBisFakNr.Enabled = True
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its property has been read.
        frmChildForm.Dispose()
    End Sub

    ''' <summary>
    ''' After the form has closed, the outermost container in the MDI parent chain is asked to run
    ''' MdiFensterDarstellen with this form's caption. The call needs Me.MdiParent to be set and the
    ''' root of its chain to implement IFormAction. Only NotImplementedException is caught.
    ''' </summary>
    Private Sub FrmFakturenExportFibuZahlungen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Only the root of the parent chain counts. Whenever a parent exists, its result replaces this
    ''' control's own match, so the result is the outermost container if it implements IFormAction,
    ''' else Nothing.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim FrmIFormAction As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            FrmIFormAction = DirectCast(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            ' Example: the MdiParent A implements IFormAction and has no Parent, so A is returned.
            ' If A had a Parent B without the interface, the recursive call would return Nothing
            ' and replace A.
            FrmIFormAction = GetMIDParent(ctrl.Parent)
        End If

        Return FrmIFormAction
    End Function

End Class
