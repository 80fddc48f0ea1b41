' A Windows form that transfers invoices not yet booked to the financial accounting into a mandant
' opened through SesamFibuSDK. Load restores the window geometry and the transfer options from the
' registry and fills the two invoice-number combos, and Closing writes them back. BtnOK_Click
' builds a comma-separated list of invoice numbers, either from the selection dialog
' (strAuswahlFakturen) or from a range query. It then checks the service accounts through
' KontiTesten and logs in to the mandant. For each invoice it reads the header and either hands it
' to ModuleTools.ErtraegeBuchenSage or, for a near-zero amount, only marks it as booked. The
' shared state is the three fields plus globals such as gMandantBuchhaltung, gFirma and
' myConnectionString.
Imports branevo.SIEMI2023.Common

Imports Microsoft.Win32

Imports System.Data.SqlClient

Public Class FrmFakturenExportFibu
    ''' <summary>
    ''' Booking option passed to ErtraegeBuchenSage. It is loaded from the registry at startup, but
    ''' BtnOK_Click overwrites it from CbSaldosatz right before booking, so the checkbox is what
    ''' counts.
    ''' </summary>
    Dim bolSaldosatz As Boolean
    ''' <summary>
    ''' When True, invoices whose amount is at most 0.01 in absolute value are still passed to the
    ''' booking routine instead of only being flagged as booked. BtnOK_Click refreshes it from
    ''' CbNullTransfer.
    ''' </summary>
    Dim bolNullTransfer As Boolean
    ''' <summary>
    ''' Comma-separated invoice numbers chosen in the selection dialog. While it is non-empty,
    ''' BtnOK_Click uses it instead of the Von/Bis range and the combos stay disabled. Empty means
    ''' range mode, and Load resets it to that.
    ''' </summary>
    Dim strAuswahlFakturen As String

    ''' <summary>
    ''' The registry lookup runs in two steps. If the key is not found under the fixed name
    ''' "SIEMI2023", the names in gSoftwareVV and gPfadRegVV are used instead. Any runtime error
    ''' after On Error GoTo jumps to label aaa, which resets every setting to its default, including
    ''' values already read.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mySWL As Integer
        Dim mySWT As Integer
        Dim mySWW As Integer
        Dim mySWH As Integer
        Dim mySWW2 As Integer

        Dim mySW As String = gSoftware
        Dim myPfad As String = gPfadReg
        On Error GoTo aaa
        If ModuleTools.FuncRegistry("CurrentUser", "FakturenExportFibu", "Left", "SIEMI2023") Then
            ' Ok! Key vorhanden
        Else                                    ' Key nicht vorhanden
            mySW = gSoftwareVV
            myPfad = gPfadRegVV
        End If

        If ModuleTools.FuncRegistry("CurrentUser", "FakturenExportFibu", "Left", mySW) Then
            ' Ok! Key vorhanden
            Dim RK As RegistryKey = Registry.CurrentUser.OpenSubKey(myPfad & "FakturenExportFibu", True)
            On Error GoTo aaa
            ' GetValue returns Object and is converted implicitly. A stored value that cannot be
            ' converted raises an error that lands in the defaults block.
            mySWL = RK.GetValue("Left")
            mySWT = RK.GetValue("Top")
            mySWW = RK.GetValue("Width")
            mySWH = RK.GetValue("Height")
            mySWW2 = RK.GetValue("WindowState")
            TxtFibuKontoDebi.Text = RK.GetValue("FibuKontoDebi")
            ' Closing stores Saldosatz and NullTransfer as Boolean objects, which the registry
            ' keeps as text. They come back through VB's implicit string-to-Boolean conversion.
            bolSaldosatz = RK.GetValue("Saldosatz")
            ' mitFakNr and mitProNr are stored as 1 or 0, so only the value 1 checks the boxes.
            Dim iMitFakNr As Integer = RK.GetValue("mitFakNr")
            bolNullTransfer = RK.GetValue("NullTransfer")
            If iMitFakNr = 1 Then
                CbTextmitFakNr.Checked = True
            Else
                CbTextmitFakNr.Checked = False
            End If
            If CInt(RK.GetValue("mitProNr")) = 1 Then
                CbTextmitProNr.Checked = True
            Else
                CbTextmitProNr.Checked = False
            End If
            RK.Close()
            RK = Nothing
        Else                                    ' Key nicht vorhanden
' Reached both when the key is missing and from any error in the block above. The defaults are
' position 0/0, size 800x600, state code 2 (normal), debtor account "0", invoice number in the
' text on, project number off, and both flags off.
aaa:
            mySWL = 0
            mySWT = 0
            mySWW = 800
            mySWH = 600
            mySWW2 = 2

            TxtFibuKontoDebi.Text = "0"
            bolSaldosatz = False
            CbTextmitFakNr.Checked = True
            CbTextmitProNr.Checked = False
            bolNullTransfer = False
        End If
        ' The state codes match those written in Closing: 0 maximized, 1 minimized, 2 normal. Any
        ' other code is treated like 2, so the stored position and size are applied.
        Select Case mySWW2
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = mySWL
                Me.Top = mySWT
                Me.Width = mySWW
                Me.Height = mySWH
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = mySWL
                Me.Top = mySWT
                Me.Width = mySWW
                Me.Height = mySWH
        End Select

        ' The mandant path shown here is the one passed to every Login call in this form. Each
        ' successful login replaces it with the mandant's Pfad.
        gMandantBuchhaltung = ModuleTools.LesenMandantBuchhaltung

        LblSesamMandant.Text = gMandantBuchhaltung

        If bolSaldosatz Then
            CbSaldosatz.Checked = True
        Else
            CbSaldosatz.Checked = False
        End If

        If bolNullTransfer Then
            CbNullTransfer.Checked = True
        Else
            CbNullTransfer.Checked = False
        End If

        ' The four array entries are passed in the order alpha, red, green, blue.
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        strAuswahlFakturen = ""

        ' Runs after strAuswahlFakturen is cleared, so the form starts in range mode with combos
        ' covering all open invoices.
        PopulateFakNr()

    End Sub

    ''' <summary>
    ''' Always writes under gPfadReg, even when Load read from the gPfadRegVV fallback. After a
    ''' close the primary key therefore holds the current settings.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim RK As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExportFibu", True)

        ' Position and size are stored only in the normal state. After a maximized or minimized
        ' close, the earlier stored geometry stays as it was.
        If Me.WindowState = FormWindowState.Maximized Then
            RK.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            RK.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            RK.SetValue("WindowState", 2)
            RK.SetValue("Top", Me.Top)
            RK.SetValue("Left", Me.Left)
            RK.SetValue("Width", Me.Width)
            RK.SetValue("Height", Me.Height)
        End If
        ' A blank account field is not saved, so the previously stored number survives.
        If TxtFibuKontoDebi.Text.Trim.Length > 0 Then
            RK.SetValue("FibuKontoDebi", TxtFibuKontoDebi.Text)
        End If

        If CbSaldosatz.Checked Then
            RK.SetValue("Saldosatz", True)
        Else
            RK.SetValue("Saldosatz", False)
        End If

        If CbTextmitFakNr.Checked Then
            RK.SetValue("mitFakNr", 1)
        Else
            RK.SetValue("mitFakNr", 0)
        End If

        If CbTextmitProNr.Checked Then
            RK.SetValue("mitProNr", 1)
        Else
            RK.SetValue("mitProNr", 0)
        End If

        If CbNullTransfer.Checked Then
            RK.SetValue("NullTransfer", True)
        Else
            RK.SetValue("NullTransfer", False)
        End If
        RK.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Fills both combos with the same ascending list of invoice numbers for company gFirma that
    ''' are not yet booked (BuchungFibu '0'). The invoices must be of type 1 or 2 and belong to
    ''' projects that are not blocked. Von preselects the first entry and Bis the last, so the
    ''' default range covers every open invoice. An empty result leaves a single "0" in each combo,
    ''' which BtnOK_Click reads as nothing to transfer when no selection is active.
    ''' </summary>
    Private Sub PopulateFakNr()
        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""


        Dim strSQL As String

        Dim cn As New SqlConnection
        Dim cmdDB As New SqlCommand

        ' DISTINCT covers all three selected columns, so the parentheses do not make it apply to
        ' the invoice number alone.
        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL = strSQL & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSQL = strSQL & " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
        strSQL = strSQL & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSQL = strSQL & " and mRechnung.BuchungFibu = '0' "
        strSQL = strSQL & " order by FakturenNummer ASC "

        cn.ConnectionString = myConnectionString
        cn.Open()

        Try
            cmdDB.Connection = cn
            cmdDB.CommandText = strSQL
            ' gFirma limits the list to the current company. The same filter is repeated in
            ' BtnOK_Click's range query, so both lists agree.
            cmdDB.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim drDB As SqlDataReader = cmdDB.ExecuteReader()

            Do While drDB.Read()
                If Not drDB.IsDBNull(0) Then
                    ' GetInt32 requires the invoice number column to be an int. The number is
                    ' added as text so that the combo text can later be converted back with CInt.
                    CmbVonFakNr.Items.Add(CStr(drDB.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(drDB.GetInt32(0)))
                End If
            Loop

            drDB.Close()
        Catch myException As DataException
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        cmdDB.Dispose()

        ' A "0" placeholder keeps SelectedIndex valid on an empty list. It also gives the early
        ' exit in BtnOK_Click something to compare against.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If

        If CmbBisFakNr.Items.Count > 0 Then
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        ' The labels next to the combos show the project that LesenProjektZuFakturaNr returns for
        ' the selected numbers.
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

        cn.Close()

    End Sub

    ''' <summary>
    ''' Lets the user pick the debtor account through the SDK's account browser. It logs in with
    ''' mode 2, the current mandant path and the password from TxtPW, where a Login result of 0
    ''' counts as success. It then opens the browser at the number currently typed and writes the
    ''' chosen KontoNr back into the text box.
    ''' </summary>
    Private Sub KnopfSesamFibu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfSesamFibu.Click
        Dim myKontoNr As Integer
        Dim Mandant As SesamFibuSDK.OMandant = New SesamFibuSDK.OMandant
        Dim Konto As SesamFibuSDK.OKonto
        Dim myWahl As Boolean

        Try
            ' The implicit string-to-Integer conversion throws InvalidCastException for
            ' non-numeric text. That case falls back to 0, so the browser then opens at "0".
            myKontoNr = TxtFibuKontoDebi.Text
        Catch notfiniteException As InvalidCastException
            myKontoNr = 0
        End Try

        Try

            If Mandant.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then                 ' Login am Mandanten
                myWahl = True
                ' Storing Pfad updates the global path used by later logins in this form.
                gMandantBuchhaltung = Mandant.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
            Else
                myWahl = False
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If

            If myWahl Then

                Konto = CType(Mandant.NeuKonto(), SesamFibuSDK.OKonto)    ' Neues Konto anhängen

                ' Browser is given the current number as text. Afterwards KontoNr is read back
                ' from the same OKonto object.
                Konto.Browser(CStr(myKontoNr))                   ' öffnen eines Kontogebietsfensters
                Try
                    myKontoNr = Konto.KontoNr
                    TxtFibuKontoDebi.Text = myKontoNr
                Catch notfiniteException As FormatException
                End Try

            End If

        Catch notfoniteException As FormatException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' A blank text leaves the project label unchanged. Only a non-blank selection triggers a new
    ''' lookup.
    ''' </summary>
    Private Sub CmbVonFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbVonFakNr.SelectionChanged
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        End If
    End Sub

    Private Sub CmbBisFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBisFakNr.SelectionChanged
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Runs the transfer. It collects the invoice numbers, caps a range at 1000 invoices, and
    ''' validates service accounts via KontiTesten. After a Yes/No confirmation it logs in, checks
    ''' the debtor account and processes each invoice in order. The result of each step is appended
    ''' to RichTextBox1 as a log.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strRe As String
        Dim myRe() As String
        Dim iZahlRe As Integer
        Dim i As Integer
        Dim iFakNr As Integer
        Dim strSQL As String
        Dim cn As SqlConnection
        Dim cmdDB As SqlCommand
        Dim drDB As SqlDataReader
        Dim chrMWST As Char
        Dim chrZahlweiseKD As Char
        Dim datDatum As Date
        Dim dblBetrag As Double
        Dim strProjekt As String
        Dim dblVorschuss As Double
        Dim MandantSage As SesamFibuSDK.OMandant
        Dim intLoginFibu As Integer
        Dim FibuMand As Integer
        Dim strAppDate As String
        Dim iVonFakNr As Integer
        Dim iBisFakNr As Integer
        Dim strLFA As String

        ' "0" is the placeholder PopulateFakNr inserts when no open invoice exists. Together with
        ' an empty selection it means there is nothing to do.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Exit Sub
        End If

        If CbNullTransfer.Checked Then
            bolNullTransfer = True
        Else
            bolNullTransfer = False
        End If

        ' The combo texts become the inclusive bounds of the range query. In selection mode they
        ' only feed the confirmation text.
        Try
            iVonFakNr = CmbVonFakNr.Text
            iBisFakNr = CmbBisFakNr.Text
        Catch formatEx As FormatException
            iVonFakNr = 0
            iBisFakNr = 0
        End Try

        Dim myException As DataException

        cn = New SqlConnection
        cmdDB = New SqlCommand

        ' Both paths leave strRe in the same shape: numbers separated by commas, with no trailing
        ' comma.
        If strAuswahlFakturen.Trim.Length > 0 Then
            strRe = strAuswahlFakturen
        Else
            strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSQL = strSQL & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSQL = strSQL & " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
            strSQL = strSQL & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSQL = strSQL & " and mRechnung.BuchungFibu = '0' "
            strSQL = strSQL & " and (mRechnung.FakturenNummer >= @vonFaktura and mRechnung.FakturenNummer <= @bisFaktura) "
            strSQL = strSQL & " order by FakturenNummer ASC "

            cn.ConnectionString = myConnectionString
            cn.Open()

            Try
                cmdDB.Connection = cn
                cmdDB.CommandText = strSQL
                cmdDB.Parameters.Add("@vonFaktura", SqlDbType.Int, 4, "FakturenNummer").Value = iVonFakNr
                cmdDB.Parameters.Add("@bisFaktura", SqlDbType.Int, 4, "FakturenNummer").Value = iBisFakNr
                cmdDB.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                drDB = cmdDB.ExecuteReader()

                iFakNr = 0
                strRe = ""
                Do While drDB.Read()
                    If Not drDB.IsDBNull(0) Then
                        ' Each number is followed by a comma. The last comma is removed after the
                        ' loop, for example "12,13," becomes "12,13".
                        strRe = strRe & CStr(drDB.GetValue(0)) & ","
                        iFakNr += 1
                    End If
                    ' More than 1000 numbers end the method before anything is transferred, so the
                    ' range has to be narrowed.
                    If iFakNr > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        drDB.Close()
                        cn.Close()
                        Exit Sub
                    End If
                Loop
                drDB.Close()
                cmdDB.Dispose()
                cn.Close()

                If strRe.Length > 0 Then
                    ' Mid is 1-based, so taking Length-1 characters from position 1 drops only the
                    ' final comma.
                    strRe = Mid(strRe, 1, strRe.Length - 1)
                End If
            Catch myException
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
                Exit Sub
            Catch sqlEx As SqlException
                cn.Close()
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
                Exit Sub
            End Try
        End If

        ' Split on an empty string still yields one empty element. For that reason the count is
        ' forced to 0 below when strRe is blank.
        myRe = Split(strRe, ",", -1)
        iZahlRe = myRe.Count
        If strRe.Trim.Length = 0 Then
            iZahlRe = 0
        End If

        If iZahlRe = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        RichTextBox1.Text = "Beginn Transfer" & vbLf & vbLf
        RichTextBox1.Text = RichTextBox1.Text & "Total Rechnungen " & iZahlRe & vbLf & vbLf

        ' All service accounts of the listed invoices are checked before any booking. A single
        ' failure aborts the whole run with nothing transferred.
        If Not KontiTesten(strRe) Then
            RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
            Exit Sub
        End If

        MandantSage = CType(New SesamFibuSDK.OMandant, SesamFibuSDK.OMandant)
        ' The timestamp is taken once as text and reused as UpdatedDate for every invoice flagged
        ' as zero-amount in this run.
        strAppDate = Date.Now
        If CbSaldosatz.Checked Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If

        Try
            iVonFakNr = CmbVonFakNr.Text
            iBisFakNr = CmbBisFakNr.Text
        Catch formatEx As FormatException
            iVonFakNr = 0
            iBisFakNr = 0
        End Try

        If strAuswahlFakturen.Trim.Length > 0 Then
            strLFA = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Infoniqa ONE 50 übergeben?"
        Else
            strLFA = "Wollen Sie die Fakturen " & iVonFakNr & " bis " & iBisFakNr & " an Infoniqa ONE 50 Finanzbuchhaltung übergeben?"
        End If
        ' Nothing below runs unless the user confirms. Declining leaves the log showing only the
        ' account check.
        If MsgBox(strLFA, MsgBoxStyle.YesNo) = vbYes Then
            Cursor.Current = Cursors.AppStarting

            Try
                ' The debtor account number from the text box becomes FibuMand. It is checked
                ' against the mandant and then passed to every booking call.
                FibuMand = CType(TxtFibuKontoDebi.Text, Integer)
            Catch nfEx As InvalidCastException
                FibuMand = 0
            End Try

            Try

                ' The login happens again here because KontiTesten used its own OMandant instance.
                ' A non-zero result ends the method before any invoice is touched.
                intLoginFibu = MandantSage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim)     ' Login am Mandanten
                If intLoginFibu = 0 Then                 ' Login am Mandanten
                    gMandantBuchhaltung = MandantSage.Pfad
                    LblSesamMandant.Text = gMandantBuchhaltung
                Else
                    MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                    Exit Sub
                End If

                ' A non-zero code means the debtor account could not be read. No invoice is
                ' processed in that case. Control falls through to Tschau, so the log also reports
                ' transfer errors.
                intLoginFibu = CType(MandantSage.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(FibuMand))
                If intLoginFibu <> 0 Then
                    MsgBox("Fibukonto Debitoren kann nicht gelesen werden! (" & intLoginFibu & ")", MsgBoxStyle.Critical, "SIEMI")
                Else
                    cn.ConnectionString = myConnectionString
                    cn.Open()
                    ' The same command object serves every invoice and its Parameters collection
                    ' is cleared for each one; each parameter name still carries the loop index
                    ' (@FakNr0, @FakNr1, ...).
                    For i = 0 To iZahlRe - 1
                        iFakNr = CInt(myRe(i))
                        RichTextBox1.Text = RichTextBox1.Text & "Start Faktura-Nr. " & iFakNr & vbLf
                        ' Amount, project text and VAT flag are reset per invoice. If the header
                        ' query returns no row, the amount stays 0 and the invoice takes the
                        ' zero-amount branch.
                        dblBetrag = 0
                        strProjekt = ""
                        chrMWST = "0"c

                        strSQL = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, "
                        strSQL = strSQL & " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode,"
                        strSQL = strSQL & "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mRechnung.FakturenArt, mRechnung.MWSTB6, "
                        strSQL = strSQL & "mRechnung.MWSTB7, mRechnung.MWSTB9 "
                        strSQL = strSQL & "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId "
                        strSQL = strSQL & "INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId "
                        strSQL = strSQL & "where mRechnung.FakturenNummer = @FakNr" & i & " and (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt = 2 )"
                        cmdDB.Connection = cn
                        cmdDB.CommandText = strSQL
                        cmdDB.Parameters.Clear()
                        cmdDB.Parameters.Add("@FakNr" & i, SqlDbType.Int, 4, "FakturenNummer").Value = iFakNr

                        drDB = cmdDB.ExecuteReader

                        Try
                            ' If several rows match, each field ends up with the value from the
                            ' last row read.
                            Do While drDB.Read()
                                If Not drDB.IsDBNull(0) Then
                                    datDatum = drDB.GetDateTime(0)
                                Else
                                    datDatum = Date.Today()
                                End If
                                If Not drDB.IsDBNull(1) Then
                                    dblBetrag = drDB.GetDouble(1)
                                End If
                                If Not drDB.IsDBNull(2) Then
                                    dblVorschuss = drDB.GetDouble(2)
                                End If
                                If Not drDB.IsDBNull(3) Then              ' MWST Berechnungsbasis gebucht in Fibu
                                    drDB.GetDouble(3)
                                End If
                                If Not drDB.IsDBNull(4) Then              ' MWST Berechnungsbasis gebucht in Fibu
                                    drDB.GetDouble(4)
                                End If
                                If Not drDB.IsDBNull(5) Then              ' MWST Berechnungsbasis gebucht in Fibu
                                    drDB.GetDouble(5)
                                End If
                                If Not drDB.IsDBNull(6) Then              ' Währung in Fibu
                                    drDB.GetInt32(6)
                                End If
                                If Not drDB.IsDBNull(7) Then              ' Bank in der Fibu
                                    drDB.GetInt32(7)
                                End If
                                ' The project text is built as follows: the code, cut to 30
                                ' characters, then "(ProjekteNummer)" if CbTextmitProNr is checked
                                ' and both parts are non-blank, then "," plus the invoice number
                                ' if CbTextmitFakNr is checked. For example, code "Umbau", number
                                ' "P-17" and invoice 4711 with both options give
                                ' "Umbau(P-17),4711".
                                If Not drDB.IsDBNull(8) Then              ' ProjektCode
                                    strProjekt = drDB.GetString(8)
                                    If strProjekt.Trim.Length > 30 Then
                                        strProjekt = Mid(strProjekt, 1, 30)
                                    End If
                                End If
                                If (Not drDB.IsDBNull(9)) And CbTextmitProNr.Checked Then
                                    If strProjekt.Trim.Length > 0 Then
                                        If drDB.GetString(9).Trim.Length > 0 Then
                                            strProjekt = strProjekt & "(" & drDB.GetString(9) & ")"
                                        End If
                                    End If
                                End If
                                If CbTextmitFakNr.Checked Then
                                    strProjekt = strProjekt & "," & iFakNr
                                End If
                                If strProjekt.Trim.Length = 0 Then
                                    strProjekt = "Projekt nicht gefunden!" & Chr(34)
                                End If
                                If Not drDB.IsDBNull(10) Then
                                    ' CChar keeps only the first character of MWSTBerechnen, which
                                    ' is passed to the booking routine as the VAT indicator.
                                    chrMWST = CChar(drDB.GetString(10))
                                End If
                                If Not drDB.IsDBNull(11) Then
                                    ' Column 11 is FakturenArt, which becomes chrZahlweiseKD. A
                                    ' NULL falls back to '1'.
                                    chrZahlweiseKD = CChar(drDB.GetString(11))
                                Else
                                    chrZahlweiseKD = "1"c
                                End If
                                If Not drDB.IsDBNull(12) Then              ' MWST 6.6% Begünstigung
                                    drDB.GetDouble(12)
                                End If
                                If Not drDB.IsDBNull(13) Then              ' MWST 12% Begünstigung
                                    drDB.GetDouble(13)
                                End If
                                If Not drDB.IsDBNull(14) Then
                                    drDB.GetDouble(14)
                                End If
                            Loop
                            drDB.Close()
                            cmdDB.Dispose()
                        Catch myException
                            MsgBox("Fehler beim Lesen des Rechnungskopfes! " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo Tschau
                        End Try

                        ' The threshold is exclusive. An amount of 0.01 or -0.005 goes to the zero
                        ' branch, and 0.02 is booked. With bolNullTransfer every invoice is sent
                        ' to the booking routine.
                        If Math.Abs(dblBetrag) > 0.01 Or bolNullTransfer Then
                            If ModuleTools.ErtraegeBuchenSage(TxtPW.Text.Trim, iFakNr, datDatum, strProjekt, FibuMand, dblBetrag, chrZahlweiseKD, chrMWST, bolSaldosatz, "") Then
                                RichTextBox1.Text = RichTextBox1.Text & "...OK" & vbLf
                            Else
                                RichTextBox1.Text = RichTextBox1.Text & "...Fehler beim Buchen der Erträge!" & vbLf
                            End If
                        Else
                            ' Faktura als transferiert markieren
                            strSQL = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedbyZZ" & i & ", UpdatedDate = @UpdatedDateZZ" & i & " Where FakturenNummer = @FakNrZZ" & i
                            Try
                                cmdDB.Connection = cn
                                cmdDB.CommandText = strSQL
                                ' These parameters are added to the collection that still holds
                                ' @FakNr plus the index from the header read. The ZZ names keep
                                ' them distinct from it.
                                cmdDB.Parameters.Add("@UpdatedbyZZ" & i, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                cmdDB.Parameters.Add("@UpdatedDateZZ" & i, SqlDbType.DateTime, 8, "UpdatedDate").Value = strAppDate
                                cmdDB.Parameters.Add("@FakNrZZ" & i, SqlDbType.Int, 4, "FakturenNummer").Value = iFakNr
                                cmdDB.ExecuteNonQuery()
                                cmdDB.Dispose()
                            Catch myException
                                MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo Tschau
                            End Try

                            RichTextBox1.Text = RichTextBox1.Text & "......Betrag Null, nicht transferiert " & iFakNr & vbLf

                        End If
                    Next

                    ' Reached only when every invoice in the list was processed. The Exit Sub
                    ' below skips the error block at Tschau.
                    RichTextBox1.Text = RichTextBox1.Text & vbLf & "Transfer abgeschlossen" & vbLf

                    cn.Close()
                    i = RichTextBox1.MaxLength

                    RichTextBox1.Select(i - 1, 1)
                    Exit Sub
                End If

' Reached from the GoTo jumps on header-read or update errors and from a failed debtor-account
' read. Invoices handled before the failure keep their results.
Tschau:
                cn.Close()
                RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf

            Catch notImplEx As NotImplementedException
                MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")
                RichTextBox1.Text = RichTextBox1.Text & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
            End Try

        End If

    End Sub

    ''' <summary>
    ''' "alle" is the sentinel KontiTesten uses to check the accounts of every active service of the
    ''' company, without limiting them to invoices.
    ''' </summary>
    Private Sub KnopfKonti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfKonti.Click
        KontiTesten("alle")
    End Sub

    ''' <summary>
    ''' Logs in with an empty mandant path and password. On success it stores the resulting Pfad in
    ''' gMandantBuchhaltung and saves it in the mFirma2012 row of company gFirma with Version 2020.
    ''' A non-zero login result only shows a message.
    ''' </summary>
    Private Sub KnopfVerz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfVerz.Click
        Dim strSQL As String
        Dim Mandant As SesamFibuSDK.OMandant
        Dim returnMsg As Integer
        Dim strAppDate As String

        Try

            Mandant = CType(New SesamFibuSDK.OMandant, SesamFibuSDK.OMandant)
            returnMsg = Mandant.Login(2, "", "")     ' Login am Mandanten

            If returnMsg = 0 Then                 ' Login am Mandanten
                gMandantBuchhaltung = Mandant.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung
                ' The current time is passed as text to the DateTime parameter UpdatedDate.
                strAppDate = Date.Now

                Dim cn As New SqlConnection
                Dim cmdDB As New SqlCommand

                cn.ConnectionString = myConnectionString
                cn.Open()

                strSQL = "UPDATE mFirma2012 Set "
                strSQL = strSQL & " MandantBuchhaltung = @MandantBuchhaltung, "
                strSQL = strSQL & " UpdatedBy = @Updatedby, "
                strSQL = strSQL & " UpdatedDate = @UpdatedDate "
                strSQL = strSQL & " Where FirmaId = @FirmaId AND Version = 2020 "
                Try
                    cmdDB.Connection = cn
                    cmdDB.CommandText = strSQL
                    cmdDB.Parameters.Add("@MandantBuchhaltung", SqlDbType.VarChar, 200, "MandantBuchhaltung").Value = gMandantBuchhaltung
                    cmdDB.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmdDB.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strAppDate
                    cmdDB.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmdDB.ExecuteNonQuery()
                    cmdDB.Dispose()
                Catch myException As DataException
                    MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try

                cn.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If

        Catch notImplEx As NotImplementedException
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only if the login succeeded and every checked service account could be read in
    ''' the mandant, where Lesen returns 0. It looks at services of company gFirma that are not
    ''' blocked and have a code below 900000. Unless strRe is "alle", only services that appear in
    ''' mRapporte rows of the listed invoices are checked. Each failing account is logged and turns
    ''' the result False without stopping the loop. An empty result set returns True.
    ''' </summary>
    Function KontiTesten(ByVal strRe As String) As Boolean
        Dim Mandant As SesamFibuSDK.OMandant = New SesamFibuSDK.OMandant
        Dim returnMsg As Integer
        Dim strSQL As String
        Dim cn As SqlConnection
        Dim cmdDB As SqlCommand
        Dim drDB As SqlDataReader
        Dim bolGefunden As Boolean = True          ' soll Wert Tru haben, bei Misserfolg zu false
        Dim myBezeichnung As String
        Dim i As Integer
        Dim myBmKo As Integer
        Dim myLeistungenId As Integer

        Try
            Dim myRe() As String = Split(strRe, ",", -1)

            returnMsg = Mandant.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim)     ' Login am Mandanten

            If returnMsg = 0 Then                 ' Login am Mandanten
                gMandantBuchhaltung = Mandant.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                cn = New SqlConnection
                cmdDB = New SqlCommand

                strSQL = "SELECT LeistungenCode, Bezeichnung, FibuKonto "
                strSQL = strSQL & " FROM mLeistungen "
                strSQL = strSQL & " where FirmaId = @FirmaId "
                strSQL = strSQL & " and gesperrt= '0' "
                strSQL = strSQL & " and LeistungenCode < 900000 "

                ' Each invoice number gets its own OR term. For example, "12,13" produces
                ' FakturenNummer = @Nr0 or FakturenNummer = @Nr1, with @Nr0=12 and @Nr1=13 added
                ' below.
                If strRe <> "alle" Then
                    strSQL = strSQL & " and LeistungenId in "
                    strSQL = strSQL & "(select LeistungenId from mRapporte where "
                    For i = 0 To myRe.Length - 1
                        If i > 0 Then
                            strSQL = strSQL & " or "
                        End If
                        strSQL = strSQL & " FakturenNummer = @Nr" & i
                    Next
                    strSQL = strSQL & ")"

                End If
                cn.ConnectionString = myConnectionString
                cn.Open()

                Try
                    RichTextBox1.Text = RichTextBox1.Text & "Beginn Überprüfung der Leistungen" & vbLf
                    cmdDB.Connection = cn
                    cmdDB.CommandText = strSQL
                    cmdDB.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    If strRe <> "alle" Then
                        For i = 0 To myRe.Length - 1
                            ' The value is the text element from the split list. It is converted
                            ' to the declared Int type when the command runs.
                            cmdDB.Parameters.Add("@Nr" & i, SqlDbType.Int, 4, "FakturenNummer").Value = myRe(i)
                        Next
                    End If

                    drDB = cmdDB.ExecuteReader()

                    Do While drDB.Read()
                        ' Lesen Leistungen mit Betriebsmittel
                        If Not drDB.IsDBNull(0) Then
                            ' Column 0 is LeistungenCode, so the value logged as "Leistungscode"
                            ' is the code, not an id.
                            myLeistungenId = drDB.GetInt32(0)
                        End If
                        If Not drDB.IsDBNull(1) Then
                            ' Bezeichnung
                            myBezeichnung = drDB.GetString(1)
                        End If
                        If Not drDB.IsDBNull(2) Then
                            'Fibukonto
                            myBmKo = CInt(drDB.GetInt32(2))
                        End If

                        Try
                            ' A fresh OKonto is created for each row. Any non-zero Lesen result
                            ' counts as a missing account.
                            If CType(Mandant.NeuKonto(), SesamFibuSDK.OKonto).Lesen(CStr(myBmKo)) <> 0 Then
                                RichTextBox1.Text = RichTextBox1.Text & "Fehler Leistungscode " & myLeistungenId & " Fibukonto " & myBmKo & " !" & vbLf
                                bolGefunden = False
                            End If
                        Catch myException As DataException
                        End Try

                    Loop
                    drDB.Close()

                    RichTextBox1.Text = RichTextBox1.Text & vbLf & "Überprüfung der Leistungen abgeschlossen!" & vbLf & vbLf
                Catch myException As DataException
                    RichTextBox1.Text = RichTextBox1.Text & vbLf & "ACHTUNG: Überprüfung der Leistungen abgebrochen!" & vbLf & vbLf
                    MsgBox("Fehler beim Überprüfen der Leistungen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
                    cn.Close()
                    bolGefunden = False
                End Try

                cmdDB.Dispose()
                cn.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                bolGefunden = False
            End If

        Catch notImplEx As NotImplementedException
            bolGefunden = False
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")

        End Try

        Return (bolGefunden)

    End Function

    ''' <summary>
    ''' Checks the Von combo when it loses focus. Empty text with items present resets to the first
    ''' item and returns focus. Text that matches no item is reported and reset the same way. A
    ''' valid choice has its text normalized to the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text Is "" Then
            If CmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
                Exit Sub
            End If
        ElseIf (CmbVonFakNr.SelectedIndex < 0) Then
            MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonFakNr.Items.Count > 0 Then
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
                Exit Sub
            End If
        Else                  ' ist im Index gefunden
            CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
            CmbVonFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same checks as for the Von combo, applied to Bis. A reset also goes to the first item, not
    ''' the last.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
            If CmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
                Exit Sub
            End If
        ElseIf (CmbBisFakNr.SelectedIndex < 0) Then
            MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisFakNr.Items.Count > 0 Then
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
                Exit Sub
            End If
        Else                  ' ist im Index gefunden
            CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
            CmbBisFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the account field and both combos, so entering edit mode selects the whole text
    ''' and typing replaces it. The call is late-bound on sender.
    ''' </summary>
    Private Sub CmbVonFakNr_AfterEnterEditMode(sender As Object, e As EventArgs) Handles TxtFibuKontoDebi.AfterEnterEditMode, CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' After closing, the form tells the IFormAction found from its MdiParent to update its window
    ''' display for this form's title.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            Me.GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch myException As NotImplementedException
            MsgBox(myException.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. The caller's result is replaced by whatever the
    ''' parent returns. The return value is therefore the topmost ancestor cast to IFormAction if it
    ''' implements the interface, and Nothing otherwise.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As branevo.SIEMI2023.Common.IFormAction
        Dim RetVal As branevo.SIEMI2023.Common.IFormAction = Nothing

        If TypeOf (ctrl) Is branevo.SIEMI2023.Common.IFormAction Then
            RetVal = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
        End If

        If Not (ctrl.Parent Is Nothing) Then ' Nur hochgehen wenn es einen Parent gibt
            RetVal = Me.GetMIDParent(ctrl.Parent)
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Opens the selection dialog modally in invoice mode with an empty preselection.
    ''' strAuswahlFakturen is cleared first, so Cancel or an empty choice switches back to range
    ''' mode.
    ''' </summary>
    Private Sub BtnAuswahl_Click(sender As Object, e As EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Cursors.AppStarting

        strAuswahlFakturen = ""

        Dim frmAuswahlNeu As New FrmFakturenUeFakturen()

        frmAuswahlNeu.TopMost = True
        frmAuswahlNeu.strRechnungenGewaehlt = ""

        frmAuswahlNeu.bolRechnungen = True

        Cursor.Current = Cursors.Default
        If frmAuswahlNeu.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The returned string is later split on commas and each part converted with CInt, so
            ' it must be a comma-separated list of invoice numbers.
            strAuswahlFakturen = frmAuswahlNeu.strRechnungenGewaehlt
        End If

        ' The combos are disabled while a selection is active, so the range cannot be edited when
        ' BtnOK_Click will ignore it.
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If


        frmAuswahlNeu.Dispose()

    End Sub


End Class
