' Builds a text export file of payment bookings from invoices that are not yet marked as
' transferred, then marks each processed invoice in the database. On load the form restores its
' window layout, accounts, start document number and target folder from the registry, and it saves
' them again when it closes. PopulateFakNr fills the from/to invoice combo boxes with numbers that
' are still open. The selection dialog can replace that range with an explicit list of numbers.
' btnOK_Click checks the inputs, collects up to 1000 invoice numbers, writes one 26-line record
' per booking through a single StreamWriter, raises the running document number for each record
' and sets ZahlungFibu to '1' for each invoice.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.String
Imports System.Object
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.ComponentModel
Imports branevo.SIEMI2023.Rapporte

''' <summary>
''' The layout values, the accounts, the start document number and the export folder go through the
''' registry subkey "FakturenExportZahlungen". The export itself goes to the file txtOrdner.Text
''' &amp; lblDateiName.Text.
''' </summary>
Public Class FrmFakturenExportFibuZahlungenSage200

    ''' <summary>
    ''' Holds the invoice numbers picked in the selection dialog, joined into the text that goes
    ''' inside the SQL "IN (...)" clause. An empty or blank value means btnOK_Click uses the from/to
    ''' range of the combo boxes instead.
    ''' </summary>
    Private strAuswahlFakturen As String
    ''' <summary>
    ''' Export folder read from the registry value "OrdnerSage200", or the documents path by
    ''' default. It is copied into txtOrdner, and the export reads txtOrdner rather than this field.
    ''' </summary>
    Private strOrdnerExport As String
    ''' <summary>
    ''' When True, btnOK_Click writes an empty VAT field and subtracts no VAT amounts. When False,
    ''' it subtracts MWSTB1 + MWSTB2 from the amount and writes a VAT description line. btnOK_Click
    ''' sets it from CBSaldosatz at the start of each run.
    ''' </summary>
    Private bolSaldosatz As Boolean

    ''' <summary>
    ''' Restores the form's state from the registry, falling back to fixed defaults, and then loads
    ''' the list of open invoice numbers. Any runtime error while reading the registry values jumps
    ''' to the defaults block through On Error, so a missing or badly typed value resets every
    ''' setting at once rather than only the faulty one.
    ''' </summary>
    Private Sub FrmFakturenExportFibuZahlungenSage200_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intX As Integer
        Dim intY As Integer
        Dim intW As Integer
        Dim intH As Integer
        Dim intFZ As Integer
        Dim objRegKey As RegistryKey
        Dim strSoftware As String
        Dim strPfadReg As String

        strSoftware = branevo.SIEMI2023.Common.ModuleVariablen.gSoftware
        strPfadReg = branevo.SIEMI2023.Common.ModuleVariablen.gPfadReg
        ' When the FuncRegistry check against "SIEMI2023" fails, the alternate software name and
        ' registry path (gSoftwareVV, gPfadRegVV) are used for reading. Closing always writes back
        ' under gPfadReg.
        On Error GoTo ErrorHandlerStart
        If Not FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", "SIEMI2023") Then
            strSoftware = branevo.SIEMI2023.Common.ModuleVariablen.gSoftwareVV
            strPfadReg = branevo.SIEMI2023.Common.ModuleVariablen.gPfadRegVV
        End If

        ' The settings are read only when FuncRegistry confirms the "Left" value under the chosen
        ' software key. Otherwise control falls straight through into the defaults block below.
        If FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", strSoftware) Then
            objRegKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenExportZahlungen", True)
            On Error GoTo ErrorHandlerStart
            ' GetValue returns Object, and VB converts it implicitly. A value that is absent comes
            ' back as Nothing, which becomes 0, an empty string or False. A value that cannot be
            ' converted raises an error and goes to ErrorHandlerStart.
            intX = objRegKey.GetValue("Left")
            intY = objRegKey.GetValue("Top")
            intW = objRegKey.GetValue("Width")
            intH = objRegKey.GetValue("Height")
            intFZ = objRegKey.GetValue("WindowState")
            txtFibuKontoDebi.Text = objRegKey.GetValue("FibuKontoDebi")
            txtFibuKontoZahlungen.Text = objRegKey.GetValue("FibuKontoZahlungen")
            txtStartBelegNr.Text = objRegKey.GetValue("StartBelegNr")
            strOrdnerExport = objRegKey.GetValue("OrdnerSage200")
            bolSaldosatz = objRegKey.GetValue("Saldosatz")
            objRegKey.Close()
            objRegKey = Nothing
            GoTo Fortsetzen
        End If

' Defaults, reached either by falling through when no stored settings exist or through On Error.
' They give an 800 x 600 window at 0,0 in normal state, accounts "0", start document number 30000,
' the documents path as folder and Saldosatz on.
ErrorHandlerStart:

        intX = 0
        intY = 0
        intW = 800
        intH = 600
        intFZ = 2
        txtFibuKontoDebi.Text = "0"
        txtFibuKontoZahlungen.Text = "0"
        txtStartBelegNr.Text = "30000"
        strOrdnerExport = LesenPfadDokumente()
        bolSaldosatz = True

Fortsetzen:

        'Fensterbedingungen überprüfen
        Select Case intFZ
            ' intFZ follows the codes that Closing writes: 0 is maximized, 1 is minimized and 2 is
            ' normal with the stored position and size.
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intX
                Me.Top = intY
                Me.Width = intW
                Me.Height = intH
            ' Any other stored window code is treated like 2, so an unexpected value still gives a
            ' normal window with the stored bounds.
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intX
                Me.Top = intY
                Me.Width = intW
                Me.Height = intH
        End Select
        ' Whatever was stored, the checkbox ends up checked and disabled. Because btnOK_Click
        ' copies the checkbox into bolSaldosatz, every export runs with bolSaldosatz True.
        txtOrdner.Text = strOrdnerExport
        If bolSaldosatz Then
            CBSaldosatz.Checked = True
        Else
            CBSaldosatz.Checked = False
        End If
        CBSaldosatz.Checked = True
        CBSaldosatz.Enabled = False

        ' PopulateFakNr preselects the whole open range. Clearing strAuswahlFakturen puts the form
        ' in range mode until the selection dialog returns a list.
        PopulateFakNr()
        strAuswahlFakturen = ""

    End Sub

    ''' <summary>
    ''' Saves the window state, and for a normal window also its bounds, together with the entry
    ''' fields and the Saldosatz flag. The next Load reads them back. Position and size are written
    ''' only for a normal window, so the bounds from the last normal session survive a close while
    ''' maximized or minimized.
    ''' </summary>
    Private Sub FrmFakturenExportFibuZahlungenSage200_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim objRegKey As RegistryKey

        ' The key is opened for writing under gPfadReg. SetValue creates missing values but not
        ' the key, which must already exist.
        objRegKey = Registry.CurrentUser.OpenSubKey(branevo.SIEMI2023.Common.ModuleVariablen.gPfadReg & "FakturenExportZahlungen", True)
        If Me.WindowState = FormWindowState.Maximized Then
            objRegKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            objRegKey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            objRegKey.SetValue("WindowState", 2)
            objRegKey.SetValue("Top", Me.Top)
            objRegKey.SetValue("Left", Me.Left)
            objRegKey.SetValue("Width", Me.Width)
            objRegKey.SetValue("Height", Me.Height)
        End If
        ' Blank account fields are not written, so clearing a field before closing keeps the
        ' previously stored account.
        If txtFibuKontoDebi.Text.Trim.Length > 0 Then
            objRegKey.SetValue("FibuKontoDebi", txtFibuKontoDebi.Text)
        End If
        If txtFibuKontoZahlungen.Text.Trim.Length > 0 Then
            objRegKey.SetValue("FibuKontoZahlungen", txtFibuKontoZahlungen.Text)
        End If
        If Not IsNothing(txtOrdner.Text) Then
            objRegKey.SetValue("OrdnerSage200", txtOrdner.Text)
        End If
        ' txtStartBelegNr has been advanced by btnOK_Click after every written record, so the next
        ' run starts after the last number used.
        If Not IsNothing(txtStartBelegNr.Text) Then
            objRegKey.SetValue("StartBelegNr", txtStartBelegNr.Text)
        Else
            objRegKey.SetValue("StartBelegNr", "0")
        End If

        ' SetValue stores a Boolean as its text "True" or "False", and the implicit conversion in
        ' Load turns that text back into a Boolean.
        If CBSaldosatz.Checked Then
            objRegKey.SetValue("Saldosatz", True)
        Else
            objRegKey.SetValue("Saldosatz", False)
        End If
        objRegKey.Close()
        objRegKey = Nothing

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Fills both combo boxes with the same ascending list of open invoice numbers, selects the
    ''' first in "from" and the last in "to", and shows the project for each end. If no invoice
    ''' qualifies, each box gets a single "0" item. btnOK_Click treats a "0" in the from box, when
    ''' no selection list exists, as nothing to transfer.
    ''' </summary>
    Private Sub PopulateFakNr()

        Dim strSQL As String
        Dim cn1 As New SqlConnection
        Dim comm1 As New SqlCommand
        Dim dR As SqlDataReader

        cmbVonFakNr.Items.Clear()
        cmbVonFakNr.Text = ""
        cmbBisFakNr.Items.Clear()
        cmbBisFakNr.Text = ""

        ' Open means: belongs to the current firm gFirma, the project is not locked, FakturenArt
        ' is '3' to '6' and ZahlungFibu is still '0'. btnOK_Click repeats this filter, so the
        ' combo boxes and the export agree on which invoices qualify.
        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSQL &= " where mProjekte.FirmaId=" & gFirma & " and mProjekte.Gesperrt = '0'"
        strSQL &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5'or mRechnung.FakturenArt = '6') "
        strSQL &= " and mRechnung.ZahlungFibu = '0'"
        strSQL &= " order by FakturenNummer ASC "

        cn1.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
        cn1.Open()

        Try
            comm1.Connection = cn1
            comm1.CommandText = strSQL

            dR = comm1.ExecuteReader

            Do While dR.Read
                If Not dR.IsDBNull(0) Then
                    ' GetInt32 expects FakturenNummer to be an integer column. The number is
                    ' stored as text, which is what the combo boxes display and what btnOK_Click
                    ' parses back with CInt.
                    cmbVonFakNr.Items.Add(CStr(dR.GetInt32(0)))
                    cmbBisFakNr.Items.Add(CStr(dR.GetInt32(0)))
                End If
            Loop
            dR.Close()
        Catch exp As Exception
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & exp.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        comm1.Dispose()

        ' With open invoices 101, 102 and 105, "from" shows 101 and "to" shows 105, so the default
        ' range covers all of them.
        If cmbVonFakNr.Items.Count > 0 Then
            cmbVonFakNr.SelectedIndex = 0
        Else
            cmbVonFakNr.Items.Add("0")
            cmbVonFakNr.SelectedIndex = 0
        End If

        If cmbBisFakNr.Items.Count > 0 Then
            cmbBisFakNr.SelectedIndex = cmbBisFakNr.Items.Count - 1
        Else
            cmbBisFakNr.Items.Add("0")
            cmbBisFakNr.SelectedIndex = 0
        End If

        ' LesenProjektZuFakturaNr supplies the project label for each end of the range, including
        ' the "0" placeholder.
        If cmbVonFakNr.Text.Trim.Length > 0 Then
            lblVonProjekt.Text = LesenProjektZuFakturaNr(cmbVonFakNr.Text)
        Else
            lblVonProjekt.Text = ""
        End If

        If cmbBisFakNr.Text.Trim.Length > 0 Then
            lblBisProjekt.Text = LesenProjektZuFakturaNr(cmbBisFakNr.Text)
        Else
            lblBisProjekt.Text = ""
        End If
        cn1.Close()

    End Sub

    ''' <summary>
    ''' The lookup runs only while the user has focus on the box. Selections set in code during
    ''' PopulateFakNr or by the Leave handlers do not trigger a second database lookup, because
    ''' PopulateFakNr sets the labels itself.
    ''' </summary>
    Private Sub cmbVonFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVonFakNr.SelectionChanged

        If cmbVonFakNr.Focused Then
            If cmbVonFakNr.Text.Trim.Length > 0 Then
                lblVonProjekt.Text = LesenProjektZuFakturaNr(cmbVonFakNr.Text)
            End If
        End If

    End Sub

    Private Sub cmbBisFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBisFakNr.SelectionChanged

        If cmbBisFakNr.Focused Then
            If cmbBisFakNr.Text.Trim.Length > 0 Then
                lblBisProjekt.Text = LesenProjektZuFakturaNr(cmbBisFakNr.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the export. It checks the accounts, the start number and the folder, asks for
    ''' confirmation and opens the file for append or overwrite. It then collects up to 1000
    ''' qualifying invoice numbers on cn1. For each invoice it reads the rows, writes one record per
    ''' row that passes the checks and marks the invoice on cn2. After each record the running
    ''' document number rises by one and is shown in txtStartBelegNr.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim strDateiName As String
        Dim strFirmenName As String
        Dim intFakturenNr As Integer
        Dim intVonBelegNr As Integer
        Dim intBisBelegNr As Integer
        Dim intStartBelegnr As Integer
        Dim intDebitorenKonto As Integer
        Dim intZahlungsKonto As Integer
        Dim strAnzeigeStatus As String
        Dim ostrmBy As System.IO.StreamWriter
        Dim code As System.Text.Encoding = System.Text.Encoding.Default
        Dim intTageKontoNr As Integer
        Dim strIdeaKontonr As String
        Dim dblAnzahlKapp As Double
        Dim dblAnzahlMWST1 As Double
        Dim dblAnzahlMWST2 As Double
        Dim dblAnzahlMWST3 As Double
        Dim dblRechnungsBetrag1 As Double
        Dim dblRechnungsBetrag2 As Double
        Dim strFaktureTitel As String
        Dim dateFakturenDatum As Date
        Dim chZahlungFibu As Char
        Dim chBankNr As String
        Dim chMWSTCodePositiv As Char
        Dim dblMWSTSatzPositiv As Double
        Dim sqlSQL As String
        Dim strSqlZeit As String = CStr(Date.Now)
        Dim chRechnungsArt As Char
        Dim dateDatenUpdate As DateTime

        Dim hilfsArr() As Integer
        Dim i As Integer

        RichTextBox1.SelectAll()
        RichTextBox1.Clear()
        ' The checkbox is read once here. Every invoice in this run uses the same flag.
        If CBSaldosatz.Checked Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If

        ' A "0" in the from box is the placeholder that PopulateFakNr adds when nothing is open.
        ' Together with an empty selection there is nothing to export.
        If cmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Exit Sub
        End If

        ' The account must be at least 4 characters and must convert with CInt. "1100" passes,
        ' "110" is refused and "11A0" fails the conversion.
        If txtFibuKontoDebi.Text.Trim.Length < 4 Then
            MsgBox("Bitte Debitorenkonto angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        Else
            Try
                intDebitorenKonto = CInt(txtFibuKontoDebi.Text)
            Catch Exp As Exception
                intDebitorenKonto = 0
                MsgBox("Bitte richtiges Debitorenkonto angeben!", MsgBoxStyle.Information, "SIEMI Information")
                Exit Sub
            End Try
        End If

        ' This account is used as the booking account whenever an invoice has no bank number, or
        ' one that does not convert to an integer.
        If txtFibuKontoZahlungen.Text.Trim.Length < 4 Then
            MsgBox("Bitte ein Default Zahlungskonto angeben (für den Fall, dass den Zahlungen kein Zahlungskonto hinterlegt wurde)!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        Else
            Try
                intZahlungsKonto = CInt(txtFibuKontoZahlungen.Text)
            Catch Exp As Exception
                intZahlungsKonto = 0
                MsgBox("Bitte ein richtiges Zahlungskonto angeben!", MsgBoxStyle.Information, "SIEMI Information")
                Exit Sub
            End Try

        End If

        ' A blank start field means numbering starts at 1. Text that does not convert stops the
        ' run before anything is written.
        If txtStartBelegNr.Text.Trim.Length > 0 Then
            Try
                intStartBelegnr = CInt(txtStartBelegNr.Text)
            Catch Exp As Exception
                MsgBox("Bitte eine richtige Start-Belegnummer angeben!", MsgBoxStyle.Information, "SIEMI Information")
                Exit Sub
            End Try
        Else
            intStartBelegnr = 1
        End If

        ' Both the raw folder text and its FncText result must be non-empty before a file name is
        ' built from it.
        If txtOrdner.Text = "" Or branevo.SIEMI2023.Common.ModuleTools.FncText(txtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort wählen!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        ' The name is plain concatenation, so the folder text must end with a path separator.
        ' btnOrdner_Click appends "\" for that reason.
        strDateiName = txtOrdner.Text & lblDateiName.Text

        RichTextBox1.Text = "Beginn Transfer" & vbLf

        ' If either combo text does not convert, the range becomes 0 to 0. In range mode that
        ' selects only an invoice numbered 0.
        Try
            intVonBelegNr = CInt(cmbVonFakNr.Text)
            intBisBelegNr = CInt(cmbBisFakNr.Text)
        Catch exp As Exception
            intVonBelegNr = 0
            intBisBelegNr = 0
        End Try

        ' The confirmation text names the selected list when there is one, otherwise the range,
        ' matching the filter built below.
        If strAuswahlFakturen.Trim.Length > 0 Then
            strAnzeigeStatus = "Wollen Sie die Zahlungen der Rechnungen " & strAuswahlFakturen & " an Sage 200 übergeben?"
        Else
            strAnzeigeStatus = "Wollen Sie die Zahlungen " & intVonBelegNr & " bis " & intBisBelegNr & " an Sage 200 übergeben?"
        End If
        If MsgBox(strAnzeigeStatus, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Cursor.Current = System.Windows.Forms.Cursors.AppStarting

            RichTextBox1.Text = "Beginn Transfer" & vbLf & vbLf


            ' gDebiOderFibu changes only the status text. The export below runs in either case.
            If gDebiOderFibu = 1 Then
                RichTextBox1.Text &= "(nach vereinbarter MWST-Abrechnung)" & vbLf & vbLf
            Else
                RichTextBox1.Text &= "Nicht möglich" & vbLf & vbLf
            End If


            Dim cn1 As New SqlConnection
            Dim cn2 As New SqlConnection

            Try

                ' For an existing file, "Yes" appends to it. "No" leads to a second question,
                ' where "Yes" overwrites the file and "No" cancels the run. The cancel happens
                ' before any connection is opened. The writer uses Encoding.Default.
                If IO.File.Exists(strDateiName) Then
                    strAnzeigeStatus = "Wollen Sie die Fakturen der vorhandenen Exportdatei für Sage200 '" & strDateiName & "' anhägen?"
                    If MsgBox(strAnzeigeStatus, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                        strAnzeigeStatus = "Wollen Sie die vorhandene Exportdatei für Sage200 '" & strDateiName & "' überschreiben?"
                        If MsgBox(strAnzeigeStatus, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                            Exit Sub
                        Else
                            ostrmBy = New System.IO.StreamWriter(strDateiName, False, code)
                        End If
                    Else
                        ostrmBy = New System.IO.StreamWriter(strDateiName, True, code)
                    End If
                Else
                    ostrmBy = New System.IO.StreamWriter(strDateiName, False, code)
                End If

                Cursor.Current = System.Windows.Forms.Cursors.AppStarting

                Dim comm1 As New SqlCommand

                Dim comm2 As New SqlCommand
                Dim dR As SqlDataReader

                Dim x As Integer
                Dim y As Integer

                ' Same filter as PopulateFakNr, narrowed either to the selected list through IN or
                ' to the inclusive range. With range 101 to 105 and open invoices 101, 102 and
                ' 105, all three are returned in ascending order.
                sqlSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
                sqlSQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                sqlSQL &= " where mProjekte.FirmaId=" & gFirma & " and mProjekte.Gesperrt = '0' "
                sqlSQL &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6') "
                sqlSQL &= " and mRechnung.ZahlungFibu = '0' "
                ' strAuswahlFakturen is inserted into the SQL text as it stands, so it must
                ' already be a valid comma-separated list of numbers.
                If strAuswahlFakturen.Trim.Length > 0 Then
                    sqlSQL &= " and (mRechnung.FakturenNummer in (" & strAuswahlFakturen & ")) "
                Else
                    sqlSQL &= " and (mRechnung.FakturenNummer >= " & intVonBelegNr & " and mRechnung.FakturenNummer <=" & intBisBelegNr & ") "
                End If

                sqlSQL &= " order by FakturenNummer ASC "

                cn1.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                cn1.Open()
                cn2.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                cn2.Open()

                Try
                    comm1.Connection = cn1
                    comm1.CommandText = sqlSQL

                    ' The numbers are copied into an array first, so the reader on cn1 can be
                    ' closed and cn1 reused for the per-invoice query inside the loop.
                    dR = comm1.ExecuteReader
                    x = 0
                    ' The array always keeps one unused slot past the last number. x is the count
                    ' collected, so the loop below runs from 0 to x - 1.
                    ReDim Preserve hilfsArr(x)
                    Do While dR.Read

                        If Not dR.IsDBNull(0) Then
                            hilfsArr(x) = dR.GetInt32(0)
                            x += 1
                            ReDim Preserve hilfsArr(x)
                        End If

                        ' x counts the collected numbers. The 1000th row makes x 1000, reading
                        ' stops and only these 1000 invoices are transferred in this run.
                        If x > 999 Then
                            MsgBox("Es werden nur 1000 Zahlungen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                            Exit Do
                        End If

                    Loop
                    dR.Close()
                    comm1.Dispose()
                Catch exp As Exception
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exp.Message, MsgBoxStyle.Critical, "SIEMI")
                    GoTo ErrHandle
                End Try

                ' With no qualifying invoices x is 0, y is -1 and the loop body never runs. An
                ' empty file is then still created or left as it was.
                y = x - 1
                For i = 0 To y
                    intFakturenNr = hilfsArr(i)
                    RichTextBox1.Text &= "Start Zahlungen Faktura-Nr. " & intFakturenNr & vbLf

                    ' These values are reset before each invoice, so a NULL column falls back to
                    ' these defaults instead of keeping the previous invoice's value.
                    dblRechnungsBetrag1 = 0
                    dblAnzahlMWST1 = 0.0
                    dblAnzahlMWST2 = 0.0
                    intTageKontoNr = 0
                    strFaktureTitel = ""
                    strFirmenName = ""
                    chMWSTCodePositiv = "0"
                    chBankNr = ""
                    chRechnungsArt = "3"
                    strIdeaKontonr = ""
                    dblMWSTSatzPositiv = 0.0

                    ' Reads each invoice row with its bank number. The bank is a left outer join,
                    ' so an invoice without a bank still returns a row with column 7 NULL. Columns
                    ' used: 0 is the date, 1 the amount, 3 and 4 the VAT amounts, 7 the bank
                    ' number, 8 the project code, 10 the MWSTBerechnen flag, 11 the invoice type,
                    ' 12 ZahlungFibu, 13 the invoice text and 14 UpdatedDate.
                    sqlSQL = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " _
                        & " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2," _
                        & " mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankNummer," _
                        & "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mRechnung.FakturenArt, " _
                        & "mRechnung.ZahlungFibu, mRechnung.FakturenText, mRechnung.UpdatedDate " _
                        & "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId where mRechnung.FakturenNummer = " _
                        & intFakturenNr & " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6')"

                    comm1.Connection = cn1
                    comm1.CommandText = sqlSQL

                    dR = comm1.ExecuteReader


                    Try

                        Do While dR.Read

                            If Not dR.IsDBNull(0) Then
                                dateFakturenDatum = dR.GetDateTime(0)
                            Else
                                dateFakturenDatum = Date.Today
                            End If
                            If Not dR.IsDBNull(1) Then
                                dblRechnungsBetrag1 = dR.GetDouble(1)
                            End If
                            If Not dR.IsDBNull(2) Then
                                dblRechnungsBetrag2 = dR.GetDouble(2)
                            End If
                            If Not dR.IsDBNull(3) Then
                                dblAnzahlMWST1 = dR.GetDouble(3)
                            End If
                            If Not dR.IsDBNull(4) Then
                                dblAnzahlMWST2 = dR.GetDouble(4)
                            End If
                            If Not dR.IsDBNull(5) Then
                                dblAnzahlMWST3 = dR.GetDouble(5)
                            End If
                            If Not dR.IsDBNull(7) Then
                                chBankNr = dR.GetString(7).Trim
                            End If

                            ' The project code serves as the name in the VAT line and as the
                            ' fallback booking text. Codes longer than 30 characters are cut to
                            ' their first 30.
                            strFirmenName = dR.GetString(8)
                            If strFirmenName.Trim.Length > 30 Then
                                strFirmenName = Mid(strFirmenName, 1, 30)
                            End If

                            ' The booking text comes from FakturenText, or from the project code
                            ' when that is NULL. If the result is still blank, a fixed message
                            ' text is used.
                            If Not dR.IsDBNull(13) Then
                                strFaktureTitel = dR.GetString(13)

                            Else
                                strFaktureTitel = strFirmenName
                            End If
                            If strFaktureTitel.Trim.Length = 0 Then
                                strFaktureTitel = "Buchungstext nicht gefunden!"""
                            End If

                            ' MWSTBerechnen decides which VAT export code is looked up below. The
                            ' value "1" takes the code for argument 8 with a rate of 0.
                            If Not dR.IsDBNull(10) Then
                                chMWSTCodePositiv = CStr(dR.GetString(10))
                            End If

                            If Not dR.IsDBNull(11) Then
                                chRechnungsArt = CStr(dR.GetString(11))
                            End If

                            ' A NULL ZahlungFibu counts as not yet transferred.
                            If Not dR.IsDBNull(12) Then
                                chZahlungFibu = CStr(dR.GetString(12))
                            Else
                                chZahlungFibu = "0"
                            End If

                            If Not dR.IsDBNull(14) Then
                                dateDatenUpdate = dR.GetDateTime(14)
                            Else
                                dateDatenUpdate = Date.Today
                            End If

                            ' The invoice number is appended to the booking text. Text "Rechnung"
                            ' for invoice 4711 becomes "Rechnung 4711".
                            strFaktureTitel = strFaktureTitel & " " & intFakturenNr

                            ' Only rows not yet transferred produce a record. After the loop,
                            ' however, the UPDATE marks the invoice for every row it has.
                            If chZahlungFibu = "0" Then

                                ' Amounts whose absolute value is 0.01 or less write no record and
                                ' only log "Betrag Null". The invoice is still marked as
                                ' transferred below.
                                If Math.Abs(dblRechnungsBetrag1) > 0.01 Then

                                    ' The bank number becomes the booking account. A NULL bank
                                    ' leaves chBankNr as "", CInt("") throws, and the default
                                    ' payment account is used instead. Bank "1020" gives 1020,
                                    ' while a missing bank gives intZahlungsKonto.
                                    Try
                                        intTageKontoNr = CInt(chBankNr)
                                    Catch ex As Exception
                                        chBankNr = intZahlungsKonto
                                        intTageKontoNr = intZahlungsKonto
                                    End Try

                                    ' Type "3" is split by sign. An amount above 0.01 writes the
                                    ' plain record. An amount below -0.01 goes to the VAT branch
                                    ' further down, and its absolute value is written.
                                    If chRechnungsArt = "3" Then

                                        ' In this branch the bank account is the first account and
                                        ' the debtor account is the counter account.
                                        If dblRechnungsBetrag1 > 0.01 Then

                                            Try

                                                ' The record is 26 lines. In order: "0", the
                                                ' document number, the invoice date as JJJJMMTT, the
                                                ' account, the text, "CHF", "1" and the amount; then
                                                ' the VAT field (empty here), the counter account,
                                                ' an empty line, two "CHF"/"1"/amount groups, the
                                                ' amount again, two empty lines, the update date,
                                                ' three empty lines and "0". The other branches keep
                                                ' this layout and change only the accounts, the
                                                ' document number or the VAT field.
                                                ostrmBy.WriteLine("0")
                                                ostrmBy.WriteLine(CStr(intStartBelegnr))
                                                ostrmBy.WriteLine(DatumInJJJJMMTT(dateFakturenDatum))
                                                ostrmBy.WriteLine(CStr(intTageKontoNr))
                                                ostrmBy.WriteLine(strFaktureTitel)
                                                ostrmBy.WriteLine("CHF")
                                                ostrmBy.WriteLine("1")
                                                ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine(CStr(intDebitorenKonto))
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("CHF")
                                                ostrmBy.WriteLine("1")
                                                ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("CHF")
                                                ostrmBy.WriteLine("1")
                                                ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                                ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine(DatumInJJJJMMTT(dateDatenUpdate))
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("")
                                                ostrmBy.WriteLine("0")

                                                RichTextBox1.Text &= "...Zahlung " & intFakturenNr & vbLf

                                                ' The counter rises only after a record has been
                                                ' written and is shown in txtStartBelegNr, which
                                                ' Closing stores. A run that starts at 30000 and
                                                ' writes three records leaves 30003.
                                                intStartBelegnr = intStartBelegnr + 1
                                                txtStartBelegNr.Text = intStartBelegnr


                                            Catch ExP As Exception

                                                MsgBox("Fehler beim Schreiben der Zahlung! " & ExP.Message, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo ErrHandle

                                            End Try

                                        Else

                                            'zweite Buchung MWST
                                            If bolSaldosatz Then
                                                ' With Saldosatz the VAT amount is 0 and the amount
                                                ' is written unchanged apart from its sign. For
                                                ' -1000 the record shows 1000.
                                                dblAnzahlKapp = 0.0
                                            Else
                                                ' Without Saldosatz the two VAT amounts are
                                                ' subtracted before the absolute value is taken. For
                                                ' -1000 with VAT amounts 70 and 7.7 this gives
                                                ' -1077.7, and 1077.7 is written.
                                                dblAnzahlKapp = dblAnzahlMWST1 + dblAnzahlMWST2
                                                dblRechnungsBetrag1 = dblRechnungsBetrag1 - dblAnzahlKapp
                                            End If
                                            dblRechnungsBetrag1 = Math.Abs(dblRechnungsBetrag1)
                                            dblAnzahlKapp = Math.Abs(dblAnzahlKapp)

                                            ' The export code and rate matter only for the VAT
                                            ' field, which is written only when bolSaldosatz is
                                            ' False. A non-zero VAT amount selects the lookups for
                                            ' argument 3, and a zero VAT amount selects those for
                                            ' argument 0.
                                            If chMWSTCodePositiv = "1" Then
                                                strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 8)
                                                dblMWSTSatzPositiv = 0
                                            Else
                                                If dblAnzahlKapp > 0 Then
                                                    strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 3)
                                                    dblMWSTSatzPositiv = LesenMWSTSatz(3, dateFakturenDatum)
                                                Else
                                                    strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 0)
                                                    dblMWSTSatzPositiv = LesenMWSTSatz(0, dateFakturenDatum)
                                                End If

                                            End If

                                            ostrmBy.WriteLine("0")
                                            ostrmBy.WriteLine(CStr(intStartBelegnr))
                                            ostrmBy.WriteLine(DatumInJJJJMMTT(dateFakturenDatum))
                                            ostrmBy.WriteLine(CStr(intTageKontoNr))
                                            ostrmBy.WriteLine(strFaktureTitel)
                                            ostrmBy.WriteLine("CHF")
                                            ostrmBy.WriteLine("1")
                                            ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                            ' The VAT field is empty under Saldosatz. Otherwise it
                                            ' packs the export code, the name with the rate, the
                                            ' VAT amount and the rate into one line, with the
                                            ' pieces separated by "{<}" and closed by "{>}".
                                            If bolSaldosatz Then
                                                ostrmBy.WriteLine("")
                                            Else
                                                ostrmBy.WriteLine(strIdeaKontonr & "{<} " & strFirmenName & " - MWST " & dblMWSTSatzPositiv & "%{<} " & CStr(dblAnzahlKapp) & "{<}" & dblMWSTSatzPositiv & "{>}")
                                            End If
                                            ostrmBy.WriteLine(CStr(intDebitorenKonto))
                                            ostrmBy.WriteLine("")

                                            ostrmBy.WriteLine("CHF")
                                            ostrmBy.WriteLine("1")
                                            ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine("CHF")
                                            ostrmBy.WriteLine("1")
                                            ostrmBy.WriteLine(CStr(dblRechnungsBetrag1)) 'CHF
                                            ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine(DatumInJJJJMMTT(dateDatenUpdate))
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine("")
                                            ostrmBy.WriteLine("0")

                                            RichTextBox1.Text &= "...Abzug " & intFakturenNr & vbLf

                                            intStartBelegnr = intStartBelegnr + 1
                                            txtStartBelegNr.Text = intStartBelegnr

                                        End If

                                    ElseIf chRechnungsArt = "4" Then

                                        ' Type "4" goes through the same VAT and sign handling as
                                        ' negative type "3", without a sign test.
                                        If bolSaldosatz Then
                                            dblAnzahlKapp = 0.0
                                        Else
                                            dblAnzahlKapp = dblAnzahlMWST1 + dblAnzahlMWST2
                                            dblRechnungsBetrag1 = dblRechnungsBetrag1 - dblAnzahlKapp
                                        End If
                                        dblRechnungsBetrag1 = Math.Abs(dblRechnungsBetrag1)
                                        dblAnzahlKapp = Math.Abs(dblAnzahlKapp)

                                        If chMWSTCodePositiv = "1" Then
                                            strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 8)
                                            dblMWSTSatzPositiv = 0
                                        Else
                                            If dblAnzahlKapp > 0 Then
                                                strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 3)
                                                dblMWSTSatzPositiv = LesenMWSTSatz(3, dateFakturenDatum)
                                            Else
                                                strIdeaKontonr = LesenMWSTExportCode(dateFakturenDatum, 0)
                                                dblMWSTSatzPositiv = LesenMWSTSatz(0, dateFakturenDatum)
                                            End If

                                        End If

                                        ostrmBy.WriteLine("0")
                                        ' This record carries the invoice number as its document
                                        ' number instead of intStartBelegnr, yet the running
                                        ' counter still advances below.
                                        ostrmBy.WriteLine(CStr(intFakturenNr))
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateFakturenDatum))
                                        ostrmBy.WriteLine(CStr(intTageKontoNr))
                                        ostrmBy.WriteLine(strFaktureTitel)
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        If bolSaldosatz Then
                                            ostrmBy.WriteLine("")
                                        Else
                                            ostrmBy.WriteLine(strIdeaKontonr & "{<} " & strFirmenName & " - MWST " & dblMWSTSatzPositiv & "%{<} " & CStr(dblAnzahlKapp) & "{<}" & dblMWSTSatzPositiv & "{>}")
                                        End If
                                        ostrmBy.WriteLine(CStr(intDebitorenKonto))
                                        ostrmBy.WriteLine("")

                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateDatenUpdate))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("0")

                                        RichTextBox1.Text &= "...Gutschrift an uns " & intFakturenNr & vbLf

                                        intStartBelegnr = intStartBelegnr + 1
                                        txtStartBelegNr.Text = intStartBelegnr

                                    ElseIf chRechnungsArt = "5" Then
                                        'Gutschrift an uns
                                        ostrmBy.WriteLine("0")
                                        ' Types "5" and "6" swap the accounts: the debtor account
                                        ' comes first and the bank account is the counter account.
                                        ' The amount is written with its stored sign, and no VAT
                                        ' field is filled.
                                        ostrmBy.WriteLine(CStr(intStartBelegnr))
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateFakturenDatum))
                                        ostrmBy.WriteLine(CStr(intDebitorenKonto))
                                        ostrmBy.WriteLine(strFaktureTitel)
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine(CStr(intTageKontoNr))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateDatenUpdate))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("0")

                                        RichTextBox1.Text &= "...Gutschrift an uns " & intFakturenNr & vbLf

                                        intStartBelegnr = intStartBelegnr + 1
                                        txtStartBelegNr.Text = intStartBelegnr

                                    ElseIf chRechnungsArt = "6" Then
                                        'Gutschrift an Kunde
                                        ostrmBy.WriteLine("0")
                                        ' Written exactly like type "5". Only the status text
                                        ' differs.
                                        ostrmBy.WriteLine(CStr(intStartBelegnr))
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateFakturenDatum))
                                        ostrmBy.WriteLine(CStr(intDebitorenKonto))
                                        ostrmBy.WriteLine(strFaktureTitel)
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine(CStr(intTageKontoNr))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("CHF")
                                        ostrmBy.WriteLine("1")
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine(CStr(dblRechnungsBetrag1))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine(DatumInJJJJMMTT(dateDatenUpdate))
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("")
                                        ostrmBy.WriteLine("0")

                                        RichTextBox1.Text &= "...Gutschrift an Kunde " & intFakturenNr & vbLf

                                        intStartBelegnr = intStartBelegnr + 1
                                        txtStartBelegNr.Text = intStartBelegnr

                                    End If

                                Else
                                    ' Logged only. The invoice is still marked transferred by the
                                    ' UPDATE below and drops out of the open list.
                                    RichTextBox1.Text &= "..........Betrag Null " & intFakturenNr & vbLf
                                End If

                            End If

                        Loop

                        ' Marks every mRechnung row with this invoice number as transferred, using
                        ' one timestamp (strSqlZeit) taken when the click began and the current
                        ' user id.
                        sqlSQL = "UPDATE mRechnung Set ZahlungFibu = '1', " _
                            & "UpdatedBy = " & gUserId & ", " _
                            & "UpdatedDate = '" & strSqlZeit & "' " _
                            & "Where FakturenNummer = " _
                            & intFakturenNr

                        Try
                            ' The update runs on cn2 because the reader on cn1 is still open, and
                            ' a connection can carry only one open reader unless multiple active
                            ' result sets are enabled.
                            comm2.Connection = cn2
                            comm2.CommandText = sqlSQL
                            comm2.ExecuteNonQuery()
                            comm2.Dispose()
                        Catch ExP As Exception
                            MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & ExP.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo ErrHandle
                        End Try

                        dR.Close()
                        comm1.Dispose()

                    Catch exp As System.Exception

                        MsgBox("Fehler beim Lesen der Zahlung! " & exp.Message, MsgBoxStyle.Critical, "SIEMI")
                        GoTo ErrHandle

                    End Try

                Next

                'Schliessen zweite Verbindungen
                cn1.Close()
                ' The writer is closed only after every invoice is done, so the records exist on
                ' disk as one file for the run.
                cn2.Close()
                RichTextBox1.Text &= vbLf & "Transfer abgeschlossen" & vbLf

                'Schliessen Datei
                ostrmBy.Close()

                Exit Sub

' Reached by GoTo from the inner handlers. Records written so far stay in the file and invoices
' already marked stay marked, so a retry only picks up the rest.
ErrHandle:

                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf

                ' The reader is closed only if it is still open, because some errors occur after
                ' it was already closed.
                ostrmBy.Close()
                If dR IsNot Nothing AndAlso Not dR.IsClosed Then
                    dR.Close()
                End If
                cn1.Close()
                cn2.Close()

            Catch exp As System.Exception

                ' Catches errors outside the inner handlers, for example when the file cannot be
                ' opened. The writer is closed only if it was created.
                MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")
                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                If ostrmBy IsNot Nothing Then
                    ostrmBy.Close()
                End If
                cn1.Close()
                cn2.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Logs in through an OMandant object and stores its Pfad in gMandantBuchhaltung. It also saves
    ''' Pfad in MandantBuchhaltung of the mFirma2012 row for the current firm with Version 2018. It
    ''' has no Handles clause.
    ''' </summary>
    Private Sub KnopfVerz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim m_App As SesamFibuSDK.OMandant
            Dim sqlSQL As String

            m_App = New SesamFibuSDK.OMandant
            ' Login returning 0 is the success case. Any other value shows the "could not be
            ' opened" message and changes nothing.
            If m_App.Login(2, "", "") = 0 Then
                Dim strTimeStamp As String
                Dim ocn As New SqlConnection
                Dim ocmm As New SqlCommand

                ' The global is updated before the database write, so it keeps the new path even
                ' if the UPDATE fails.
                gMandantBuchhaltung = m_App.Pfad

                strTimeStamp = CStr(Date.Now)
                ocn.ConnectionString = myConnectionString
                ocn.Open()
                ' Only the path goes in as a parameter. The user id, timestamp and firm id are
                ' placed into the SQL text.
                sqlSQL = "UPDATE mFirma2012 Set "
                sqlSQL &= " MandantBuchhaltung = @MandantBuchhaltung, "
                sqlSQL &= " UpdatedBy = " & gUserId & ","
                sqlSQL &= " UpdatedDate = '" & strTimeStamp & "' "
                sqlSQL &= " Where FirmaId = " & gFirma & " AND Version = 2018 "

                Try
                    ocmm.Connection = ocn
                    ocmm.CommandText = sqlSQL
                    ' A Nothing path is stored as an empty string.
                    ocmm.Parameters.AddWithValue("@MandantBuchhaltung", If(gMandantBuchhaltung, ""))
                    ocmm.ExecuteNonQuery()
                    ocmm.Dispose()
                Catch exp3 As Exception
                    MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & exp3.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try
                ocn.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch exp As Exception
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' When the from box loses focus, an empty entry or text that matches no item resets it to the
    ''' first item and returns focus. A valid choice has its text rewritten to the item's display
    ''' text, so typed variants end up exactly as listed.
    ''' </summary>
    Private Sub cmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVonFakNr.Leave
        If cmbVonFakNr.Text = "" Then
            If cmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                cmbVonFakNr.SelectedIndex = 0
                cmbVonFakNr.Focus()
            End If
        Else
            ' A SelectedIndex below 0 means the typed text matches no list item.
            If cmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If cmbVonFakNr.Items.Count > 0 Then
                    cmbVonFakNr.SelectedIndex = 0
                    cmbVonFakNr.Focus()
                End If
            Else
                ' Normalizing the text here keeps the CInt parse in btnOK_Click working on the
                ' listed value.
                cmbVonFakNr.Text = cmbVonFakNr.Items(cmbVonFakNr.SelectedIndex).DisplayText
                cmbVonFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks as the from box. An invalid entry here also resets to the first item, which is
    ''' the lowest number and not the last.
    ''' </summary>
    Private Sub cmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBisFakNr.Leave
        If cmbBisFakNr.Text = "" Then
            If cmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                cmbBisFakNr.SelectedIndex = 0
                cmbBisFakNr.Focus()
            End If
        Else
            If cmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If cmbBisFakNr.Items.Count > 0 Then
                    cmbBisFakNr.SelectedIndex = 0
                    cmbBisFakNr.Focus()
                End If
            Else
                cmbBisFakNr.Text = cmbBisFakNr.Items(cmbBisFakNr.SelectedIndex).DisplayText
                cmbBisFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole content when a field enters edit mode, so typing replaces it. The call is
    ''' late-bound through Object, so it works for each of the listed controls.
    ''' </summary>
    Private Sub on_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFibuKontoDebi.AfterEnterEditMode, cmbVonFakNr.AfterEnterEditMode, cmbBisFakNr.AfterEnterEditMode, txtFibuKontoZahlungen.AfterEnterEditMode
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Opens the invoice selection dialog and takes its chosen list on OK. A non-empty list
    ''' disables the range boxes and switches btnOK_Click to the IN filter. An empty result
    ''' re-enables the range.
    ''' </summary>
    Private Sub btnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuswahl.Click

        Dim frmFaktur As branevo.SIEMI2023.Rapporte.FrmFakturenUeFakturen

        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        ' Cleared before the dialog, so cancelling drops any earlier selection and goes back to
        ' range mode.
        strAuswahlFakturen = ""
        frmFaktur = New branevo.SIEMI2023.Rapporte.FrmFakturenUeFakturen

        'Abfüllen von: als Basisaufruf immer gleich
        frmFaktur.TopMost = True
        frmFaktur.strRechnungenGewaehlt = ""
        frmFaktur.bolRechnungen = False
        Cursor.Current = System.Windows.Forms.Cursors.Default

        'Aufruf anzeigen
        If frmFaktur.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' strRechnungenGewaehlt is used as the content of the SQL "IN (...)" clause, so it
            ' must be a comma-separated list of invoice numbers.
            strAuswahlFakturen = frmFaktur.strRechnungenGewaehlt
        End If
        If strAuswahlFakturen.Trim.Length > 0 Then
            cmbVonFakNr.Enabled = False
            cmbBisFakNr.Enabled = False

        Else
            cmbVonFakNr.Enabled = True
            cmbBisFakNr.Enabled = True

        End If
        frmFaktur.Dispose()

    End Sub

    ''' <summary>
    ''' Lets the user pick the export folder, starting from the desktop.
    ''' </summary>
    Private Sub btnOrdner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdner.Click

        Dim dlg1 As New FolderBrowserDialog()

        dlg1.RootFolder = Environment.SpecialFolder.Desktop
        If dlg1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The trailing backslash is needed because the export path is built by appending
            ' lblDateiName.Text directly to this text.
            txtOrdner.Text = dlg1.SelectedPath & "\"

        End If
    End Sub

    ''' <summary>
    ''' Opens the export file built from the same folder and file name as btnOK_Click, or reports
    ''' that it does not exist.
    ''' </summary>
    Private Sub btnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatei.Click

        Dim strFile As String

        strFile = txtOrdner.Text & lblDateiName.Text

        If System.IO.File.Exists(strFile) Then
            ' Process.Start on a file path opens it in the program associated with its extension.
            System.Diagnostics.Process.Start(strFile)
        Else
            MsgBox("Datei " & strFile & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If

    End Sub

End Class
