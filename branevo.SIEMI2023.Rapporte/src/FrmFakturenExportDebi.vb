' Exports customer invoices from the SQL Server database into a SesamFibuSDK accounting mandate,
' and offers separate checks of the accounts, personal accounts and payment terms the export
' relies on. The form loads its layout and defaults from the registry. It lists the numbers of
' unbooked invoices for a range, or takes an explicit list from a selection dialog. BtnOK_Click
' runs the transfer: it validates accounts with KontiTesten and personal accounts with PKTesten,
' then handles one invoice at a time. For each invoice it creates an open item, groups the service
' rows into revenue and tax postings, adds a debtor counter booking and flags the invoice as
' booked. All methods share the ModuleVariablen globals for firm, connection string, mandate path
' and user, and every successful login refreshes the mandate path.
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports SesamFibuSDK
Imports branevo.SIEMI2023.Common

Public Class FrmFakturenExportDebi
    ''' <summary>
    ''' Debtor ledger account copied from TxtFibuKontoDebi just before KnopfPK1_Click and PKTesten
    ''' hand it to PKerstellen. After a personal account is created, this number also becomes the
    ''' ledger account checked next.
    ''' </summary>
    Dim strFibuKontoDebi As String = ""
    ''' <summary>
    ''' Comma-separated invoice numbers picked in the selection dialog, e.g. "4711,4712". Empty
    ''' means range mode, driven by the two combo boxes. A non-empty value takes precedence in
    ''' BtnOK_Click and disables the combos. Cleared on load and at the start of every
    ''' BtnAuswahl_Click.
    ''' </summary>
    Dim strAuswahlFakturen As String
    ''' <summary>
    ''' Loaded from the registry on start to set CBSaldosatz, then re-read from that checkbox in
    ''' BtnOK_Click. True posts each group as one gross amount with tax amount 0, instead of net
    ''' plus a separate tax amount.
    ''' </summary>
    Dim bolSaldosatz As Boolean
    ''' <summary>
    ''' Field flag taken from CbNullTransfer in BtnOK_Click. True lets invoices and groups with a
    ''' zero amount still be posted. It is distinct from the local boolNullTransfer in BtnOK_Click,
    ''' which marks an occupied open-item number.
    ''' </summary>
    Dim bolNullTransfer As Boolean

    ''' <summary>
    ''' Restores position, size, window state, debtor account, payment terms and the two checkbox
    ''' flags from the FakturenExport registry key. It then shows the mandate, fills the invoice
    ''' combos and resets the selection. A missing key and a failed read end in the same defaults.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lLeft As Integer
        Dim lTop As Integer
        Dim lWidth As Integer
        Dim lHeight As Integer
        Dim lWindowState As Integer

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim programm As String = gSoftware
        Dim pfad As String = gPfadReg

        ' On Error jumps straight into the Else branch below, so any failure while reading
        ' replaces every value with its default, including values that were already read.
        On Error GoTo eventhandler

        ' When FuncRegistry finds no FakturenExport entry under the SIEMI2023 name, reading
        ' switches to gSoftwareVV and gPfadRegVV. The Closing handler always writes under
        ' gPfadReg, so values found under the fallback path are stored under the primary path on
        ' the next close.
        If Not FuncRegistry("CurrentUser", "FakturenExport", "Left", "SIEMI2023") Then
            programm = gSoftwareVV
            pfad = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "FakturenExport", "Left", programm) Then
            regKey = Registry.CurrentUser.OpenSubKey(pfad & "FakturenExport", True)

            ' GetValue returns Object. For an absent value it returns Nothing, which VB converts
            ' to 0 for these Integer variables.
            lLeft = regKey.GetValue("Left")
            lTop = regKey.GetValue("Top")
            lWidth = regKey.GetValue("Width")
            lHeight = regKey.GetValue("Height")
            ' If WindowState is absent, Nothing becomes 0, which the Select Case below maps to
            ' Maximized rather than Normal.
            lWindowState = regKey.GetValue("WindowState")

            'Fibukonto aus Registry lesen und anzeigen
            TxtFibuKontoDebi.Text = regKey.GetValue("FibuKontoDebi")

            ' The Closing handler stores these flags as the text "True" or "False". Implicit
            ' conversion turns that text back into a Boolean, and an absent value into False.
            bolSaldosatz = regKey.GetValue("Saldosatz")
            bolNullTransfer = regKey.GetValue("NullTransfer")

            ' The name differs from the "Zahlungsbedingung" written in the Closing handler only in
            ' letter case. Registry value names are case-insensitive, so both address the same
            ' entry.
            TxtZahlBed.Text = regKey.GetValue("ZahlungsBedingung")


            regKey.Close()
            regKey = Nothing
        Else
' Reached either through the Else branch when no stored settings exist, or through On Error from
' the reading code above. WindowState 2 means Normal, so the form opens at 0,0 with 800 by 600.
eventhandler:
            lLeft = 0
            lTop = 0
            lWidth = 800
            lHeight = 600
            lWindowState = 2

            'Vorschlagswerte einsetzen

            TxtFibuKontoDebi.Text = "0"
            ' This default must exist as a payment-terms ID in the mandate. BtnOK_Click stops the
            ' whole run when ZahlBedXP.Lesen rejects it.
            TxtZahlBed.Text = "30t"

            bolSaldosatz = False
            bolNullTransfer = False
        End If

        ' The codes mirror those written in the Closing handler: 0 Maximized, 1 Minimized, 2
        ' Normal with the stored bounds. Any other value is handled like 2.
        Select Case lWindowState
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = lLeft
                Me.Top = lTop
                Me.Width = lWidth
                Me.Height = lHeight
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = lLeft
                Me.Top = lTop
                Me.Width = lWidth
                Me.Height = lHeight
        End Select

        'Sage Mandant lesen und anzeigen
        gMandantBuchhaltung = LesenMandantBuchhaltung()
        ' The global set on the previous line is the mandate path passed to every later Login
        ' call. Each successful Login replaces both the global and this label with OMandant.Pfad.
        LblSesamMandant.Text = LesenMandantBuchhaltung()

        If bolSaldosatz Then
            CBSaldosatz.Checked = True
        Else
            CBSaldosatz.Checked = False
        End If

        If bolNullTransfer Then
            CbNullTransfer.Checked = True
        Else
            CbNullTransfer.Checked = False
        End If


        ' The array entries are passed as alpha, red, green and blue in that order, matching
        ' Color.FromArgb(alpha, red, green, blue).
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' Runs after the checkboxes are set, so the combos and the From/To project labels show the
        ' database state at opening time. strAuswahlFakturen is then cleared, so the form starts
        ' in range mode.
        PopulateFakNr()
        strAuswahlFakturen = ""
    End Sub

    ''' <summary>
    ''' Writes layout and defaults back to gPfadReg plus FakturenExport, the key that Load tries
    ''' first. Position and size are saved only in the Normal state, so a form closed maximized
    ''' keeps the last normal bounds for the next start.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'Grösse, Position und Vorgabewerte speichern

        Dim regKey As Microsoft.Win32.RegistryKey
        ' OpenSubKey with writable True opens an existing key for writing. It does not create the
        ' key.
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)

        If Me.WindowState = FormWindowState.Maximized Then
            regKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            regKey.SetValue("WindowState", 1)
        Else
            If Me.WindowState = FormWindowState.Normal Then
                regKey.SetValue("WindowState", 2)
                regKey.SetValue("Top", Me.Top)
                regKey.SetValue("Left", Me.Left)
                regKey.SetValue("Width", Me.Width)
                regKey.SetValue("Height", Me.Height)
            End If
        End If

        'Prüfen, ob Wert unter Fibukonto Debitoren gefüllt ist
        If TxtFibuKontoDebi.Text.Trim.Length > 0 Then
            regKey.SetValue("FibuKontoDebi", TxtFibuKontoDebi.Text)
        End If

        ' Same rule for the payment terms: a blank field leaves the stored value untouched.
        If TxtZahlBed.Text.Trim.Length > 0 Then
            regKey.SetValue("Zahlungsbedingung", TxtZahlBed.Text)
        End If

        ' SetValue stores a Boolean as the text "True" or "False", which Load converts back.
        If CBSaldosatz.Checked Then
            regKey.SetValue("Saldosatz", True)
        Else
            regKey.SetValue("Saldosatz", False)
        End If

        If CbNullTransfer.Checked Then
            regKey.SetValue("NullTransfer", True)
        Else
            regKey.SetValue("NullTransfer", False)
        End If
        regKey.Close()


    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Fills both invoice combos with the numbers of unbooked invoices (BuchungFibu '0') of kind
    ''' '1' or '2' from non-locked projects of the current firm, in ascending order. From defaults
    ''' to the lowest number and To to the highest, so the whole open range is offered by default.
    ''' With no such invoice, both combos get the single entry "0", which BtnOK_Click treats as
    ''' nothing to transfer.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim strSQL As String
        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand
        Dim rkrd As SqlDataReader

        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""

        'Fakturanummern lesen: alle Gesperrt = "0"
        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        ' DISTINCT covers the invoice number together with the project number and id. An invoice
        ' number therefore appears once for each project it is joined to.
        strSQL += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSQL += " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        strSQL += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSQL += " and mRechnung.BuchungFibu = '0' "
        strSQL += " order by FakturenNummer ASC "

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try
            cmd.Connection = sqlConnection1
            cmd.CommandText = strSQL
            ' The fourth argument only sets the SourceColumn mapping. The value actually sent is
            ' gFirma.
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            rkrd = cmd.ExecuteReader
            Do While rkrd.Read
                ' GetInt32 expects FakturenNummer to be an int column. Rows with a null number are
                ' skipped.
                If Not rkrd.IsDBNull(0) Then
                    CmbVonFakNr.Items.Add(CStr(rkrd.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(rkrd.GetInt32(0)))
                End If
            Loop
            rkrd.Close()

        Catch exc As System.FormatException
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " + exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        ' Only FormatException is caught here. The reader is closed inside the Try, before the
        ' command is disposed.
        cmd.Dispose()

        ' Example: the numbers 4711, 4712 and 4720 give From 4711 and To 4720. An empty result
        ' puts "0" into both combos.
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

        ' LesenProjektZuFakturaNr supplies the label shown next to each bound. KnopfPK1_Click
        ' later looks up the project whose ProjekteCode equals LblVonProjekt.Text.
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

        ' The connection stays open until after the two label lookups.
        sqlConnection1.Close()
    End Sub


    ''' <summary>
    ''' Keeps the From project label in step with the chosen number. An empty text leaves the old
    ''' label in place.
    ''' </summary>
    Private Sub CmbVonFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.SelectionChanged
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)

        End If
    End Sub

    ''' <summary>
    ''' Same as for the From combo, applied to the To combo and its project label.
    ''' </summary>
    Private Sub CmbBisFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.SelectionChanged
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)

        End If
    End Sub

    ''' <summary>
    ''' Runs the export in a fixed order: build the invoice list, check accounts and personal
    ''' accounts, confirm with the user, log into the mandate, verify the payment terms, then post
    ''' invoice by invoice. Failures detected inside the loop jump to FehlerRollback, which stops
    ''' the run. Invoices finished before that point stay posted and flagged with BuchungFibu '1',
    ''' so a rerun offers only the rest.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim MandantXP As SesamFibuSDK.OMandant
        Dim BelegXP As SesamFibuSDK.OBeleg
        Dim OPSetXP As SesamFibuSDK.OOpSet
        Dim SteuerXP As SesamFibuSDK.OSteuer

        Dim errCode As Integer

        Dim strSQL As String
        Dim rkrd As SqlDataReader
        Dim rkrdSuch As SqlDataReader

        Dim i As Integer
        Dim strX As String
        Dim strSuchFaktura As String
        Dim varSuchListe() As String
        Dim intSuchAnzahlGefunden As Integer

        Dim intFakNr As Integer
        Dim intFakNrVon As Integer
        Dim intFakNrBis As Integer

        ' Receives mProjekte.ProjekteId of the current invoice. It fills the last six digits of
        ' the payment reference before the check digit is added.
        Dim intGVF As Integer
        Dim pk As Integer
        ' Receives dBank.BankCode of the invoice's bank. Zero or below means no payment reference
        ' is built.
        Dim intVESR As Integer
        ' Receives mProjekte.MWSTBerechnen as an Integer. 0 computes VAT per row from the rate.
        ' Any other value posts with tax key "AUSL0" and no VAT, and 1 additionally forces
        ' foreign-currency amounts.
        Dim intMWSTId As Integer
        Dim intWaehrungId As Integer
        Dim intKostenstelle As Integer
        Dim intLeistungenCode As Integer
        ' Revenue account of the current row and of the previous row. Together with the tax code
        ' and the rate period they define a booking group, and a change in any of the three closes
        ' the group.
        Dim intLeistFibu, intLeistFibuOld As Integer
        Dim intMWSTCode, intMWSTCodeOld As Integer
        ' Holds 1 or 2, the rate of the tax code that applies to the row. It is chosen by whether
        ' RapporteDatum falls inside the Satz2 date window.
        Dim intMWSTCodeSatz, intMWSTCodeSatzAlt As Integer
        Dim intZahler As Integer

        Dim strOpNr As String
        Dim strDebKonto As String
        Dim strProjekt As String
        ' Payment reference set on the open item. It stays empty when the invoice has no bank.
        Dim strOP As String
        Dim strLeistFibu As String
        Dim strKostenstelleFibu As String
        ' XpSteuer is the tax key actually loaded into SteuerXP. SteuerX8 and ExportMwSt keep the
        ' row's ExportCode and ExportCode2, so that XpSteuer can be picked per rate period.
        Dim XpSteuer, SteuerX8, ExportMwSt As String
        ' Time stamp of the run, taken once as text. Every invoice flagged in this run gets it as
        ' UpdatedDate.
        Dim bXp As String

        Dim chrFakturenArt As Char
        Dim chrInklExkl As Char

        Dim dtmFakturenDatum As System.DateTime
        Dim dtmFakturenDatumAnfang As System.DateTime
        Dim dtmFakturenDatumEnd As System.DateTime
        Dim dtmFromDate, dtmToDate, dtmBooking As Date

        Dim dblFakturenBetrag As Double
        Dim dblFakturenBetragFW As Double
        Dim dblMWSTB1 As Double
        Dim dblMWSTB2 As Double
        Dim dblMWSTB3 As Double

        Dim dblMenge As Double
        Dim dblLeistungenFaktor As Double
        Dim dblAnsatz As Double
        Dim dblKurs As Double
        Dim dblProAnzahl As Double
        Dim dblRabatt As Double
        Dim dblSatz, dblSatz1, dblSatz2 As Double

        ' Net amount and VAT amount of one service row.
        Dim dblEpfBetrag, dblEpfBetrag_MwSt As Double
        ' Net and VAT sum of the group being collected. Reset after each group break.
        Dim dblSumBetragOhneMwst, dblSumBetragMwst As Double
        ' Totals over all groups posted for the invoice. They feed the final difference check
        ' against FakturenBetrag.
        Dim dblTotBetragOhneMwst, dblTotBetragMwst As Double
        Dim dblSumWahrBetragOhneMwst, dblSumWahrBetragMwst As Double
        Dim dblTotWahrBetragOhneMwst, dblTotWahrBetragMwst As Double
        ' dblSumBetrag accumulates the gross amounts of the posted groups and becomes the debtor
        ' counter booking. dblSumWahrBetrag does the same for the foreign amounts.
        Dim dblSumBetrag, dblSumWahrBetrag As Double
        Dim dblDifferenzBetrag, dblDifferenzBetragGes As Double

        ' Side flag passed to each booking call. It is True for positive revenue groups and False
        ' for the debtor line of a positive invoice. A negative amount flips the flag and is
        ' passed as its absolute value.
        Dim bolSaldo As Boolean
        Dim bolNeuerBeleg As Boolean
        ' Per-invoice flag, set when the open-item number is already taken. It skips the rest of
        ' that invoice.
        Dim boolNullTransfer As Boolean

        ' "0" is the placeholder PopulateFakNr adds when no open invoice exists. With no dialog
        ' selection either, the method ends with only a log line.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Exit Sub
        Else
            If CbNullTransfer.Checked Then
                bolNullTransfer = True
            Else
                bolNullTransfer = False
            End If

            ' Non-numeric combo text gives the range 0 to 0. That normally finds no invoice and
            ' ends with the "nothing found" message below.
            Try
                intFakNrVon = CInt(CmbVonFakNr.Text)
                intFakNrBis = CInt(CmbBisFakNr.Text)
            Catch exc As System.FormatException
                intFakNrVon = 0
                intFakNrBis = 0
            End Try

            Dim sqlConnection1 As New SqlConnection()
            Dim cmd As New SqlCommand

            ' Selection mode: the dialog's list is used exactly as returned. This method applies
            ' no BuchungFibu or lock filter to it.
            If strAuswahlFakturen.Trim.Length > 0 Then
                strSuchFaktura = strAuswahlFakturen
            Else
                'Fakturanummer der zu exportierenden Rechnungen lesen
                strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
                strSQL += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                strSQL += " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
                strSQL += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
                strSQL += " and mRechnung.BuchungFibu = '0' "
                ' Same filter as in PopulateFakNr, narrowed to the chosen range with both bounds
                ' included.
                strSQL += " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
                strSQL += " order by FakturenNummer ASC "

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                Try
                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSQL
                    cmd.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmd.Parameters.Add("@vonFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNrVon
                    cmd.Parameters.Add("@bisFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNrBis
                    rkrdSuch = cmd.ExecuteReader

                    i = 0
                    strSuchFaktura = ""
                    Do While rkrdSuch.Read
                        If Not rkrdSuch.IsDBNull(0) Then
                            ' GetValue keeps the column's own type. CStr turns it into the text
                            ' that is later split and converted back with CInt.
                            strSuchFaktura = strSuchFaktura & CStr(rkrdSuch.GetValue(0)) & ","
                            i = i + 1
                        End If

                        ' The check fires when the 1001st invoice is added, so a range of up to
                        ' 1000 invoices passes. Only range mode is capped.
                        If i > 1000 Then
                            MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                            rkrdSuch.Close()
                            sqlConnection1.Close()
                            Exit Sub
                        End If
                    Loop
                    rkrdSuch.Close()
                    cmd.Dispose()
                    sqlConnection1.Close()

                    If strSuchFaktura.Length > 0 Then
                        ' Drops the trailing comma: "4711,4712," becomes "4711,4712".
                        strSuchFaktura = Mid(strSuchFaktura, 1, strSuchFaktura.Length - 1)
                    End If

                Catch dbex As DataException
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " + dbex.Message, MsgBoxStyle.Critical, "SIEMI")
                    Exit Sub
                End Try

            End If

            ' Split on an empty string returns one empty element, so the count is forced to 0
            ' below. "4711,4712" gives 2.
            varSuchListe = Split(strSuchFaktura, ",")

            intSuchAnzahlGefunden = varSuchListe.Count
            If strSuchFaktura.Length = 0 Then
                intSuchAnzahlGefunden = 0
            End If

            If intSuchAnzahlGefunden = 0 Then
                MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
                Exit Sub
            End If

            RichTextBox1.Text = "Beginn Transfer" & vbLf & vbLf
            RichTextBox1.Text &= "Total Rechnungen " & intSuchAnzahlGefunden & vbLf & vbLf

            'Konti überprüfen
            If KontiTesten(strSuchFaktura) = False Then
                ' KontiTesten checks every revenue account used by the rows of the listed
                ' invoices. A missing account stops the run before anything is posted.
                RichTextBox1.Text &= "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Exit Sub
            End If
            'PK überprüfen
            If PKTesten(False, TxtFibuKontoDebi.Text, strSuchFaktura) = False Then
                ' PKTesten may create missing personal accounts after asking. It returns False on
                ' Cancel, on a failed creation or on a missing ledger account, and the run then
                ' stops before any posting.
                RichTextBox1.Text &= "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Exit Sub
            End If

            'autoscroll down
            RichTextBox1.Select(RichTextBox1.Text.Length - 1, 1)
            RichTextBox1.ScrollToCaret()

            ' One mandate object serves the whole run. It is logged in once below and supplies the
            ' open-item, document, tax and account objects.
            MandantXP = New SesamFibuSDK.OMandant

            strOpNr = ""
            strDebKonto = ""
            XpSteuer = ""
            SteuerX8 = ""
            ExportMwSt = ""

            ' Converted to text once, so every invoice flagged in this run gets the same
            ' UpdatedDate.
            bXp = DateTime.Now
            boolNullTransfer = False

            ' Refreshed from the checkbox here, after the checks, so the setting at confirmation
            ' time governs the postings.
            If CBSaldosatz.Checked Then
                bolSaldosatz = True
            Else
                bolSaldosatz = False
            End If

            If strAuswahlFakturen.Trim.Length > 0 Then
                strX = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Infoniqa ONE 50 übergeben?"
            Else
                strX = "Wollen Sie die Fakturen " & intFakNrVon & " bis " & intFakNrBis & " an Infoniqa ONE 50 übergeben?"
            End If

            ' Nothing is posted unless the user confirms this prompt.
            If MsgBox(strX, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cursor.Current = Cursors.AppStarting

                Try

                    ' Login returns 0 on success. Afterwards Pfad holds the mandate actually
                    ' opened, and DatumAnfang/DatumEnde bound the fiscal year that every invoice
                    ' date must fall in.
                    errCode = MandantXP.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim)
                    If errCode = 0 Then
                        gMandantBuchhaltung = MandantXP.Pfad
                        LblSesamMandant.Text = gMandantBuchhaltung
                        dtmFakturenDatumAnfang = MandantXP.DatumAnfang
                        dtmFakturenDatumEnd = MandantXP.DatumEnde

                        RichTextBox1.Text &= "Mandant " & gMandantBuchhaltung & vbLf & vbLf
                        RichTextBox1.Text &= "Geschäftsjahr " & dtmFakturenDatumAnfang & " - " & dtmFakturenDatumEnd & vbLf & vbLf
                    Else
                        MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                        Exit Sub
                    End If

                    Dim ZahlBedXP As SesamFibuSDK.OZabSet
                    ' The payment terms from TxtZahlBed are verified once for the whole run. Each
                    ' open item later stores the same text as ZbID.
                    ZahlBedXP = MandantXP.NeuZahlbed

                    If ZahlBedXP.Lesen(TxtZahlBed.Text) <> 0 Then
                        MsgBox("Zahlungsbedingung nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
                        Exit Sub
                    End If

                    sqlConnection1.ConnectionString = myConnectionString
                    ' One connection serves every query and update in the loop. It is closed after
                    ' the loop or at FehlerRollback.
                    sqlConnection1.Open()

                    ' Each entry goes through CInt, so every element of the list must be numeric.
                    For i = 0 To intSuchAnzahlGefunden - 1
                        ' Reset per invoice, so an occupied open-item number only skips the
                        ' invoice it belongs to.
                        boolNullTransfer = False

                        intFakNr = CInt(varSuchListe(i))
                        RichTextBox1.Text &= "Start Faktura-Nr. " & intFakNr


                        ' Amounts, currency, bank, personal account, project text and VAT flag are
                        ' reset so that a null column does not carry a value over from the
                        ' previous invoice. intGVF, strDebKonto and chrFakturenArt are not reset
                        ' here.
                        dblFakturenBetrag = 0
                        dblFakturenBetragFW = 0
                        dblMWSTB1 = 0
                        dblMWSTB2 = 0
                        dblMWSTB3 = 0

                        intWaehrungId = 0
                        intVESR = 0
                        pk = 0
                        strProjekt = ""
                        intMWSTId = 0

                        ' Parameter names carry the loop index, e.g. @FakNr3 for the fourth
                        ' invoice. The left join on dBank keeps invoices without a bank; their
                        ' BankCode is null, so no payment reference is built.
                        strSQL = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag,  mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode,mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, mRechnung.FakturenArt, mProjekte.FibuKonto, mProjekte.ProjekteId From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId where mRechnung.FakturenNummer = @FakNr" & i & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"
                        cmd.Connection = sqlConnection1
                        cmd.CommandText = strSQL
                        ' The same cmd object runs every query of the whole run. Dispose does not
                        ' clear its Parameters collection, so it is cleared here once per invoice.
                        ' Every parameter name still carries a per-query prefix plus the loop
                        ' index to stay unique. Reusing a name would send a duplicate variable
                        ' declaration to the server.
                        cmd.Parameters.Clear()
                        cmd.Parameters.Add("@FakNr" & i, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                        rkrd = cmd.ExecuteReader

                        Try
                            ' Normally one row matches. If several match, the last row's values
                            ' win.
                            Do While rkrd.Read
                                ' Kopfdaten zuweisen
                                If Not rkrd.IsDBNull(0) Then
                                    dtmFakturenDatum = rkrd.GetDateTime(0)
                                Else
                                    ' A missing invoice date falls back to today, which still has
                                    ' to pass the fiscal-year check.
                                    dtmFakturenDatum = Today
                                End If

                                If Not rkrd.IsDBNull(1) Then
                                    dblFakturenBetrag = rkrd.GetDouble(1)
                                End If

                                If Not rkrd.IsDBNull(2) Then
                                    dblFakturenBetragFW = rkrd.GetDouble(2)
                                End If

                                If Not rkrd.IsDBNull(3) Then
                                    dblMWSTB1 = rkrd.GetDouble(3)
                                End If

                                If Not rkrd.IsDBNull(4) Then
                                    dblMWSTB2 = rkrd.GetDouble(4)
                                End If

                                If Not rkrd.IsDBNull(5) Then
                                    dblMWSTB3 = rkrd.GetDouble(5)
                                End If

                                If Not rkrd.IsDBNull(6) Then
                                    intWaehrungId = rkrd.GetInt32(6)
                                End If

                                If Not rkrd.IsDBNull(7) Then
                                    intVESR = rkrd.GetInt32(7)
                                End If


                                If Not rkrd.IsDBNull(8) Then
                                    strProjekt = rkrd.GetString(8)
                                    ' The code is cut to 30 characters before the project number
                                    ' and the invoice number are appended.
                                    If strProjekt.Trim.Length > 30 Then
                                        strProjekt = Mid(strProjekt, 1, 30)
                                    End If
                                End If

                                ' Builds the posting text. Example: code "Umbau", number "P12" and
                                ' invoice 4711 give "Umbau(P12),4711". A null number gives
                                ' "Umbau,4711", and an empty code gives ",4711".
                                If Not rkrd.IsDBNull(9) Then
                                    If strProjekt.Trim.Length > 0 Then
                                        If rkrd.GetString(9).Trim.Length > 0 Then
                                            strProjekt = strProjekt & "(" & rkrd.GetString(9) & ")," & intFakNr
                                        Else
                                            strProjekt = strProjekt & "," & intFakNr
                                        End If
                                    Else
                                        strProjekt = strProjekt & "," & intFakNr
                                    End If
                                Else
                                    strProjekt = strProjekt & "," & intFakNr
                                End If
                                If strProjekt.Trim.Length = 0 Then
                                    strProjekt = "Projekt nicht gefunden!"""
                                End If

                                If Not rkrd.IsDBNull(10) Then
                                    ' MWSTBerechnen is read as text and converted, so it must hold
                                    ' a numeric string.
                                    intMWSTId = CInt(rkrd.GetString(10))
                                End If

                                If Not rkrd.IsDBNull(11) Then
                                    pk = rkrd.GetInt32(11)
                                End If

                                If Not rkrd.IsDBNull(12) Then
                                    ' First character of FakturenArt. '2' reverses the sign of
                                    ' every posted amount and sets OpTyp 1.
                                    chrFakturenArt = CChar(rkrd.GetString(12))
                                End If

                                If Not rkrd.IsDBNull(13) Then
                                    ' The project's FibuKonto becomes the debtor account of the
                                    ' counter booking.
                                    strDebKonto = CStr(rkrd.GetInt32(13))
                                End If

                                If Not rkrd.IsDBNull(14) Then
                                    ' ProjekteId, used in the payment reference below.
                                    intGVF = CInt(rkrd.GetValue(14))
                                End If

                            Loop

                            rkrd.Close()
                            cmd.Dispose()

                        Catch excX As DataException
                            ' Only DataException is caught while reading the header. It ends the
                            ' run through FehlerRollback.
                            MsgBox("Fehler beim Lesen des Rechnungskopfes! " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo FehlerRollback
                        End Try

                        'Prüfung, ob Fakturadatum im gewählten Geschäftsjahr liegt
                        If dtmFakturenDatum < dtmFakturenDatumAnfang Or dtmFakturenDatum > dtmFakturenDatumEnd Then
                            ' Any invoice dated outside the logged-in fiscal year stops the whole
                            ' run, including the invoices later in the list.
                            MsgBox("Das Fakturadatum der Faktura " & intFakNr & " liegt ausserhalb des Geschäftsjahres der gewählten Buchhaltung! ", MsgBoxStyle.Critical, "SIEMI")
                            RichTextBox1.Text &= "...das Fakturadatum liegt ausserhalb des Geschäftsjahres der gewählten Buchhaltung! Der Transfer wird abgebrochen!" & vbLf
                            GoTo FehlerRollback
                        End If

                        'Runden, damit Probleme bei der Auswertung vermieden werden können!
                        dblFakturenBetrag = Math.Round(dblFakturenBetrag, 2)
                        dblFakturenBetragFW = Math.Round(dblFakturenBetragFW, 2)
                        dblMWSTB1 = Math.Round(dblMWSTB1, 2)
                        dblMWSTB2 = Math.Round(dblMWSTB2, 2)
                        dblMWSTB3 = Math.Round(dblMWSTB3, 2)

                        ' A null or non-positive BankCode means no deposit slip, so the open item
                        ' gets an empty reference.
                        If intVESR <= 0 Then
                            RichTextBox1.Text &= "...der Rechnung +" & intFakNr & " wurde keine Bank zugewiesen (kein Einzahlungsschein erstellt), ESR wird nicht übertragen!" & vbLf

                            strOP = ""

                        Else
                            'Referenz aus intVESR und Kunde zusammenfügen (max. 27 Stellen)
                            strOP = branevo.SIEMI2023.Common.ModuleTools.ESRKundeLesen(branevo.SIEMI2023.Common.ModuleTools.BankIdLesen(intVESR))

                            ' Pads or cuts the customer part to exactly 12 characters: "123456"
                            ' becomes "123456000000".
                            strOP = Mid(strOP & "000000000000", 1, 12)

                            'Rechnungsnummer auf 8 Stellen formatieren (mit führenden Nullen)
                            strOP = strOP & Mid(100000000 + intFakNr, 2, 8) & Mid(1000000 + intGVF, 2, 6)

                            ' Before this call the reference has 12 + 8 + 6 = 26 characters.
                            ' Example: invoice 4711 gives Mid("100004711", 2, 8) = "00004711", and
                            ' ProjekteId 123 gives Mid("1000123", 2, 6) = "000123". Adding
                            ' 100000000 or 1000000 first is what creates the leading zeros.
                            strOP = StringMitPruefziffer(strOP)
                        End If


                        ' Check "Projekt" in Infoniqa ONE 50 Debitor vorhanden?
                        errCode = CType(MandantXP.NeuPK, SesamFibuSDK.OPkSet).Lesen(pk)
                        ' The personal account from mProjekte.PersonenKonto must exist in the
                        ' mandate. PKTesten runs beforehand to offer its creation.
                        If errCode <> 0 Then
                            MsgBox("PK kann nicht gelesen werden! (" & errCode & ")" & Chr(10) & "PK: " & pk & " Projekt: " & strProjekt, MsgBoxStyle.Critical, "SIEMI")
                            GoTo FehlerRollback
                        End If

                        ' Invoices whose amount is within 0.01 of zero are only posted when
                        ' CbNullTransfer was checked. Otherwise the Else branch flags them as
                        ' transferred without any posting.
                        If Math.Abs(dblFakturenBetrag) > 0.01 Or bolNullTransfer Then

                            Try
                                OPSetXP = MandantXP.NeuOP
                                ' Initialisieren ties the new open item to the personal account pk
                                ' before its fields are filled.
                                errCode = OPSetXP.Initialisieren(pk)
                                If errCode <> 0 Then
                                    MsgBox("Fehler beim Anlegen des OPs im Infoniqa ONE 50 Mandant! " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                    GoTo FehlerRollback
                                End If

                                ' FreieOpNr is asked for the invoice number, and any other answer
                                ' means that number is taken. The invoice is then skipped and
                                ' keeps BuchungFibu '0', because the UPDATE below sits inside the
                                ' boolNullTransfer = False branch.
                                strOpNr = MandantXP.FreieOpNr(CStr(intFakNr))
                                If CInt(strOpNr) <> intFakNr Then
                                    RichTextBox1.Text &= "...OP-Nr. " & intFakNr & " bereits vorhanden! Rechnung nicht übertragen!" & vbLf
                                    MsgBox("OP-Nr. " & intFakNr & " bereits vorhanden! Rechnung nicht übertragen!", MsgBoxStyle.Critical, "SIEMI")
                                    boolNullTransfer = True
                                End If
                                If boolNullTransfer = False Then
                                    OPSetXP.OpNr = strOpNr
                                    OPSetXP.BetragFaktura = dblFakturenBetrag
                                    ' The foreign-currency amount is set only when it is non-zero.
                                    If Math.Abs(dblFakturenBetragFW) > 0.01 Then
                                        OPSetXP.BetragFakturaFW = dblFakturenBetragFW
                                    End If
                                    OPSetXP.Code = ""
                                    OPSetXP.PkNr = pk

                                    ' Kind '2' gives open-item type 1; every other kind gives type
                                    ' 0.
                                    If chrFakturenArt = "2" Then
                                        OPSetXP.OpTyp = 1
                                    Else
                                        OPSetXP.OpTyp = 0
                                    End If

                                    OPSetXP.Referenz = strOP
                                    OPSetXP.Text = strProjekt
                                    OPSetXP.Vortrag = 0
                                    OPSetXP.ZbID = TxtZahlBed.Text

                                    ' Called late-bound through CObj. A non-zero return stops the
                                    ' run before any posting of this invoice.
                                    errCode = CObj(OPSetXP).Einfügen
                                    If errCode <> 0 Then
                                        MsgBox("OP-Nr. " & strOpNr & " konnte nicht eingefügt werden! " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo FehlerRollback
                                    End If
                                End If
                            Catch ex As NotImplementedException
                                MsgBox("Fehler beim Anlegen des OPs im Infoniqa ONE 50 Mandant! " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                GoTo FehlerRollback
                            End Try

                            'Einzelpositionen Tabelle mRapporte lesen
                            If boolNullTransfer = False Then
                                ' Reads the invoice's service rows ordered by tax code, revenue
                                ' account and date, so rows of one booking group come out
                                ' adjacent. Because of the inner joins, rows without a matching
                                ' service, project or tax code are not exported.
                                strSQL = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, A.MWSTId, A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum, A.ProAnzahl, A.Rabatt FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid Where A.FakturenNummer = @FakNr_" & i & " order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"
                                cmd.Connection = sqlConnection1
                                cmd.CommandText = strSQL
                                ' Example for the fourth invoice: @FakNr3 from the header query is
                                ' still in the collection, so this parameter becomes @FakNr_3.
                                cmd.Parameters.Add("@FakNr_" & i, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                rkrd = cmd.ExecuteReader

                                Try
                                    '################################
                                    'Daten ohne Zeilen- und Währungsrundung übertragen.
                                    'Nur Rundung pro Zeile wird zugelassen.
                                    '################################

                                    intMWSTCode = 0
                                    ' All group state restarts per invoice. Zero in the Old
                                    ' variables means "not yet set" and is replaced by the first
                                    ' row's values.
                                    intMWSTCodeOld = 0
                                    intLeistFibu = 0
                                    intLeistFibuOld = 0
                                    intMWSTCodeSatz = 0
                                    intMWSTCodeSatzAlt = 0
                                    dblEpfBetrag = 0
                                    dblSumBetragOhneMwst = 0
                                    dblSumBetragMwst = 0
                                    dblTotBetragOhneMwst = 0
                                    dblTotBetragMwst = 0
                                    dblSumBetrag = 0
                                    dblSumWahrBetragOhneMwst = 0
                                    dblSumWahrBetragMwst = 0
                                    dblTotWahrBetragOhneMwst = 0
                                    dblTotWahrBetragMwst = 0
                                    dblSumWahrBetrag = 0

                                    ' One document and one tax object per invoice. All group
                                    ' postings and the counter booking go into this BelegXP, which
                                    ' is inserted after the row loop.
                                    BelegXP = MandantXP.NeuBeleg
                                    SteuerXP = MandantXP.NeuSteuer
                                    bolNeuerBeleg = True

                                    Do While rkrd.Read
                                        'Header setzen
                                        If Not bolNeuerBeleg Then
                                            BelegXP = MandantXP.NeuBeleg
                                            SteuerXP = MandantXP.NeuSteuer
                                            bolNeuerBeleg = True
                                        End If

                                        ' A null account keeps the previous row's account, so such
                                        ' a row joins the current group.
                                        If Not rkrd.IsDBNull(1) Then
                                            intLeistFibu = rkrd.GetInt32(1)

                                            If intLeistFibuOld = 0 Then
                                                intLeistFibuOld = intLeistFibu
                                            End If

                                        End If

                                        ' The Satz2 window dates and the row date fall back to
                                        ' 01.01.1900 when null or unreadable. With both window
                                        ' dates null, only a row dated exactly on that day would
                                        ' use the second rate.
                                        If Not rkrd.IsDBNull(13) Then
                                            Try
                                                dtmFromDate = rkrd.GetDateTime(13)
                                            Catch ex As FormatException
                                                dtmFromDate = "01.01.1900"
                                            End Try
                                        Else
                                            dtmFromDate = "01.01.1900"
                                        End If

                                        If Not rkrd.IsDBNull(14) Then
                                            Try
                                                dtmToDate = rkrd.GetDateTime(14)
                                            Catch ex As FormatException
                                                dtmToDate = "01.01.1900"
                                            End Try
                                        Else
                                            dtmToDate = "01.01.1900"
                                        End If

                                        If Not rkrd.IsDBNull(18) Then
                                            Try
                                                dtmBooking = rkrd.GetDateTime(18)
                                            Catch ex As FormatException
                                                dtmBooking = "01.01.1900"
                                            End Try
                                        Else
                                            dtmBooking = "01.01.1900"
                                        End If

                                        ' The tax code is read here, before the group check, so a
                                        ' change of code closes the previous group. It is read
                                        ' again further down with the other columns.
                                        If Not rkrd.IsDBNull(10) Then
                                            intMWSTCode = rkrd.GetInt32(10)
                                        Else
                                            intMWSTCode = 0
                                        End If

                                        ' A row dated inside the window, bounds included, uses
                                        ' Satz2 and ExportCode2. Any other row uses Satz and
                                        ' ExportCode.
                                        If dtmBooking >= dtmFromDate And dtmBooking <= dtmToDate Then
                                            intMWSTCodeSatz = 2
                                        Else
                                            intMWSTCodeSatz = 1
                                        End If

                                        ' Seeding the old values with the first row's values keeps
                                        ' the first row from closing an empty group.
                                        If intMWSTCodeSatzAlt = 0 Then
                                            intMWSTCodeSatzAlt = intMWSTCodeSatz
                                        End If

                                        If intMWSTCodeOld = 0 Then
                                            intMWSTCodeOld = intMWSTCode
                                        End If


                                        ' Group break: when the account, rate period or tax code
                                        ' differs from the previous row, the group collected so
                                        ' far is posted. At this point dblKurs, intWaehrungId,
                                        ' intKostenstelle, XpSteuer and intLeistungenCode still
                                        ' hold the previous row's values, because they are read
                                        ' after this block. The posting therefore uses the group's
                                        ' last row. Example: rows (3200, code 1), (3200, code 1),
                                        ' (3400, code 1) post the first two together when the
                                        ' third arrives.
                                        If intLeistFibu <> intLeistFibuOld Or intMWSTCodeSatz <> intMWSTCodeSatzAlt Or intMWSTCode <> intMWSTCodeOld Then
                                            ' Groups with a zero net sum are skipped unless
                                            ' CbNullTransfer was checked. The sums are reset below
                                            ' either way.
                                            If Math.Abs(dblSumBetragOhneMwst) > 0 Or bolNullTransfer Then

                                                ' ###########################################################
                                                ' Runden, damit Probleme bei der Auswertung vermieden werden können!
                                                ' ###########################################################
                                                dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst * 20) / 20
                                                ' Both sums are rounded to the nearest 0.05: 12.34 ×
                                                ' 20 = 246.8 → 247 → 12.35. Math.Round uses banker's
                                                ' rounding, so an exact half goes to the even value:
                                                ' 0.125 × 20 = 2.5 → 2 → 0.10.
                                                dblSumBetragMwst = Math.Round(dblSumBetragMwst * 20) / 20
                                                ' The second rounding to two decimals removes binary
                                                ' residue left by the division by 20.
                                                dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst, 2)
                                                dblSumBetragMwst = Math.Round(dblSumBetragMwst, 2)


                                                ' Kind '2' invoices post every group with reversed
                                                ' sign.
                                                If chrFakturenArt = "2" Then
                                                    dblSumBetragOhneMwst = -dblSumBetragOhneMwst
                                                    dblSumBetragMwst = -dblSumBetragMwst
                                                End If

                                                ' The totals keep the sign after the kind '2'
                                                ' reversal. They feed the difference check of the
                                                ' last group.
                                                dblTotBetragOhneMwst += dblSumBetragOhneMwst
                                                dblTotBetragMwst += dblSumBetragMwst

                                                ' The gross group amount is added to the
                                                ' counter-booking total before its sign is folded
                                                ' into bolSaldo.
                                                dblSumBetrag += dblSumBetragOhneMwst + dblSumBetragMwst

                                                ' A positive net posts with bolSaldo True. A
                                                ' negative net is passed as its absolute value with
                                                ' bolSaldo False. Example: net 100 on a kind '2'
                                                ' invoice becomes -100, then 100 with False.
                                                If dblSumBetragOhneMwst > 0.01 Or (dblSumBetragOhneMwst = 0 And bolNullTransfer) Then
                                                    bolSaldo = True
                                                Else
                                                    dblSumBetragOhneMwst = Math.Abs(dblSumBetragOhneMwst)
                                                    dblSumBetragMwst = Math.Abs(dblSumBetragMwst)
                                                    bolSaldo = False
                                                End If

                                                '##### Betrag in Auslandswährung ########
                                                If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or intMWSTId = "1" Then
                                                    dblSumWahrBetragOhneMwst = Math.Round(dblSumBetragOhneMwst * dblKurs, 2)
                                                    dblSumWahrBetragMwst = Math.Round(dblSumBetragMwst * dblKurs, 2)

                                                    dblTotWahrBetragOhneMwst += dblSumWahrBetragOhneMwst
                                                    dblTotWahrBetragMwst += dblSumWahrBetragMwst
                                                    dblSumWahrBetrag += dblSumWahrBetragOhneMwst + dblSumWahrBetragMwst
                                                End If

                                                ' The group's account intLeistFibuOld must exist in
                                                ' the mandate. KontiTesten checked it before the
                                                ' run, and this check guards each posting.
                                                errCode = CType(MandantXP.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intLeistFibuOld))
                                                If errCode <> 0 Then
                                                    MsgBox("Fibukonto kann nicht gelesen werden! (" & errCode & ")" & Chr(10) & "Fibukonto: " & intLeistFibuOld & " Leistungscode: " & intLeistungenCode, MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo FehlerRollback
                                                End If

                                                strLeistFibu = CStr(intLeistFibuOld)

                                                ' Cost centre of the group's last row. Zero posts
                                                ' without a cost centre.
                                                If intKostenstelle > 0 Then
                                                    strKostenstelleFibu = CStr(intKostenstelle)
                                                Else
                                                    strKostenstelleFibu = ""
                                                End If

                                                '###################################################################

                                                errCode = SteuerXP.Lesen(XpSteuer)
                                                ' SteuerXP is reloaded for every group with the tax
                                                ' key chosen for the group's last row. A key unknown
                                                ' to the mandate stops the run.
                                                If errCode <> 0 Then
                                                    MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & errCode & ") " & XpSteuer, MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo FehlerRollback
                                                End If

                                                ' ########################################################
                                                ' #### Einzelbuchungen ###################################
                                                ' ########################################################
                                                If bolSaldosatz Then

                                                    ' Saldosatz mode: one gross amount (net + VAT) with
                                                    ' tax amount 0, in both local and foreign currency.
                                                    errCode = BelegXP.BuchenSt(dtmFakturenDatum, bolSaldo, strLeistFibu, strKostenstelleFibu, strProjekt, dblSumBetragOhneMwst + dblSumBetragMwst, dblSumWahrBetragOhneMwst + dblSumWahrBetragMwst, 0, SteuerXP)

                                                    If errCode <> 0 Then
                                                        MsgBox("Fehler in den Einzelbuchungen Saldosatz: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo FehlerRollback
                                                    End If

                                                Else
                                                    'Korrektur des Differenzwertes
                                                    dblSumBetrag = Math.Round(dblSumBetrag, 2)
                                                    ' dblSumBetrag is the running gross of the groups
                                                    ' posted so far. This difference therefore only
                                                    ' falls into the 0.02–0.06 window when those groups
                                                    ' nearly make up the invoice amount.
                                                    dblDifferenzBetrag = dblSumBetrag - dblFakturenBetrag

                                                    ' A residual strictly between 0.02 and 0.06 is moved
                                                    ' into this group's VAT. Example: a running gross of
                                                    ' 108.05 against an invoice of 108.00 gives +0.05,
                                                    ' so the gross and the VAT both drop by 0.05.
                                                    If Math.Abs(dblDifferenzBetrag) > 0.02 And Math.Abs(dblDifferenzBetrag) < 0.06 Then
                                                        If dblDifferenzBetrag > 0 Then
                                                            dblSumBetrag = dblSumBetrag - Math.Abs(dblDifferenzBetrag)
                                                            dblSumBetragMwst = dblSumBetragMwst - Math.Abs(dblDifferenzBetrag)
                                                        Else
                                                            dblSumBetrag = dblSumBetrag + Math.Abs(dblDifferenzBetrag)
                                                            dblSumBetragMwst = dblSumBetragMwst + Math.Abs(dblDifferenzBetrag)
                                                        End If

                                                    End If

                                                    'Eine Einzelbuchung Leistung mit MWST buchen
                                                    errCode = BelegXP.BuchenSt(dtmFakturenDatum, bolSaldo, strLeistFibu, strKostenstelleFibu, _
                                                                strProjekt, dblSumBetragOhneMwst, dblSumWahrBetragOhneMwst, dblSumBetragMwst, SteuerXP)

                                                    If errCode <> 0 Then
                                                        MsgBox("Fehler in den Einzelbuchungen: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo FehlerRollback
                                                    End If

                                                End If

                                            End If 'Betrag

                                            ' Group sums restart whether or not the previous group
                                            ' was posted. The row that triggered the break becomes
                                            ' the first row of the new group.
                                            dblSumBetragOhneMwst = 0
                                            dblSumBetragMwst = 0
                                            dblSumWahrBetragOhneMwst = 0
                                            dblSumWahrBetragMwst = 0

                                            ' The keys of the triggering row become the new
                                            ' reference values for the next break check.
                                            intLeistFibuOld = intLeistFibu
                                            intMWSTCodeSatzAlt = intMWSTCodeSatz
                                            intMWSTCodeOld = intMWSTCode

                                        End If

                                        ' From here on, the current row's columns are read. They
                                        ' only reach a posting when this row's group closes.
                                        If Not rkrd.IsDBNull(0) Then
                                            intLeistungenCode = rkrd.GetInt32(0)
                                        Else
                                            intLeistungenCode = 0
                                        End If

                                        If Not rkrd.IsDBNull(2) Then
                                            rkrd.GetInt32(2)
                                        End If

                                        'Kostenstelle
                                        If Not rkrd.IsDBNull(3) Then
                                            ' Cost centre kept for the group posting; null counts
                                            ' as no cost centre.
                                            intKostenstelle = rkrd.GetInt32(3)
                                        Else
                                            intKostenstelle = 0
                                        End If

                                        If Not rkrd.IsDBNull(4) Then
                                            'Anzahl
                                            dblMenge = rkrd.GetDouble(4)
                                        Else
                                            dblMenge = 0
                                        End If

                                        If Not rkrd.IsDBNull(5) Then
                                            dblLeistungenFaktor = rkrd.GetDouble(5)
                                        Else
                                            dblLeistungenFaktor = 0
                                        End If

                                        If Not rkrd.IsDBNull(6) Then
                                            dblAnsatz = rkrd.GetDouble(6)
                                        Else
                                            dblAnsatz = 0
                                        End If

                                        If Not rkrd.IsDBNull(7) Then
                                            rkrd.GetInt32(7)
                                        End If

                                        'Währungsid
                                        If Not rkrd.IsDBNull(8) Then
                                            intWaehrungId = rkrd.GetInt32(8)
                                        Else
                                            intWaehrungId = 0
                                        End If

                                        'Kurs
                                        If Not rkrd.IsDBNull(9) Then
                                            ' Rate multiplied onto the local amounts when foreign
                                            ' amounts are computed; null gives 0.
                                            dblKurs = rkrd.GetDouble(9)
                                        Else
                                            dblKurs = 0
                                        End If

                                        If Not rkrd.IsDBNull(10) Then
                                            intMWSTCode = rkrd.GetInt32(10)
                                        Else
                                            intMWSTCode = 0
                                        End If

                                        If Not rkrd.IsDBNull(11) Then
                                            dblSatz = rkrd.GetDouble(11)
                                            ' dblSatz1 keeps the first rate, because dblSatz is
                                            ' overwritten below with the rate actually applied.
                                            dblSatz1 = dblSatz
                                        Else
                                            dblSatz = 0
                                            dblSatz1 = 0
                                        End If


                                        If Not rkrd.IsDBNull(12) Then
                                            dblSatz2 = rkrd.GetDouble(12)
                                        Else
                                            dblSatz2 = 0
                                        End If

                                        If Not rkrd.IsDBNull(15) Then
                                            ' ExportCode is the tax key for rate 1; ExportCode2,
                                            ' read next, is the key for rate 2.
                                            XpSteuer = rkrd.GetString(15)
                                            SteuerX8 = XpSteuer
                                        Else
                                            XpSteuer = ""
                                            SteuerX8 = ""
                                        End If

                                        If Not rkrd.IsDBNull(16) Then
                                            ExportMwSt = rkrd.GetString(16)
                                        Else
                                            ExportMwSt = ""
                                        End If

                                        If Not rkrd.IsDBNull(17) Then
                                            ' Upper-cased first character of InklExkl. "I" means
                                            ' the amount already includes VAT.
                                            chrInklExkl = CChar(rkrd.GetString(17).ToUpper)
                                        Else
                                            ' Nothing for a Char is the null character, which is
                                            ' handled like exclusive VAT.
                                            chrInklExkl = Nothing
                                        End If

                                        'ProAnzahl
                                        If Not rkrd.IsDBNull(19) Then
                                            dblProAnzahl = rkrd.GetDouble(19)
                                        Else
                                            dblProAnzahl = 0
                                        End If
                                        'Rabatt
                                        If Not rkrd.IsDBNull(20) Then
                                            dblRabatt = rkrd.GetDouble(20)
                                        Else
                                            dblRabatt = 0
                                        End If

                                        ' Amount per row, chosen by LeistungenCode range. Example
                                        ' for 100000–399999: 2 × 1 × 120 × 1 × (100 − 10) / 100 =
                                        ' 216. The 400000–699999 ranges leave out AnsatzBetrag.
                                        ' 700000–700199 use Anzahl as the amount, 700200–700499
                                        ' and 800000–899999 are negative, and 900000–999999 and
                                        ' any other code give 0.
                                        Select Case intLeistungenCode
                                            Case 100000 To 399999
                                                dblEpfBetrag = dblMenge * dblLeistungenFaktor * dblAnsatz * dblProAnzahl * (100 - dblRabatt) / 100
                                            Case 400000 To 599999
                                                dblEpfBetrag = dblMenge * dblLeistungenFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                            Case 600000 To 699999
                                                dblEpfBetrag = dblMenge * dblLeistungenFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                            Case 700000 To 700199
                                                dblEpfBetrag = dblMenge
                                            Case 700200 To 700499
                                                dblEpfBetrag = -dblMenge
                                            Case 800000 To 899999
                                                dblEpfBetrag = -dblMenge * dblLeistungenFaktor * dblProAnzahl * (100 - dblRabatt) / 100
                                            Case 900000 To 999999
                                                dblEpfBetrag = 0
                                            Case Else
                                                dblEpfBetrag = 0
                                        End Select

                                        ' MWSTBerechnen 0 means VAT is taken from the row's rate.
                                        ' Inclusive example: 107.70 at 7.7 gives VAT 107.70 × 7.7
                                        ' / 107.7 = 7.70 and net 100.00. Exclusive example: 100.00
                                        ' at 7.7 gives VAT 7.70 on top of the net.
                                        If intMWSTId = "0" Then
                                            If intMWSTCodeSatz = 2 Then
                                                dblSatz = dblSatz2
                                                XpSteuer = ExportMwSt
                                            Else
                                                dblSatz = dblSatz1
                                                XpSteuer = SteuerX8
                                            End If

                                            If chrInklExkl = "I" Then
                                                dblEpfBetrag_MwSt = dblEpfBetrag * dblSatz / (100 + dblSatz)
                                                dblEpfBetrag = dblEpfBetrag - dblEpfBetrag_MwSt
                                            Else
                                                dblEpfBetrag_MwSt = dblEpfBetrag * dblSatz / 100
                                            End If
                                        Else
                                            ' Any other MWSTBerechnen value posts the row with tax
                                            ' key "AUSL0" and no VAT.
                                            XpSteuer = "AUSL0"
                                            dblEpfBetrag_MwSt = 0
                                        End If

                                        'summieren
                                        dblSumBetragOhneMwst += dblEpfBetrag
                                        ' Row amounts are summed unrounded; rounding only happens
                                        ' when the group is posted.
                                        dblSumBetragMwst += dblEpfBetrag_MwSt

                                    Loop

                                    ' Closing the reader frees the connection for the UPDATE
                                    ' further down.
                                    rkrd.Close()
                                    cmd.Dispose()

                                    ' ########################################################
                                    ' #### Die letzte Zeile! ################################
                                    ' ########################################################
                                    If Math.Abs(dblSumBetragOhneMwst) > 0 Or (dblSumBetragOhneMwst = 0 And bolNullTransfer) Then
                                        ' ###########################################################
                                        ' Runden, damit Probleme bei der Auswertung vermieden werden können!
                                        ' ###########################################################
                                        dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst * 20) / 20
                                        ' The last group is never closed by a break inside the
                                        ' loop, so it is posted here with the same steps. An
                                        ' invoice without rows leaves every sum at 0 and is only
                                        ' posted when CbNullTransfer is checked.
                                        dblSumBetragMwst = Math.Round(dblSumBetragMwst * 20) / 20
                                        dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst, 2)
                                        dblSumBetragMwst = Math.Round(dblSumBetragMwst, 2)

                                        If chrFakturenArt = "2" Then
                                            dblSumBetragOhneMwst = -dblSumBetragOhneMwst
                                            dblSumBetragMwst = -dblSumBetragMwst
                                        End If

                                        dblTotBetragOhneMwst += dblSumBetragOhneMwst
                                        dblTotBetragMwst += dblSumBetragMwst

                                        ' The last group absorbs any disagreement between the
                                        ' invoice amount and the posted totals. Example: invoice
                                        ' 1080.00 against totals of 1000.00 net + 77.00 VAT =
                                        ' 1077.00 adds 3.00 to the last net, which is then rounded
                                        ' to 0.05 again.
                                        dblDifferenzBetragGes = dblFakturenBetrag - dblTotBetragOhneMwst - dblTotBetragMwst
                                        If Math.Abs(dblDifferenzBetragGes) > 0.01 Then
                                            dblSumBetragOhneMwst += dblDifferenzBetragGes
                                        End If
                                        'Abrunden
                                        dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst * 20) / 20
                                        dblSumBetragOhneMwst = Math.Round(dblSumBetragOhneMwst, 2)

                                        ' The last group is added to the counter-booking total
                                        ' only after the adjustment, so the debtor line matches
                                        ' the posted revenue.
                                        dblSumBetrag += dblSumBetragOhneMwst + dblSumBetragMwst

                                        If dblSumBetragOhneMwst > 0.01 Or (dblSumBetragOhneMwst = 0 And bolNullTransfer) Then
                                            bolSaldo = True
                                        Else
                                            dblSumBetragOhneMwst = Math.Abs(dblSumBetragOhneMwst)
                                            dblSumBetragMwst = Math.Abs(dblSumBetragMwst)
                                            bolSaldo = False
                                        End If


                                        '##### Betrag in Auslandswährung ########
                                        If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or intMWSTId = "1" Then
                                            ' Same foreign-currency rule as at a group break,
                                            ' using dblKurs of the last row.
                                            dblSumWahrBetragOhneMwst = Math.Round(dblSumBetragOhneMwst * dblKurs, 2)

                                            dblSumWahrBetragMwst = Math.Round(dblSumBetragMwst * dblKurs, 2)

                                            dblTotWahrBetragOhneMwst += dblSumWahrBetragOhneMwst
                                            dblTotWahrBetragMwst += dblSumWahrBetragMwst
                                            dblSumWahrBetrag = dblSumWahrBetrag + dblSumWahrBetragOhneMwst + dblSumWahrBetragMwst
                                        End If

                                        ' The last group uses the account of the last row read.
                                        errCode = CType(MandantXP.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intLeistFibu))

                                        If errCode <> 0 Then
                                            MsgBox("Fibukonto kann nicht gelesen werden! (" & errCode & ")" & Chr(10) & "Fibukonto: " & intLeistFibu & " Leistungscode: " & intLeistungenCode, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo FehlerRollback
                                        End If

                                        strLeistFibu = CStr(intLeistFibu)

                                        If intKostenstelle > 0 Then
                                            strKostenstelleFibu = CStr(intKostenstelle)
                                        Else
                                            strKostenstelleFibu = ""
                                        End If

                                        '###################################################################

                                        errCode = SteuerXP.Lesen(XpSteuer)
                                        If errCode <> 0 Then
                                            MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & errCode & ")" & XpSteuer, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo FehlerRollback
                                        End If

                                        ' ########################################################
                                        ' #### Einzelbuchungen ###################################
                                        ' ########################################################
                                        If bolSaldosatz Then

                                            errCode = BelegXP.BuchenSt(dtmFakturenDatum, bolSaldo, strLeistFibu, strKostenstelleFibu, strProjekt, dblSumBetragOhneMwst + dblSumBetragMwst, dblSumWahrBetragOhneMwst + dblSumWahrBetragMwst, 0, SteuerXP)

                                            If errCode <> 0 Then
                                                MsgBox("Fehler in den Einzelbuchungen Saldosatz: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo FehlerRollback
                                            End If

                                        Else
                                            'Korrektur des Differenzwertes
                                            dblSumBetrag = Math.Round(dblSumBetrag, 2)

                                            ' Same residual rule as at a group break. Here the
                                            ' running gross includes every group, so it compares
                                            ' the full posted gross with the invoice amount.
                                            dblDifferenzBetrag = dblSumBetrag - dblFakturenBetrag

                                            If Math.Abs(dblDifferenzBetrag) > 0.02 And Math.Abs(dblDifferenzBetrag) < 0.06 Then
                                                If dblDifferenzBetrag > 0 Then
                                                    dblSumBetrag = dblSumBetrag - Math.Abs(dblDifferenzBetrag)
                                                    dblSumBetragMwst = dblSumBetragMwst - Math.Abs(dblDifferenzBetrag)
                                                Else
                                                    dblSumBetrag = dblSumBetrag + Math.Abs(dblDifferenzBetrag)
                                                    dblSumBetragMwst = dblSumBetragMwst + Math.Abs(dblDifferenzBetrag)
                                                End If

                                            End If

                                            'Eine Einzelbuchung Leistung mit MWST buchen
                                            errCode = BelegXP.BuchenSt(dtmFakturenDatum, bolSaldo, strLeistFibu, strKostenstelleFibu, _
                                                        strProjekt, dblSumBetragOhneMwst, dblSumWahrBetragOhneMwst, dblSumBetragMwst, SteuerXP)

                                            If errCode <> 0 Then
                                                MsgBox("Fehler in den Einzelbuchungen: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo FehlerRollback
                                            End If
                                        End If

                                    End If 'Betrag

                                    '#################################################
                                    '# Gegenbuchung #
                                    '#################################################
                                    If Math.Abs(dblSumBetrag) > 0.02 Or bolNullTransfer Then

                                        ' ########################################################
                                        ' # austarieren #########################################
                                        ' ########################################################
                                        If dblSumBetrag > 0.01 Or (dblSumBetrag = 0 And bolNullTransfer) Then
                                            ' Counter booking on the debtor account takes the
                                            ' opposite side: a positive total gives bolSaldo
                                            ' False, a negative one gives True with the absolute
                                            ' amount. A total of 0.02 or less is not posted unless
                                            ' CbNullTransfer is checked, but the invoice is still
                                            ' flagged below.
                                            bolSaldo = False
                                        Else
                                            bolSaldo = True
                                            dblSumBetrag = Math.Abs(dblSumBetrag)
                                        End If

                                        'Debitoren Konto lesen
                                        errCode = CType(MandantXP.NeuKonto, SesamFibuSDK.OKonto).Lesen(strDebKonto)

                                        ' strDebKonto is mProjekte.FibuKonto of the invoice's
                                        ' project.
                                        If errCode <> 0 Then
                                            MsgBox("PK Fibukonto kann nicht gelesen werden! (" & errCode & ")" & Chr(10) & "Fibukonto: " & intLeistFibu & " Leistungscode: " & intLeistungenCode, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo FehlerRollback
                                        End If

                                        strLeistFibu = strDebKonto

                                        dblSumBetrag = Math.Round(dblSumBetrag, 2)

                                        dblSumWahrBetrag = Math.Round(dblSumWahrBetrag, 2)


                                        ' Auf OP buchen
                                        errCode = BelegXP.BuchungAufOP(MandantXP, strOpNr, True)
                                        ' BuchungAufOP receives the mandate and the open-item
                                        ' number strOpNr. It is called with True before the debtor
                                        ' line and with False after the document number is set,
                                        ' and each non-zero return stops the run.
                                        If errCode <> 0 Then
                                            MsgBox("Fehler beim Buchen auf OP: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo FehlerRollback
                                        End If

                                        ' A foreign total above 0.01 posts the debtor line with
                                        ' both amounts through Buchen2. Otherwise Buchen posts the
                                        ' local amount only. The debtor line never carries a cost
                                        ' centre.
                                        If Math.Abs(dblSumWahrBetrag) > 0.01 Then
                                            strKostenstelleFibu = ""
                                            errCode = BelegXP.Buchen2(dtmFakturenDatum, bolSaldo, strLeistFibu, strKostenstelleFibu, strProjekt, dblSumBetrag, dblSumWahrBetrag)
                                            If errCode <> 0 Then
                                                MsgBox("Fehler in der Gegenbuchung: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo FehlerRollback
                                            End If
                                        Else
                                            errCode = BelegXP.Buchen(dtmFakturenDatum, bolSaldo, strLeistFibu, strProjekt, dblSumBetrag)
                                            If errCode <> 0 Then
                                                MsgBox("Fehler in der Gegenbuchung: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                                GoTo FehlerRollback
                                            End If
                                        End If

                                        ' die Beleg-Nr. setzen
                                        BelegXP.SetBelegNr(MandantXP.FreieBelegNr(CInt(strOpNr)))
                                        ' Auf OP buchen
                                        errCode = BelegXP.BuchungAufOP(MandantXP, strOpNr, False)
                                        ' The document number comes from FreieBelegNr for the
                                        ' open-item number, which equals the invoice number at
                                        ' this point.
                                        If errCode <> 0 Then
                                            MsgBox("Fehler beim Buchen auf OP: " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo FehlerRollback
                                        End If

                                        ' Einfügen stores the document built from the group
                                        ' postings and the counter booking. Positive and negative
                                        ' error codes differ only in the message shown.
                                        errCode = CObj(BelegXP).Einfügen(MandantXP)

                                        If errCode <> 0 Then
                                            If errCode > 0 Then
                                                MsgBox("Fehler beim Schreiben der Buchung! " & Chr(13) & "Fehlermeldung " & errCode & Chr(13) & "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                                            Else
                                                MsgBox("Fehler beim Schreiben der Buchung! " & Chr(13) & "Fehlermeldung " & errCode, MsgBoxStyle.Critical, "SIEMI")
                                            End If
                                            GoTo FehlerRollback
                                        End If

                                        bolNeuerBeleg = False
                                    End If

                                    'Rechnungen sollten 'übertragen' = '1', sobald in Infoniqa ONE 50 exportiert werden
                                    strSQL = "UPDATE mRechnung Set BuchungFibu = '1',  UpdatedBy = @Updatedby" & i & ",  UpdatedDate = @UpdatedDate" & i & " Where FakturenNummer = @FakNrZ" & i
                                    ' Flags the invoice as posted with gUserid and the run's time
                                    ' stamp, so PopulateFakNr and the range query no longer offer
                                    ' it. This also runs when no counter booking was posted.
                                    Try
                                        cmd.Connection = sqlConnection1
                                        cmd.CommandText = strSQL
                                        cmd.Parameters.Add("@FakNrZ" & i, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                        cmd.Parameters.Add("@Updatedby" & i, SqlDbType.Int, 4, "UpdatedBy").Value = gUserid
                                        cmd.Parameters.Add("@UpdatedDate" & i, SqlDbType.DateTime, 8, "UpdatedDate").Value = bXp

                                        cmd.ExecuteNonQuery()

                                        cmd.Dispose()

                                    Catch excX As DataException
                                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " + excX.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo FehlerRollback
                                    End Try

                                    RichTextBox1.Text &= "...OK" & vbLf

                                Catch excX As DataException
                                    ' A DataException while reading rows or posting stops the run,
                                    ' the same as the explicit checks.
                                    MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                                    GoTo FehlerRollback
                                End Try

                            End If

                        Else
                            'Rechnungen sollten 'übertragen' = '1', sobald in Infoniqa ONE 50 exportiert werden
                            strSQL = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedbyZZ" & i & ", UpdatedDate = @UpdatedDateZZ" & i & " Where FakturenNummer = @FakNrZZ" & i

                            ' Zero-amount invoices without CbNullTransfer are flagged as
                            ' transferred without any open item or posting. The ZZ prefix keeps
                            ' these parameter names apart from the other queries for the same
                            ' index.
                            Try
                                cmd.Connection = sqlConnection1
                                cmd.CommandText = strSQL
                                cmd.Parameters.Add("@UpdatedbyZZ" & i, SqlDbType.Int, 4, "UpdatedBy").Value = gUserid
                                cmd.Parameters.Add("@UpdatedDateZZ" & i, SqlDbType.DateTime, 8, "UpdatedDate").Value = bXp
                                cmd.Parameters.Add("@FakNrZZ" & i, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                cmd.ExecuteNonQuery()

                                cmd.Dispose()
                            Catch excX As DataException
                                MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " + excX.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo FehlerRollback
                            End Try

                            RichTextBox1.Text &= "......Betrag Null, nicht transferiert " & intFakNr & vbLf

                        End If

                    Next i   ' for Schleifen-Ende

                    ' Normal end: every invoice in the list was handled.
                    RichTextBox1.Text &= vbLf & "Transfer abgeschlossen" & vbLf
                    sqlConnection1.Close()
                    intZahler = RichTextBox1.MaxLength
                    RichTextBox1.Select(intZahler - 1, 1)
                    MandantXP = Nothing
                    ' Reloads the combos, so invoices flagged in this run drop out of the offered
                    ' range.
                    PopulateFakNr()
                    Exit Sub

' Reached only by GoTo from inside the loop. It closes the connection and logs the stop. Nothing
' posted or flagged for earlier invoices is undone, and the combos are not reloaded.
FehlerRollback:
                    sqlConnection1.Close()
                    RichTextBox1.Text &= vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf

                Catch excX As DataException
                    ' Only DataException is caught around the run; other exception types leave
                    ' this handler.
                    MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")

                    RichTextBox1.Text &= vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                End Try
            End If
        End If
    End Sub

    'Fibukonti aus mLeistungen lesen und testen
    Private Sub KnopfKonti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfKonti.Click
        ' Checks the revenue account of every non-locked service of the firm against the mandate
        ' and logs each missing one. Only codes below 900000 are checked, matching the range that
        ' BtnOK_Click prices at 0 from 900000 up.
        Dim Sage As SesamFibuSDK.OMandant
        Dim errCode As Integer
        ' Origin stays True until one account is missing. It only selects the final log line.
        Dim Origin As Boolean = True
        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand
        Dim rkrd As SqlDataReader
        Dim strSQL As String

        Dim intFibuKonto As Integer
        Dim intLeistungenCode As Integer

        Sage = New SesamFibuSDK.OMandant
        Try
            errCode = Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim)
            If errCode = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                strSQL = "SELECT LeistungenCode, Bezeichnung, FibuKonto "
                strSQL += " FROM mLeistungen "
                strSQL += " where FirmaId = @FirmaId "
                strSQL += " and gesperrt= '0' "
                strSQL += " and LeistungenCode < 900000 "
                strSQL += " order by LeistungenCode ASC "

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                Try
                    RichTextBox1.Text &= "Beginn Überprüfung der Leistungen" & vbLf & vbLf
                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSQL
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    rkrd = cmd.ExecuteReader

                    Do While rkrd.Read
                        If Not rkrd.IsDBNull(0) Then
                            ' A null column keeps the previous row's value, so the previous
                            ' account would be checked again.
                            intLeistungenCode = rkrd.GetInt32(0)
                        End If

                        If Not rkrd.IsDBNull(1) Then
                            rkrd.GetString(1)
                        End If

                        If Not rkrd.IsDBNull(2) Then
                            intFibuKonto = rkrd.GetInt32(2)
                        End If

                        Try
                            ' Lesen on a fresh account object returns 0 when the account number
                            ' exists in the mandate.
                            errCode = CType(Sage.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intFibuKonto))

                            If errCode <> 0 Then
                                RichTextBox1.Text &= "Fehler Leistungscode " & intLeistungenCode & " Fibukonto " & intFibuKonto & " !" & vbLf
                                Origin = False
                            End If
                        Catch excX As DataException
                        End Try

                    Loop

                    rkrd.Close()

                    If Origin Then
                        RichTextBox1.Text &= vbLf & "Alle Fibukonti vorhanden!" & vbLf
                    Else
                        RichTextBox1.Text &= vbLf & "Fehler in Fibukonti vorhanden!" & vbLf
                    End If
                    RichTextBox1.Text &= vbLf & vbLf & "Überprüfung der Leistungen abgeschlossen!" & vbLf
                Catch excX As DataException
                    RichTextBox1.Text &= vbLf & vbLf & "ACHTUNG: Überprüfung der Leistungen abgebrochen!" & vbLf
                    MsgBox("Fehler beim Überprüfen der Leistungen: " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                    sqlConnection1.Close()
                End Try

                cmd.Dispose()
                sqlConnection1.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch excX As DataException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    'alle PK in mProjekte prüfen

    Private Sub KnopfPK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfPK.Click

        DefaultWerteSetzen()

        ' With the first argument True, PKTesten builds its query from all non-locked projects and
        ' adds no invoice parameters.
        PKTesten(True, TxtFibuKontoDebi.Text, "alle")
    End Sub

    'für das angezeigte Projekt (LblVonProjekt) testen
    'allfällig das PK erstellen
    Private Sub KnopfPK1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfPK1.Click
        ' Checks the personal account and ledger account of the project whose ProjekteCode equals
        ' LblVonProjekt.Text, and offers to create a missing personal account. Yes creates it with
        ' the debtor account from TxtFibuKontoDebi. No skips the creation but still checks the
        ' ledger account. Cancel stops the check.
        Dim Sage As SesamFibuSDK.OMandant
        Dim PkKontoXP As SesamFibuSDK.OPkSet
        Dim errCode As Integer

        Dim sqlConnection1 As New SqlConnection()
        Dim cmd As New SqlCommand
        Dim rkrd As SqlDataReader
        Dim strSQL As String

        Dim strM As String
        Dim intFib1, intFibPKKonto As Integer
        Dim int4 As Integer
        Dim r As MsgBoxResult

        Sage = New SesamFibuSDK.OMandant
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' Copied into the field so PKerstellen gets the account entered at click time.
        strFibuKontoDebi = TxtFibuKontoDebi.Text

        Try
            errCode = Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim)
            If errCode = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                strSQL = "SELECT ProjekteCode, ProjekteNummer, PersonenKonto, FibuKonto, ProjekteId "
                strSQL += " FROM mProjekte "
                strSQL += " where FirmaId = @FirmaId "
                strSQL += " and gesperrt= '0' "
                strSQL += " and ProjekteCode = @ProjekteCode "
                strSQL += " order by ProjekteCode ASC "

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                Try
                    RichTextBox1.Text &= "Beginn Überprüfung der Projekte" & vbLf & vbLf
                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSQL
                    ' Matches against the label text. An empty label finds no project, and the
                    ' loop does nothing.
                    cmd.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = LblVonProjekt.Text
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    rkrd = cmd.ExecuteReader

                    Do While rkrd.Read
                        If Not rkrd.IsDBNull(0) Then
                            strM = rkrd.GetString(0)
                        Else
                            strM = ""
                        End If
                        If Not rkrd.IsDBNull(1) Then
                            If strM.Trim.Length > 0 Then
                                strM = strM & " (" & rkrd.GetString(1) & ")"
                            End If
                        End If

                        If Not rkrd.IsDBNull(2) Then
                            intFibPKKonto = rkrd.GetInt32(2)
                        End If
                        If Not rkrd.IsDBNull(3) Then
                            intFib1 = rkrd.GetInt32(3)
                        End If
                        If Not rkrd.IsDBNull(4) Then
                            int4 = rkrd.GetInt32(4)
                        End If

                        Try
                            PkKontoXP = Sage.NeuPK()

                            ' PersonenKonto is the personal account number. A non-zero code means
                            ' it does not exist yet.
                            errCode = PkKontoXP.Lesen(intFibPKKonto)
                            If errCode <> 0 Then
                                r = MsgBox("Wollen Sie ein PK für das Projekt " & strM & " in Infoniqa ONE 50 erstellen?", MsgBoxStyle.YesNoCancel)
                                System.Windows.Forms.Cursor.Current = Cursors.AppStarting

                                If r = MsgBoxResult.Yes Then

                                    If PKerstellen(int4, strFibuKontoDebi, TxtPW.Text.Trim) Then
                                        RichTextBox1.Text &= " " & ".........PK in Infoniqa ONE 50 erstellt! " & "OK" + ControlChars.Lf
                                        ' Konto neu!
                                        Try
                                            ' After a creation, the ledger account to check
                                            ' becomes the debtor account from the textbox, or 0 if
                                            ' that text is not a number.
                                            intFib1 = CType(strFibuKontoDebi, Integer)
                                        Catch exc As System.FormatException
                                            intFib1 = 0
                                        End Try
                                    Else
                                        RichTextBox1.Text &= " " & ".........Fehler beim Erstellen des PKs in Infoniqa ONE 50!" & ControlChars.Lf
                                        rkrd.Close()
                                        sqlConnection1.Close()
                                        Exit Sub
                                    End If

                                ElseIf r = MsgBoxResult.Cancel Then

                                    RichTextBox1.Text &= ControlChars.Lf & ControlChars.Lf & " " & "Überprüfung abgebrochen!" & ControlChars.Lf
                                    rkrd.Close()
                                    sqlConnection1.Close()
                                    Exit Sub

                                End If
                            Else
                                RichTextBox1.Text &= " " & "...PK in Infoniqa ONE 50 bereits vorhanden! " & "OK" + ControlChars.Lf

                            End If
                        Catch ex As NotImplementedException
                        End Try

                        Try

                            ' Checks the project's FibuKonto, or the debtor account after a
                            ' creation. A missing account stops the check.
                            errCode = CType(Sage.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intFib1))

                            If errCode <> 0 Then
                                RichTextBox1.Text &= "Fehler Projekt " & strM & " ......Fibukonto " & intFib1 & " !" & ControlChars.Lf
                                rkrd.Close()
                                sqlConnection1.Close()
                                Exit Sub
                            End If
                        Catch ex As NotImplementedException
                        End Try

                    Loop

                    rkrd.Close()
                    RichTextBox1.Text &= vbLf & "Überprüfung der Projekte abgeschlossen!" & vbLf
                Catch excX As DataException
                    RichTextBox1.Text &= vbLf & "ACHTUNG: Überprüfung der Projekte abgebrochen!" & vbLf
                    MsgBox("Fehler beim Überprüfen der Projekte: " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                    sqlConnection1.Close()
                End Try

                cmd.Dispose()
                sqlConnection1.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    'Fibukonto lesen
    Private Sub KnopfSesamFibu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfSesamFibu.Click
        ' Opens the SDK's account browser at the number in TxtFibuKontoDebi and writes the chosen
        ' account back. Non-numeric input starts the browser at 0, and an empty KontoNr afterwards
        ' gives 0.
        Dim Sage As SesamFibuSDK.OMandant
        Dim intFibukonto As Integer

        Dim KontoXP As SesamFibuSDK.OKonto

        Sage = New SesamFibuSDK.OMandant

        Try
            intFibukonto = CInt(TxtFibuKontoDebi.Text)
        Catch exc As System.FormatException
            intFibukonto = 0
        End Try

        Try

            If Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                KontoXP = Sage.NeuKonto

                KontoXP.Browser(CStr(intFibukonto))
                Try
                    If KontoXP.KontoNr.Length > 0 Then
                        intFibukonto = CType(KontoXP.KontoNr, Integer)
                    Else
                        intFibukonto = 0
                    End If
                    TxtFibuKontoDebi.Text = CStr(intFibukonto)

                Catch ex As NotImplementedException
                End Try
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    'in Infoniqa ONE 50 Zahlungsbedingungen prüfen
    Private Sub KnopfZahlBed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfZahlBed.Click
        ' Checks the payment terms in TxtZahlBed against the mandate with the same lookup
        ' BtnOK_Click runs before a transfer, and shows their text when found.
        Dim Sage As SesamFibuSDK.OMandant
        Sage = New SesamFibuSDK.OMandant
        Try
            If Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                Dim ZahlBedXP As SesamFibuSDK.OZabSet
                ZahlBedXP = Sage.NeuZahlbed

                If ZahlBedXP.Lesen(TxtZahlBed.Text) <> 0 Then
                    MsgBox("Zahlungsbedingung nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
                Else
                    MsgBox("Zahlungsbedingung gefunden: " & ZahlBedXP.Text, MsgBoxStyle.Information, "SIEMI")
                End If
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    'in Infoniqa ONE 50 Mandant wählen
    Private Sub KnopfVerz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnopfVerz.Click
        ' Logs in with an empty path and password. When the resulting Pfad is not blank, it
        ' becomes the current mandate and is stored in mFirma2012 for the firm's row with Version
        ' 2020.
        Dim Sage As SesamFibuSDK.OMandant
        Dim strSql3 As String

        Try
            Sage = New SesamFibuSDK.OMandant
            If Sage.Login(2, "", "") = 0 Then
                If Sage.Pfad.Trim.Length > 0 Then
                    gMandantBuchhaltung = Sage.Pfad
                    LblSesamMandant.Text = gMandantBuchhaltung

                    Dim strJetzt As String
                    ' Text form of the current time, converted back to DateTime by the parameter.
                    strJetzt = DateTime.Now

                    Dim sqlConnection13 As New SqlConnection()
                    Dim cmd3 As New SqlCommand

                    sqlConnection13.ConnectionString = myConnectionString
                    sqlConnection13.Open()


                    strSql3 = "UPDATE mFirma2012 Set "
                    strSql3 += " MandantBuchhaltung = @MandantBuchhaltung, "
                    strSql3 += " UpdatedBy = @Updatedby, "
                    strSql3 += " UpdatedDate = @UpdatedDate "
                    strSql3 += " Where FirmaId = @FirmaId AND Version = 2020 "

                    Try
                        cmd3.Connection = sqlConnection13
                        cmd3.CommandText = strSql3
                        cmd3.Parameters.Add("@MandantBuchhaltung", SqlDbType.VarChar, 200, "MandantBuchhaltung").Value = gMandantBuchhaltung
                        cmd3.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserid
                        cmd3.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strJetzt
                        cmd3.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        cmd3.ExecuteNonQuery()
                        cmd3.Dispose()
                    Catch excX As DataException
                        MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " + excX.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    End Try
                    sqlConnection13.Close()

                End If
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Checks the revenue accounts of all services used in rows of the given invoices, passed as a
    ''' comma list such as "4711,4712". Every missing account is logged, not just the first. Returns
    ''' False when any account is missing, the login fails or a DataException occurs.
    ''' </summary>
    Public Function KontiTesten(ByVal strRe As String) As Boolean
        Dim Sage As SesamFibuSDK.OMandant
        Dim errCode As Integer
        Dim Origin As Boolean = True

        Dim rkrd As SqlDataReader

        Dim strSql As String

        Dim intFibukonto As Integer
        Dim intLeistungenCode As Integer
        Dim varListe() As String

        Sage = New SesamFibuSDK.OMandant
        Try
            varListe = Split(strRe, ",")

            If Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                Dim sqlConnection1 As New SqlConnection()
                Dim cmd As New SqlCommand

                strSql = "SELECT LeistungenCode, Bezeichnung, FibuKonto "
                strSql += " FROM mLeistungen "
                strSql += " where FirmaId = @FirmaId "
                strSql += " and gesperrt= '0' "
                strSql += " and LeistungenCode < 900000 "
                strSql += " and LeistungenId in (select LeistungenId from mRapporte where "
                ' Builds "FakturenNummer = @Nr0 or FakturenNummer = @Nr1 …" with one placeholder
                ' per list entry; "4711,4712" gives two. Only services with a code below 900000
                ' are checked.
                For j As Integer = 0 To varListe.Length - 1
                    If j > 0 Then
                        strSql += " or "
                    End If
                    strSql += " FakturenNummer = @Nr" & j.ToString
                Next

                strSql += ")"

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                Try
                    RichTextBox1.Text &= "Beginn Überprüfung der Leistungen" & vbLf
                    cmd.Connection = sqlConnection1
                    cmd.CommandText = strSql
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    'Abfragewerte
                    For k As Integer = 0 To varListe.Length - 1
                        ' The entries are strings. The Int parameter converts them when the
                        ' command runs, so each one must be numeric.
                        cmd.Parameters.Add("@Nr" & k.ToString, SqlDbType.Int, 4, "FakturenNummer").Value = varListe(k)
                    Next

                    rkrd = cmd.ExecuteReader

                    Do While rkrd.Read
                        If Not rkrd.IsDBNull(0) Then
                            intLeistungenCode = rkrd.GetInt32(0)
                        End If

                        If Not rkrd.IsDBNull(1) Then
                            rkrd.GetString(1)
                        End If

                        If Not rkrd.IsDBNull(2) Then
                            intFibukonto = rkrd.GetInt32(2)
                        End If

                        Try
                            errCode = CType(Sage.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intFibukonto))

                            If errCode <> 0 Then
                                RichTextBox1.Text &= "Fehler Leistungscode " & intLeistungenCode & " Fibukonto " & intFibukonto & " !" & vbLf
                                Origin = False
                            End If
                        Catch excX As DataException
                        End Try

                    Loop

                    rkrd.Close()
                    RichTextBox1.Text &= vbLf & "Überprüfung der Leistungen abgeschlossen!" & vbLf & vbLf
                Catch excX As DataException
                    RichTextBox1.Text &= vbLf & "ACHTUNG: Überprüfung der Leistungen abgebrochen!" & vbLf & vbLf
                    MsgBox("Fehler beim Überprüfen der Leistungen: " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                    sqlConnection1.Close()
                    Origin = False
                End Try

                cmd.Dispose()
                sqlConnection1.Close()

            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                Origin = False
            End If
        Catch ex As NotImplementedException
            Origin = False
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

        Return Origin

    End Function

    ''' <summary>
    ''' Walks the projects, either all non-locked ones when alle is True or those of the given
    ''' unbooked invoices, and checks each project's personal account and ledger account in the
    ''' mandate. A missing personal account is created through PKerstellen after a Yes/No/Cancel
    ''' prompt, and after the first creation the user may allow all further ones without asking.
    ''' Returns False on Cancel, on a failed creation or check, on a missing ledger account, on a
    ''' login failure or on a DataException. Otherwise it returns True, even when some creations
    ''' were declined.
    ''' </summary>
    Public Function PKTesten(ByVal alle As Boolean, _
   ByVal strFibuNeu As String, ByVal strRechnungen As String) As Boolean

        'PK über Button mit True aufrufen

        Dim Sage As SesamFibuSDK.OMandant
        Dim PkKontoXP As SesamFibuSDK.OPkSet

        Dim errCode As Integer
        Dim Origin As Boolean = True

        Dim strSql As String
        Dim strM As String

        Dim strProjektR As String = ""

        Dim intFib1, intFibPKKonto As Integer
        Dim int4 As Integer
        Dim intFakNrVon, intFakNrBis As Integer

        Dim r As MsgBoxResult

        ' bolPKalle means missing personal accounts are created without asking. bolPkAnbieten
        ' records that the "create for all" question was already asked.
        Dim bolPKalle As Boolean
        Dim bolPkAnbieten As Boolean

        Dim varSuchRechnung() As String

        Sage = New SesamFibuSDK.OMandant
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        bolPKalle = False
        bolPkAnbieten = False

        Try
            intFakNrVon = CInt(CmbVonFakNr.Text)
            intFakNrBis = CInt(CmbBisFakNr.Text)
        Catch exc As System.FormatException
        End Try

        strFibuKontoDebi = TxtFibuKontoDebi.Text

        Try
            If Sage.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) = 0 Then
                gMandantBuchhaltung = Sage.Pfad
                LblSesamMandant.Text = gMandantBuchhaltung

                'Suchrechnungen in Array schreiben!
                varSuchRechnung = Split(strRechnungen, ",")

                Dim sqlConnection16 As New SqlConnection()
                Dim cmd6 As New SqlCommand
                Dim rkrd16 As SqlDataReader

                If alle Then
                    strSql = "SELECT ProjekteCode, ProjekteNummer, PersonenKonto, FibuKonto, ProjekteId "
                    strSql += " FROM mProjekte "
                    strSql += " where FirmaId = @FirmaId "
                    strSql += " and gesperrt= '0'"
                    strSql += " order by ProjekteCode ASC "
                Else
                    'Nur Projekte mit Rechnungen lesen
                    strSql = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.PersonenKonto, "
                    strSql += "mProjekte.FibuKonto, mProjekte.ProjekteId, mRechnung.FakturenNummer "
                    strSql += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                    strSql += " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
                    strSql += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
                    strSql += " and mRechnung.BuchungFibu = '0' "

                    strSql += " and ("
                    For j As Integer = 0 To varSuchRechnung.Length - 1
                        If j > 0 Then
                            strSql += " or "
                        End If
                        strSql += " mRechnung.FakturenNummer = @Nr" & j.ToString
                    Next
                    ' Example: "4711,4712" gives the two placeholders @Nr0 and @Nr1 joined by "or"
                    ' inside the parentheses, followed by the ordering by ProjekteCode.
                    strSql += ") order by ProjekteCode ASC "

                End If

                sqlConnection16.ConnectionString = myConnectionString
                sqlConnection16.Open()

                Try
                    RichTextBox1.Text &= "Beginn Überprüfung der Projekte" & vbLf
                    cmd6.Connection = sqlConnection16
                    cmd6.CommandText = strSql
                    cmd6.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    'Abfragewerte lesen
                    If alle = False Then
                        For j As Integer = 0 To varSuchRechnung.Length - 1
                            cmd6.Parameters.Add("@Nr" & j.ToString, SqlDbType.Int, 4, "FakturenNummer").Value = varSuchRechnung(j)
                        Next
                    End If

                    rkrd16 = cmd6.ExecuteReader

                    Do While rkrd16.Read
                        If Not rkrd16.IsDBNull(0) Then
                            strM = rkrd16.GetString(0)
                        Else
                            strM = ""
                        End If

                        If Not rkrd16.IsDBNull(1) Then
                            If strM.Trim.Length > 0 Then
                                strM = strM & " (" & rkrd16.GetString(1) & ")"
                            End If


                        End If
                        If Not rkrd16.IsDBNull(2) Then
                            intFibPKKonto = rkrd16.GetInt32(2)
                        End If
                        If Not rkrd16.IsDBNull(3) Then
                            intFib1 = rkrd16.GetInt32(3)
                        End If
                        If Not rkrd16.IsDBNull(4) Then
                            int4 = rkrd16.GetInt32(4)
                        End If

                        ' Rows arrive ordered by ProjekteCode, and a project appears once per
                        ' invoice. Only a change in the code-and-number text starts a new check,
                        ' so consecutive rows of one project are checked once.
                        If strM <> strProjektR Then
                            strProjektR = strM

                            Try

                                PkKontoXP = Sage.NeuPK

                                ' A non-zero code means the personal account is missing.
                                errCode = PkKontoXP.Lesen(intFibPKKonto)
                                If errCode <> 0 Then
                                    RichTextBox1.Text &= " - " & strM & " PK " & intFibPKKonto & " nicht vorhanden!"
                                    If bolPKalle = False Then
                                        r = MsgBox("Wollen Sie ein PK für das Projekt " & strM & " in Sage erstellen?", MsgBoxStyle.YesNoCancel)
                                        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

                                        If r = MsgBoxResult.Yes Then

                                            If PKerstellen(int4, strFibuKontoDebi, TxtPW.Text.Trim) Then
                                                ' After a creation, the ledger account to check
                                                ' becomes the debtor account, or 0 if the text is
                                                ' not numeric.
                                                If IsNumeric(strFibuKontoDebi) Then
                                                    intFib1 = CInt(strFibuKontoDebi)
                                                Else
                                                    intFib1 = 0
                                                End If

                                                RichTextBox1.Text &= " " & "......PK in Sage erstellt!" + ControlChars.Lf

                                                If Not bolPkAnbieten Then

                                                    ' Asked only once per call, right after the first
                                                    ' creation.
                                                    r = MsgBox("PK in Sage für alle neuen Projekte erstellen?", MsgBoxStyle.YesNo)
                                                    System.Windows.Forms.Cursor.Current = Cursors.AppStarting

                                                    If r = MsgBoxResult.Yes Then
                                                        bolPKalle = True
                                                        bolPkAnbieten = True
                                                    Else
                                                        bolPkAnbieten = True
                                                    End If
                                                End If
                                            Else
                                                RichTextBox1.Text &= " " & ".........Fehler beim Erstellen des PKs in Sage!" & ControlChars.Lf
                                                PKTesten = False
                                                rkrd16.Close()
                                                sqlConnection16.Close()
                                                Exit Function
                                            End If
                                        ElseIf r = MsgBoxResult.Cancel Then
                                            RichTextBox1.Text &= ControlChars.Lf & ControlChars.Lf & " " & "Überprüfung abgebrochen!" & ControlChars.Lf
                                            PKTesten = False
                                            rkrd16.Close()
                                            sqlConnection16.Close()
                                            Exit Function
                                        End If
                                    Else
                                        ' The user allowed creating all, so missing personal
                                        ' accounts are created without a prompt.
                                        If PKerstellen(int4, strFibuKontoDebi, TxtPW.Text.Trim) Then
                                            If IsNumeric(strFibuKontoDebi) Then
                                                intFib1 = CInt(strFibuKontoDebi)
                                            Else
                                                intFib1 = 0
                                            End If

                                            RichTextBox1.Text &= " " & ".........PK in Sage erstellt!" + ControlChars.Lf
                                        Else
                                            RichTextBox1.Text &= " " & ".........Fehler beim Erstellen des PKs in Sage!" & ControlChars.Lf
                                            PKTesten = False
                                            rkrd16.Close()
                                            sqlConnection16.Close()
                                            Exit Function
                                        End If
                                    End If
                                Else
                                    ' For an existing personal account PKerstellen is still
                                    ' called. On success, the debtor account from the textbox
                                    ' becomes the ledger account checked next.
                                    If PKerstellen(int4, strFibuKontoDebi, TxtPW.Text.Trim) Then
                                        If IsNumeric(strFibuKontoDebi) Then
                                            intFib1 = CInt(strFibuKontoDebi)
                                        Else
                                            intFib1 = 0
                                        End If

                                        RichTextBox1.Text &= " " & ".........PK in Sage vorhanden!" + ControlChars.Lf
                                    Else
                                        RichTextBox1.Text &= " " & ".........Fehler beim Prüfen des PKs in Sage!" & ControlChars.Lf
                                        PKTesten = False
                                        rkrd16.Close()
                                        sqlConnection16.Close()
                                        Exit Function
                                    End If

                                End If
                            Catch excX As DataException
                            End Try

                            'Periodische Abstimmung der Projekt Fibukonti
                            Try

                                ' A missing ledger account ends the check with False at once.
                                errCode = CType(Sage.NeuKonto, SesamFibuSDK.OKonto).Lesen(CStr(intFib1))

                                If errCode <> 0 Then
                                    RichTextBox1.Text &= "Fehler Projekt " & strM & " ......Fibukonto " & intFib1 & " !" & ControlChars.Lf
                                    PKTesten = False
                                    rkrd16.Close()
                                    sqlConnection16.Close()
                                    Exit Function
                                End If
                            Catch ex As NotImplementedException
                            End Try

                        End If

                    Loop

                    rkrd16.Close()
                    RichTextBox1.Text &= "Überprüfung der Projekte abgeschlossen!" & vbLf & vbLf
                Catch excX As DataException
                    RichTextBox1.Text &= vbLf & "ACHTUNG: Überprüfung der Projekte abgebrochen!" & vbLf
                    MsgBox("Fehler beim Überprüfen der Projekte: " & excX.Message, MsgBoxStyle.Critical, "SIEMI")
                    sqlConnection16.Close()
                    Origin = False
                End Try

                cmd6.Dispose()
                sqlConnection16.Close()

            Else
                Origin = False
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Catch ex As NotImplementedException
            Origin = False
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
        End Try

        'autoscroll down
        RichTextBox1.Select(RichTextBox1.Text.Length - 1, 1)
        RichTextBox1.ScrollToCaret()

        PKTesten = Origin

    End Function

    ''' <summary>
    ''' Selects the whole text when one of these fields or combos enters edit mode. selectall is
    ''' called late-bound on the sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFibuKontoDebi.AfterEnterEditMode, _
    TxtZahlBed.AfterEnterEditMode, CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        sender.selectall()
    End Sub

    'Fakturanummern
    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        ' On leaving the From combo, a blank text is reset to the first entry and focus returns to
        ' the combo. Text matching no entry (SelectedIndex below 0) is reported and reset the same
        ' way. Otherwise the text is normalised to the selected entry's display text.
        If CmbVonFakNr.Text Is "" Then
            If CmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
            End If

        ElseIf CmbVonFakNr.SelectedIndex < 0 Then
            MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonFakNr.Items.Count > 0 Then
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
            End If
        Else
            CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
            CmbVonFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Opens the invoice selection dialog with an empty preset. OK with a non-empty list switches
    ''' to selection mode and disables both range combos. Because strAuswahlFakturen is cleared
    ''' first, Cancel or an empty list clears the selection and re-enables them.
    ''' </summary>
    Private Sub BtnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAuswahl.Click
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        strAuswahlFakturen = ""

        Dim frmFakturenUeFakturen As New FrmFakturenUeFakturen
        With frmFakturenUeFakturen
            .TopMost = True
            .strRechnungenGewaehlt = ""
            .bolRechnungen = True
        End With

        Cursor.Current = Cursors.Default
        If frmFakturenUeFakturen.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAuswahlFakturen = frmFakturenUeFakturen.strRechnungenGewaehlt
        End If

        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If


        frmFakturenUeFakturen.Dispose()

    End Sub

    ''' <summary>
    ''' Passes this window's caption to MdiFensterDarstellen of the container that GetMIDParent
    ''' finds.
    ''' </summary>
    Private Sub FrmFakturenExportDebi_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            Dim mdiParent As IFormAction = GetMIDParent(Me.MdiParent)
            mdiParent.MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message(), MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain, and the recursive result overwrites the local one. The function
    ''' thus returns the topmost ancestor if it implements IFormAction, otherwise Nothing. Example:
    ''' A implements IFormAction and has parent B, which does not and has no parent, so
    ''' GetMIDParent(A) returns Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim frm As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then frm = CType(ctrl, IFormAction)
        If ctrl.Parent IsNot Nothing Then frm = GetMIDParent(ctrl.Parent)

        Return frm
    End Function

    ''' <summary>
    ''' Non-numeric input is replaced by 0 before the message. The Closing handler then stores this
    ''' value as the debtor account.
    ''' </summary>
    Private Sub TxtFibuKontoDebi_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFibuKontoDebi.Leave
        If Not IsNumeric(TxtFibuKontoDebi.Value) Then
            TxtFibuKontoDebi.Value = 0
            MsgBox("Das Fibukonto muss eine Integerzahl sein!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Same rules as for the From combo, applied to the To combo.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
            If CmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
            End If

        ElseIf CmbBisFakNr.SelectedIndex < 0 Then
            MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisFakNr.Items.Count > 0 Then
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
            End If
        Else
            CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
            CmbBisFakNr.Refresh()
        End If
    End Sub


End Class
