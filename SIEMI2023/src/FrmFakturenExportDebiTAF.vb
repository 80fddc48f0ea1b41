Imports System.IO
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Text
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Microsoft.Win32.Registry
Imports branevo.SIEMI2023.Common.ModuleSQL
Imports branevo.SIEMI2023.Common.ModuleTypes
Imports branevo.SIEMI2023.Rapporte
Public Class FrmFakturenExportDebiTAF

    Private ReadOnly strOrdnerTAF As String
    Private ReadOnly strFibuKontoDebi As String = ""
    ''' <summary>
    ''' Comma-separated invoice numbers returned by the selection dialog in BtnAuswahl. While it
    ''' holds text, BtnOK builds an IN list from it and ignores the Von/Bis combos. It is reset to
    ''' empty in Load, at the start of BtnAuswahl and after every run that reaches the end of BtnOK.
    ''' </summary>
    Private strAuswahlFakturen As String
    ''' <summary>
    ''' Loaded from the registry in Load, then copied from CBSaldosatz at the start of each run in
    ''' BtnOK. The Bk-line builder reads this field rather than the checkbox to decide whether a
    ''' group is booked gross with no separate VAT line.
    ''' </summary>
    Private bolSaldosatz As Boolean
    ''' <summary>
    ''' Only used to carry the registry value to CbNullTransfer in Load. The export run and the
    ''' Closing handler read and write the checkbox directly.
    ''' </summary>
    Private bolNullTransfer As Boolean

    ''' <summary>
    ''' Settings come from gPfadReg. When that key has no "Left" value, the gSoftwareVV location is
    ''' tried instead. Closing always writes to gPfadReg, so the fallback applies only until the
    ''' form is first closed.
    ''' </summary>
    Private Sub FrmFakturenExportDebiTAF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These start at 0 and are filled either from the registry or by the defaults in the Else
        ' block. The Select Case further down applies them to the form.
        Dim ileft, itop, iwidth, iheight, iwindowstate As Integer
        Dim stext As String = gSoftware
        Dim sreg As String = gPfadReg
        On Error GoTo errorhandler1
        ' The first check asks whether a "Left" value exists for gSoftware. If it does not, the
        ' software name and the registry path both switch to the VV pair, and the next check
        ' repeats the test there.
        If FuncRegistry("CurrentUser", "FakturenExport", "Left", gSoftware) = False Then
            stext = gSoftwareVV
            sreg = gPfadRegVV
        End If
        ' When neither location holds the value, control goes to the Else block, so a missing key
        ' gives the same result as a read error: every setting takes its default.
        If FuncRegistry("CurrentUser", "FakturenExport", "Left", stext) = True Then
            Dim regkey As Microsoft.Win32.RegistryKey
            ' If the key is missing, OpenSubKey returns Nothing and the first GetValue call raises
            ' an error. On Error GoTo then sends control to the defaults.
            regkey = CurrentUser.OpenSubKey(sreg & "FakturenExport", True)
            ' GetValue returns Object, and assigning it to an Integer converts it implicitly. A
            ' value that is missing from the key comes back as Nothing, which converts to 0.
            ileft = regkey.GetValue("Left")
            itop = regkey.GetValue("Top")
            iwidth = regkey.GetValue("Width")
            iheight = regkey.GetValue("Height")
            iwindowstate = regkey.GetValue("WindowState")
            ' A missing string value comes back as Nothing and leaves the text box empty. BtnOK
            ' refuses to start a run while the debtor account, VAT account or payment-terms field
            ' is empty.
            TxtFibuKontoDebi.Text = regkey.GetValue("FibuKontoDebi")
            ' Registry value names are not case-sensitive, so this name also reads the
            ' "Zahlungsbedingung" value that Closing writes.
            TxtZahlBed.Text = regkey.GetValue("ZahlungsBedingung")
            TxtKontoMwst.Text = regkey.GetValue("KontoMwst")
            ' SetValue in the Closing handler stores these as the text "True" or "False", which is
            ' converted back to Boolean here.
            bolSaldosatz = regkey.GetValue("Saldosatz")
            ' A missing value converts to False, so without a saved entry zero-amount invoices
            ' stay excluded.
            bolNullTransfer = regkey.GetValue("NullTransfer")
            TxtOrdner.Text = regkey.GetValue("Pfad")
            regkey = Nothing
        Else
' This label sits inside the Else block. Any error while reading the registry jumps here and
' replaces every setting with its default, including values already read.
errorhandler1:
            ' The window defaults are position 0,0, size 800 × 600 and state code 2. Code 2
            ' selects the normal-state branch below, so these bounds are applied.
            ileft = 0
            itop = 0
            iwidth = 800
            iheight = 600
            iwindowstate = 2
            ' The default debtor account is 1100 and the default VAT account 2200. With the three
            ' account and terms fields filled this way, only the empty payment-terms field keeps
            ' BtnOK from running on first use.
            TxtFibuKontoDebi.Text = "1100"
            TxtZahlBed.Text = ""
            TxtKontoMwst.Text = "2200"
            TxtOrdner.Text = gstrHauptPfad
            ' With no saved settings, the balance-rate booking starts switched on and invoices
            ' that round to zero start excluded.
            bolSaldosatz = True
            bolNullTransfer = False

        End If

        ' 0 is maximized, 1 minimized and 2 normal, the same codes the Closing handler writes.
        ' Only the normal state restores the saved bounds.
        Select Case iwindowstate
            Case 0
                WindowState = FormWindowState.Maximized
            Case 1
                WindowState = FormWindowState.Minimized
            Case 2
                WindowState = FormWindowState.Normal
                StartPosition = FormStartPosition.CenterScreen
                Me.Left = ileft
                Me.Top = itop
                Me.Width = iwidth
                Me.Height = iheight
            ' Any stored code other than 0, 1 or 2 is treated like 2, so an unexpected value still
            ' restores the saved bounds in the normal state.
            Case Else
                WindowState = FormWindowState.Normal
                StartPosition = FormStartPosition.CenterScreen
                Me.Left = ileft
                Me.Top = itop
                Me.Width = iwidth
                Me.Height = iheight
        End Select

        ' The loaded flags reach the checkboxes only here. From then on the checkboxes hold the
        ' state that the run uses and that Closing saves.
        If bolSaldosatz = True Then
            CBSaldosatz.Checked = True
        Else
            CBSaldosatz.Checked = False
        End If

        If bolNullTransfer = True Then
            CbNullTransfer.Checked = True
        Else
            CbNullTransfer.Checked = False
        End If

        ' The form falls back to gstrHauptPfad when the saved folder no longer exists. The export
        ' file name is appended directly to this text.
        If System.IO.Directory.Exists(TxtOrdner.Text) = False Then
            TxtOrdner.Text = gstrHauptPfad
            ' A second missing folder only raises a warning. The form still opens with this path
            ' in the text box, and the writer in BtnOK then reports the failure when it cannot
            ' create the file.
            If System.IO.Directory.Exists(TxtOrdner.Text) = False Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If

        ' The combos are refilled from the database on every load, so they list only invoices that
        ' are still open at that moment.
        PopulateFakNr()

        ' Starting with an empty selection means the first run uses the Von/Bis range until
        ' BtnAuswahl supplies a list.
        strAuswahlFakturen = ""

    End Sub

    ''' <summary>
    ''' Bounds are saved only in the normal state, so a form closed maximized keeps its last normal
    ''' bounds. An empty MWST account is saved as 2200.
    ''' </summary>
    Private Sub FrmFakturenExportDebiTAF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim regkey As Microsoft.Win32.RegistryKey
        ' The key is opened writable under gPfadReg, even when Load read the settings from the VV
        ' location.
        regkey = CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)

        If Me.WindowState = FormWindowState.Maximized Then
            regkey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            regkey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            regkey.SetValue("WindowState", 2)
            ' An Integer passed to SetValue is stored as a DWORD, which Load converts back through
            ' the implicit Integer conversion.
            regkey.SetValue("Top", Me.Top)
            regkey.SetValue("Left", Me.Left)
            regkey.SetValue("Width", Me.Width)
            regkey.SetValue("Height", Me.Height)
        End If

        ' The folder text is stored exactly as shown, including the trailing backslash that
        ' BtnOrdner appends, because BtnOK and BtnDatei append the file name directly.
        regkey.SetValue("Pfad", TxtOrdner.Text)
        ' Text made only of spaces is stored as empty. Any other text is stored untrimmed, so
        ' leading or trailing spaces come back on the next load.
        If TxtFibuKontoDebi.Text.Trim.Length > 0 Then
            regkey.SetValue("FibuKontoDebi", TxtFibuKontoDebi.Text)
        Else
            regkey.SetValue("FibuKontoDebi", "")
        End If

        If TxtZahlBed.Text.Trim.Length > 0 Then
            regkey.SetValue("Zahlungsbedingung", TxtZahlBed.Text)
        Else
            regkey.SetValue("Zahlungsbedingung", "")
        End If

        If TxtKontoMwst.Text.Trim.Length > 0 Then
            regkey.SetValue("KontoMwst", TxtKontoMwst.Text)
        Else
            regkey.SetValue("KontoMwst", "2200")
        End If

        If CBSaldosatz.Checked = True Then
            regkey.SetValue("Saldosatz", True)
        Else
            regkey.SetValue("Saldosatz", False)
        End If

        If CbNullTransfer.Checked Then
            regkey.SetValue("NullTransfer", True)
        Else
            regkey.SetValue("NullTransfer", False)
        End If

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This fills both combos with unbooked invoices of types 1 and 2 from unlocked projects of the
    ''' current firm. Von starts at the first entry and Bis at the last, so the default range covers
    ''' every open invoice. When nothing is found, a single "0" entry keeps both combos selectable.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim mySQL As String
        ' The connection is opened before the Try, so a failure to open it is not caught by the
        ' SqlException handler and passes to the caller, which is Load or BtnOK.
        Dim connection As New SqlConnection
        Dim mycommand As New SqlClient.SqlCommand
        Dim dr As SqlDataReader
        Dim mse As System.Data.SqlClient.SqlException

        ' Both combos are emptied first, so the call after each export run replaces the lists
        ' instead of adding to them. This is how invoices just booked disappear.
        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""

        ' DISTINCT removes repeated mRechnung rows for the same invoice and project, so each
        ' invoice number normally appears once in the lists.
        mySQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        mySQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        mySQL &= " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        mySQL &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        mySQL &= " and mRechnung.BuchungFibu = '0' "
        ' The ascending order lets index 0 stand for the lowest open number and Count − 1 for the
        ' highest when the default range is set below.
        mySQL &= " order by FakturenNummer ASC "

        connection.ConnectionString = myConnectionString
        connection.Open()
        Try
            mycommand.Connection = connection
            mycommand.CommandText = mySQL

            ' The size and source-column arguments are used only by data adapters. For this
            ' command only the value, the current firm gFirma, takes part in the query.
            mycommand.Parameters.Add("@FirmaId", System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma

            dr = mycommand.ExecuteReader()

            Do While dr.Read()
                ' Column 0 is read with GetInt32, so FakturenNummer has to be an int column. A
                ' null number adds no entry.
                If dr.IsDBNull(0) = False Then

                    ' The numbers are stored as text items. BtnOK converts the selected text back
                    ' to Integer, and the Leave handlers compare typed text against these items.
                    CmbVonFakNr.Items.Add(CStr(dr.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(dr.GetInt32(0)))

                End If
            Loop
            dr.Close()
        Catch mse
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & mse.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mycommand.Dispose()
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            ' The placeholder "0" keeps the combo selectable. In BtnOK it converts to 0, so a
            ' range of 0 to 0 only finds an open invoice numbered 0.
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If
        If CmbBisFakNr.Items.Count > 0 Then
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        If CmbVonFakNr.Text.Trim.Length > 0 Then
            ' The project shown next to each combo comes from LesenProjektZuFakturaNr, which
            ' receives the invoice number as text. The ValueChanged handlers refresh the same
            ' labels when the user changes the selection.
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        Else
            LblVonProjekt.Text = ""
        End If
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        Else
            LblBisProjekt.Text = ""
        End If
        connection.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim intVonFakNr, intBisFakNr, ixe, iNonZero, intFakNr, k, i4 As Integer
        Dim intMonatNummer, intMonatNummerAlt, intFirmaAdressenId, intAccId, intCFirma, intWaehrungId, imwstber, intProjekteId, intAnzZeichen As Integer
        Dim iprimaerIdPos, icAccMWST, ipos, iprimaerMWSTpos, iprimaerMWSTNext, imwstber1, iacc As Integer
        Dim intProjekteCode, irechnummer, strProjekteNummer, strBankESR, strText, strSuchSchluessel, strRechnungenGewählt, strFakturenNr, mymessage As String
        Dim strDateiName, strDaten1, strtrt, strtrt2, strupddate, strBavEsr, strPKtod, boldebi1 As String
        ' On .NET Framework, Encoding.Default is the system ANSI code page, so umlauts in names
        ' are written in that code page.
        Dim encoder As Encoding = Encoding.Default
        Dim s1 As StreamWriter
        Dim strAnrede, strVorname, strName1, strName2, strName3, strPostfach, strLand, strPLZ, strOrt, strTel1B, strTel1, strTel2B, strTel2, strTel3B, strTel3, strTel4B, strTel4, strSprache, strBriefAnrede As String
        Dim strTel1BG, strTel1BP, strTel1BF, strTel1BN As String
        Dim strAccIdT, strAccIdTA, strAccIdTR As String
        Dim dateDate1, dateIPDatum, dateRPDatum, idateBis As Date
        Dim singleFakturenBetrag1, singleFakBetragFW1, singleMWSTBetrag1, singleMWSTBetrag2, singleMWSTBetrag3, dblgesamtBetragOPWHR As Double
        Dim ianzahl, dblFaktor1, dblFakturenBetrag, dblMoitfaktor1, dblAnsatzKorrR, dblAnsatzKorrRab As Double
        Dim dblBetragOP, dblBetragMWSTOP, dblBetragOPWHR, dblBetragOPMWST, dblEndbetrag, dblgesamBetragOPMWSTMA, dblBetragOPMA, dblBetragOPMWSTDiff As Double
        Dim dblBetragOPFW, dblBetragMWSTOPFW, dblgesamtBetragOPFW, dblgesamtMWSTBetragOPFW, dblgesamtBetragOPMA As Double
        Dim dblMWSTAnsatz1, dblMWSTAnsatzGes, dblMWSTAnsatz2 As Double
        Dim strInklExkl, myAF As Char
        Dim strMWSTCode As String = ""
        Dim strExportCodeRP As String = ""
        Dim strExportCode2 As String = ""
        Dim sFibuKontoDebi As String = ""
        Dim bolNoNNTransfer As Boolean
        ' strMWSTCodeT is the export code that LesenMWSTExportCode returns for today with argument
        ' 8. Positions booked without VAT get their code from the same lookup, taken at the
        ' invoice date. A group carrying this code always gets a TaxId with TIdx 0 and never a
        ' separate VAT line.
        Dim strMWSTCodeT As String = LesenMWSTExportCode(Date.Today, 8)
        ' Today's date is held as text and later passed to a DateTime parameter of the update, so
        ' it has to convert back into a date when the command runs.
        Dim strupdateddate As String = Date.Today
        Dim dr As SqlDataReader

        ' The log is cleared at the start of every run, so every message shown afterwards belongs
        ' to the current run.
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()

        ' The checkbox is copied into the field here because the Bk lines further down read
        ' bolSaldosatz, not the checkbox.
        If CBSaldosatz.Checked = True Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If

        ' If the text is not a number, both bounds stay at 0.
        Try
            ' Both conversions share one Try. A non-numeric Bis value therefore also resets a
            ' valid Von value to 0, and the run then looks only for invoice number 0.
            intVonFakNr = CmbVonFakNr.Text
            intBisFakNr = CmbBisFakNr.Text
        Catch e1 As System.InvalidCastException
            ' kein Eintrag
            intVonFakNr = 0
            intBisFakNr = 0
        End Try

        'prüfen ob Fibukonto mwst  und debitoren und zahlbed da ist
        If TxtKontoMwst.Text.Trim.Length = 0 Then
            ' Each of these three checks ends the run before any query runs or any file is opened.
            ' The reason goes to the log, and the selection is kept for a second attempt.
            RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: MWST-Konto muss erfasst werden! Export wird abgebrochen" & vbLf & vbLf
            Exit Sub
        End If

        If TxtFibuKontoDebi.Text.Trim.Length = 0 Then
            RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: Fibukonto muss erfasst werden! Export wird abgebrochen" & vbLf & vbLf
            Exit Sub
        End If

        If TxtZahlBed.Text.Trim.Length = 0 Then
            RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: Zahlungsbedingungen müssen erfasst werden! Export wird abgebrochen" & vbLf & vbLf
            Exit Sub
        End If

        ' strBavEsr holds the MWST account used for the separate VAT lines.
        strBavEsr = TxtKontoMwst.Text.Trim

        If TxtOrdner.Text Is "" Or FncText(TxtOrdner.Text) Is "" Then
            MsgBox("Bitte Speicherort und Dateiname angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        Else
            ' Every run writes to the same fixed file name in the chosen folder. BtnDatei opens
            ' the same path, so the user can inspect the result.
            strDateiName = TxtOrdner.Text & "ExportSIEMI.TAF"
        End If

        Dim connection4 As New SqlConnection
        Dim mycommand4 As New SqlClient.SqlCommand
        Dim dr4 As SqlDataReader

        ' strFakturenNr collects the invoice numbers and strRechnungenGewählt the project ids,
        ' each as a comma-separated list. The trailing comma is removed after the read.
        strFakturenNr = ""
        strRechnungenGewählt = ""
        ' Only entries that parse as numbers enter the IN list, each written out again through
        ' CLng, so the list holds digits and commas only. An empty result becomes "0", which keeps
        ' the statement valid. The invoices that the query returns, not the selection itself, are
        ' exported.
        If strAuswahlFakturen.Trim.Length > 0 Then
            Dim strAuswahlListe As String = ""
            For Each strAuswahl As String In Split(strAuswahlFakturen, ",")
                If IsNumeric(strAuswahl) Then
                    If strAuswahlListe.Length > 0 Then
                        strAuswahlListe &= ","
                    End If
                    strAuswahlListe &= CLng(strAuswahl).ToString
                End If
            Next
            If strAuswahlListe.Length = 0 Then
                strAuswahlListe = "0"
            End If

            strDaten1 = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strDaten1 &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strDaten1 &= " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strDaten1 &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strDaten1 &= " and mRechnung.BuchungFibu = '0' "
            strDaten1 &= " and mRechnung.FakturenNummer in (" & strAuswahlListe & ") "
            strDaten1 &= " order by FakturenNummer ASC "

            connection4.ConnectionString = myConnectionString
            connection4.Open()
            Try
                mycommand4.Connection = connection4
                mycommand4.CommandText = strDaten1

                mycommand4.Parameters.Add("@FirmaId1", System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma

                dr4 = mycommand4.ExecuteReader()
                iNonZero = 0
                Do While dr4.Read()
                    If dr4.IsDBNull(0) = False Then
                        ' Each row adds its invoice number and a comma. The number is read with
                        ' GetValue and joined as text, so the list keeps the digits exactly as the
                        ' provider returns them.
                        strFakturenNr = strFakturenNr & dr4.GetValue(0) & ","
                    End If
                    If dr4.IsDBNull(2) = False Then
                        strRechnungenGewählt = strRechnungenGewählt & dr4.GetInt32(2) & ","
                    End If
                    If iNonZero > 999 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        Exit Sub
                    End If
                Loop
                dr4.Close()
                mycommand4.Dispose()
                connection4.Close()
                ' Mid with length − 1 drops the trailing comma. Example: "101,102," becomes
                ' "101,102".
                If strFakturenNr.Length > 0 Then
                    strFakturenNr = Mid(strFakturenNr, 1, strFakturenNr.Length - 1)
                End If
                ' strRechnungenGewählt holds one project id per invoice. Repeated ids do no harm
                ' inside IN, so each project is read once.
                If strRechnungenGewählt.Length > 0 Then
                    strRechnungenGewählt = Strings.Left(strRechnungenGewählt, strRechnungenGewählt.Length - 1)
                Else
                    ' An empty project list means that none of the selected invoices is still
                    ' open, so the run ends before the confirmation and before any file access.
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As SqlException
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                ' The connection is closed here because the exception skipped the normal close in
                ' the Try block.
                connection4.Close()
                Exit Sub
            End Try
        Else
            strDaten1 = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strDaten1 &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strDaten1 &= " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strDaten1 &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strDaten1 &= " and mRechnung.BuchungFibu = '0' "
            ' Both bounds are inclusive. Example: Von 100 and Bis 105 export every open invoice
            ' numbered 100 to 105 that belongs to an unlocked project of the current firm.
            strDaten1 &= " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
            strDaten1 &= " order by FakturenNummer ASC "

            connection4.ConnectionString = myConnectionString
            connection4.Open()
            Try
                mycommand4.Connection = connection4
                mycommand4.CommandText = strDaten1

                mycommand4.Parameters.Add("@FirmaId1", System.Data.SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' A Von value greater than the Bis value matches no row. The run then ends with
                ' the message that no untransferred invoices exist.
                mycommand4.Parameters.Add("@vonFaktura1", System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intVonFakNr
                mycommand4.Parameters.Add("@bisFaktura1", System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intBisFakNr

                dr4 = mycommand4.ExecuteReader()
                iNonZero = 0
                Do While dr4.Read()
                    If dr4.IsDBNull(0) = False Then
                        strFakturenNr = strFakturenNr & dr4.GetValue(0) & ","
                        iNonZero += 1
                    End If
                    If dr4.IsDBNull(2) = False Then
                        strRechnungenGewählt = strRechnungenGewählt & dr4.GetInt32(2) & ","
                    End If
                    ' A run is limited to 1000 invoices. Going over stops before anything is
                    ' written.
                    If iNonZero > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        dr4.Close()
                        connection4.Close()
                        Exit Sub
                    End If
                Loop
                dr4.Close()
                mycommand4.Dispose()
                connection4.Close()
                If strFakturenNr.Length > 0 Then
                    strFakturenNr = Mid(strFakturenNr, 1, strFakturenNr.Length - 1)
                End If
                If strRechnungenGewählt.Length > 0 Then
                    strRechnungenGewählt = Strings.Left(strRechnungenGewählt, strRechnungenGewählt.Length - 1)
                Else
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As SqlException
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                connection4.Close()
                Exit Sub
            End Try
        End If

        ' Invoices are exported in the order the query returned them, ascending by number.
        Dim strFakturenN() As String = Split(strFakturenNr, ",")
        ' iNonZero is reused from the limit check as the entry count, and the invoice loop further
        ' down runs from 0 to iNonZero − 1.
        iNonZero = strFakturenN.Length
        If iNonZero = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        Else
            If strAuswahlFakturen.Trim.Length > 0 Then
                ' The confirmation shows whichever source drives this run: the raw selection text,
                ' or the numeric bounds after conversion.
                mymessage = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Infoniqa ONE 50 übergeben (TAF)?"
            Else
                mymessage = "Wollen Sie die Fakturen " & intVonFakNr & " bis " & intBisFakNr & " an Infoniqa ONE 50 übergeben (TAF)?"
            End If
            ' Answering No skips the export completely. Control then falls through to the code
            ' after the outer If, which clears the selection and refills the combos.
            If MsgBox(mymessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' False makes the writer below create the file, or truncate it after the delete.
                ' True appends to the existing file.
                Dim FlagAppend As Boolean = False

                ' Appending keeps earlier exports in the file. Overwriting deletes the file first,
                ' and a failed delete is reported as the file being open.
                If File.Exists(strDateiName) = True Then

                    mymessage = "Wollen Sie die Daten der vorhandenen Exportdatei '" & strDateiName & "' anhägen?"
                    ' The first question offers appending. Only a No there leads to the overwrite
                    ' question, and a No to that one ends the run with the file untouched and the
                    ' selection kept.
                    If MsgBox(mymessage, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                        mymessage = "Wollen Sie die vorhandene Exportdatei '" & strDateiName & "' überschreiben?"
                        If MsgBox(mymessage, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                            Exit Sub
                        Else
                            Try
                                ' The old file is deleted before the writer opens it. An
                                ' IOException, such as from another process holding the file open,
                                ' ends the run with the message below.
                                File.Delete(strDateiName)
                            Catch exc As IOException
                                MsgBox("Die Datei " & strDateiName & " ist offen. Bitte SIEMI verlassen und neu starten! ", MsgBoxStyle.Information, "SIEMI")
                                Exit Sub
                            End Try
                        End If
                    Else
                        FlagAppend = True
                    End If
                End If

                Try
                    ' The writer uses the ANSI encoding chosen above and stays open for the whole
                    ' run. It is closed after the invoice loop on the normal path, or at the ende
                    ' label after an error.
                    s1 = New StreamWriter(strDateiName, FlagAppend, encoder)
                Catch exc As IOException
                    MsgBox("Die Datei " & strDateiName & " ist offen. Bitte SIEMI verlassen und neu starten! ", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End Try

                Cursor.Current = Cursors.AppStarting

                ' bolNoNNTransfer records whether any project failed the address checks. It is
                ' tested once, after all projects have been processed, so every failing project is
                ' logged before the run stops.
                bolNoNNTransfer = False
                Try
                    Try
                        connection4.ConnectionString = myConnectionString
                        ' connection4 is opened again for this phase. It carries the project query
                        ' and every per-invoice statement until the invoice loop ends.
                        connection4.Open()
                        ' A second connection is needed because dr4 stays open on connection4
                        ' while the addresses are read, and a SqlConnection without multiple
                        ' active result sets allows only one open reader.
                        Dim connection5 As New SqlConnection
                        Dim mycommand5 As New SqlClient.SqlCommand
                        Dim dr5 As SqlDataReader
                        ' The project ids go into the statement as text. They were read with
                        ' GetInt32, so the list holds integers only.
                        strDaten1 = "Select mProjekte.PersonenKonto,mProjekte.ProjekteCode,mProjekte.ProjekteNummer, mAdressen.Suchschluessel, mProjekte.FibuKonto, " & _
                                    " mProjekte.Budget, " & _
                                    " mProjekte.Bemerkungen1 " & _
                                    " From mProjekte inner Join mAdressen on mProjekte.AdressenId=mAdressen.AdressenId " & _
                                    " where mProjekte.ProjekteId in (" & strRechnungenGewählt & ")"

                        Try
                            ' i4 numbers the projects from 1 and goes into the parameter name of
                            ' the address query, so each project adds a parameter with a distinct
                            ' name.
                            i4 = 0
                            mycommand4.Connection = connection4
                            mycommand4.CommandText = strDaten1
                            dr4 = mycommand4.ExecuteReader()
                            ' Every project of the run yields one Adr and one PKd record, and all
                            ' of them are written before any open item. The search key first
                            ' passes through RechnungsAdresseLesen.
                            Do While dr4.Read()
                                i4 += 1
                                If dr4.IsDBNull(1) = False Then
                                    ' A null ProjekteCode becomes the text "Error". That text then
                                    ' appears in log lines and in the Sort and Text fields of the
                                    ' account record.
                                    intProjekteCode = dr4.GetString(1)
                                Else
                                    intProjekteCode = "Error"
                                End If

                                If dr4.IsDBNull(2) = False Then
                                    strProjekteNummer = dr4.GetString(2)
                                Else
                                    strProjekteNummer = ""
                                End If
                                If dr4.IsDBNull(0) = False Then
                                    ' PersonenKonto becomes the PkKey of the account record. A 0
                                    ' here causes the project to be logged as missing a personal
                                    ' account, unless the address id check fails first.
                                    intCFirma = dr4.GetValue(0)
                                Else
                                    intCFirma = 0
                                End If
                                If dr4.IsDBNull(3) = False Then
                                    strSuchSchluessel = dr4.GetString(3)
                                Else
                                    strSuchSchluessel = ""
                                End If
                                If dr4.IsDBNull(4) = False Then
                                    ' FibuKonto is read as Object and assigned to a String, so a
                                    ' numeric column arrives as its digits. It is used as AccId of
                                    ' the PKd record.
                                    strPKtod = dr4.GetValue(4)
                                Else
                                    strPKtod = ""
                                End If
                                ' A project without its own FibuKonto falls back to the debtor
                                ' account field for AccId.
                                If strPKtod.Trim.Length = 0 Then
                                    strPKtod = TxtFibuKontoDebi.Text
                                End If
                                If dr4.IsDBNull(5) = False Then
                                    dblgesamtBetragOPWHR = dr4.GetValue(5)
                                Else
                                    dblgesamtBetragOPWHR = 0
                                End If
                                If dr4.IsDBNull(6) = False Then
                                    strText = dr4.GetString(6)
                                End If
                                ' The key returned by RechnungsAdresseLesen, not the project's own
                                ' search key, selects the address below and is written as Sort in
                                ' both forms of the Adr record.
                                strSuchSchluessel = RechnungsAdresseLesen(strSuchSchluessel)
                                Try
                                    ' The address is found by search key alone. If several
                                    ' addresses share the key, the loop below writes an Adr and
                                    ' PKd pair for each of them.
                                    strDaten1 = "Select mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, " & _
                                               "mAdressen.Zusatz2, " & _
                                               "mAdressen.Postfach,mAdressen.Strasse, mAdressen.Land, mAdressen.plz,mAdressen.Ort,mAdressen.Tel1B, mAdressen.Tel1,mAdressen.Tel2B, mAdressen.Tel2,mAdressen.Tel3B, mAdressen.Tel3,mAdressen.Tel4B, mAdressen.Tel4,mAdressen.FAdressenId, mAdressen.Briefanrede1, " & _
                                               "mSprache.SpracheName, mAdressen.Hausnummer " & _
                                               "From mAdressen Left outer Join mSprache ON mAdressen.SpracheId=mSprache.SpracheId where mAdressen.Suchschluessel = @Suchschluessel" & i4.ToString

                                    connection5.ConnectionString = myConnectionString
                                    ' The connection is opened per project and closed after its
                                    ' rows are read, so no reader is left open on connection5 when
                                    ' the next project starts.
                                    connection5.Open()
                                    mycommand5.Connection = connection5
                                    mycommand5.CommandText = strDaten1

                                    ' The row counter i4 goes into the parameter name because
                                    ' mycommand5 serves every project of the run and its
                                    ' parameters are never removed.
                                    mycommand5.Parameters.Add("@Suchschluessel" & i4.ToString, System.Data.SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchSchluessel
                                    dr5 = mycommand5.ExecuteReader()
                                    Do While dr5.Read()

                                        If dr5.IsDBNull(0) = False Then
                                            strAnrede = dr5.GetString(0)
                                        End If

                                        If dr5.IsDBNull(1) = False Then
                                            ' The columns feed the record as follows: Name goes
                                            ' into Corp, after the first name when one exists,
                                            ' Zusatz1 becomes Line1 and Zusatz2 becomes Line2.
                                            strName2 = dr5.GetString(1)
                                        Else
                                            strName2 = ""
                                        End If

                                        If dr5.IsDBNull(2) = False Then
                                            strVorname = dr5.GetString(2)
                                        Else
                                            strVorname = ""
                                        End If

                                        If dr5.IsDBNull(3) = False Then
                                            strName3 = dr5.GetString(3)
                                        Else
                                            strName3 = ""
                                        End If

                                        If dr5.IsDBNull(4) = False Then
                                            strName1 = dr5.GetString(4)
                                        Else
                                            strName1 = ""
                                        End If

                                        If dr5.IsDBNull(5) = False Then
                                            strPostfach = dr5.GetString(5)
                                            If strPostfach.Trim.Length > 0 Then
                                                If dr5.IsDBNull(21) = False Then
                                                    ' Example: box text "Postfach" and house number "12"
                                                    ' give "Postfach 12", which is written as Road.
                                                    strPostfach = strPostfach & " " & dr5.GetString(21)
                                                End If
                                            End If
                                        Else
                                            strPostfach = ""
                                        End If

                                        ' A post-office box wins over the street, and the house
                                        ' number is appended to it. The street fills Road only
                                        ' when no box is given.
                                        If strPostfach.Trim.Length = 0 Then
                                            If dr5.IsDBNull(6) = False Then
                                                ' When only a street is given, the house number is
                                                ' not added to it. Road then carries the street text
                                                ' alone.
                                                strPostfach = dr5.GetString(6)
                                            Else
                                                strPostfach = ""
                                            End If
                                        End If

                                        ' Land is written unquoted as CCode, and only in the full
                                        ' record. The short form drops it.
                                        If dr5.IsDBNull(7) = False Then
                                            strLand = dr5.GetString(7)
                                        Else
                                            strLand = ""
                                        End If

                                        If dr5.IsDBNull(8) = False Then
                                            strPLZ = dr5.GetString(8)
                                        Else
                                            strPLZ = ""
                                        End If

                                        If dr5.IsDBNull(9) = False Then
                                            strOrt = dr5.GetString(9)
                                        Else
                                            strOrt = ""
                                        End If

                                        ' Each of Tel1 to Tel4 comes with a type letter in the
                                        ' column before it. All eight are read here and matched to
                                        ' the G, P, F and N roles further down.
                                        If dr5.IsDBNull(10) = False Then
                                            strTel1B = dr5.GetString(10)
                                        Else
                                            strTel1B = ""
                                        End If

                                        If dr5.IsDBNull(11) = False Then
                                            strTel1 = dr5.GetString(11)
                                        Else
                                            strTel1 = ""
                                        End If

                                        If dr5.IsDBNull(12) = False Then
                                            strTel2B = dr5.GetString(12)
                                        Else
                                            strTel2B = ""
                                        End If

                                        If dr5.IsDBNull(13) = False Then
                                            strTel2 = dr5.GetString(13)
                                        Else
                                            strTel2 = ""
                                        End If

                                        If dr5.IsDBNull(14) = False Then
                                            strTel3B = dr5.GetString(14)
                                        Else
                                            strTel3B = ""
                                        End If

                                        If dr5.IsDBNull(15) = False Then
                                            strTel3 = dr5.GetString(15)
                                        Else
                                            strTel3 = ""
                                        End If

                                        If dr5.IsDBNull(16) = False Then
                                            strTel4B = dr5.GetString(16)
                                        Else
                                            strTel4B = ""
                                        End If

                                        If dr5.IsDBNull(17) = False Then
                                            strTel4 = dr5.GetString(17)
                                        Else
                                            strTel4 = ""
                                        End If

                                        If dr5.IsDBNull(18) = False Then
                                            ' FAdressenId is stored as text. Only a numeric value
                                            ' becomes AdrId, while null or non-numeric text leaves
                                            ' 0, which the checks below report as a missing
                                            ' address id.
                                            If IsNumeric(dr5.GetString(18)) Then
                                                intAccId = dr5.GetString(18)
                                            Else
                                                intAccId = 0
                                            End If
                                        Else
                                            intAccId = 0
                                        End If

                                        If dr5.IsDBNull(19) = False Then
                                            strBriefAnrede = dr5.GetString(19)
                                        Else
                                            strBriefAnrede = ""
                                        End If

                                        If dr5.IsDBNull(20) = False Then
                                            ' Appending "D" makes an empty language name yield
                                            ' "D". Only the first letter is kept, in upper case.
                                            strSprache = dr5.GetString(20) & "D"
                                            strSprache = Mid(strSprache, 1, 1)
                                            strSprache = strSprache.ToUpper()
                                        Else
                                            strSprache = "D"
                                        End If

                                        ' Spaces are stripped before the numeric check. A postcode
                                        ' written as "80 01" passes as 8001, while one containing
                                        ' letters stops the export.
                                        strPLZ = strPLZ.Replace(" ", "").Trim

                                        ' The checks run in this order, so only the first problem
                                        ' of each project is logged.
                                        If intAccId = 0 Then
                                            ' Keine Adressen ID der Adresse zugeordnet
                                            bolNoNNTransfer = True
                                            RichTextBox1.Text = RichTextBox1.Text & "Adressen ID fehlt für: " & intProjekteCode & " (" & strProjekteNummer & ")" & vbLf
                                        ElseIf intCFirma = 0 Then
                                            'Personenkonto für Adresse wurde nicht hinterlegt
                                            bolNoNNTransfer = True
                                            RichTextBox1.Text = RichTextBox1.Text & "Personenkonto fehlt für: " & intProjekteCode & " (" & strProjekteNummer & ")" & vbLf
                                        ElseIf Not IsNumeric(strPLZ) Then
                                            ' Nicht Numerische PLZ
                                            bolNoNNTransfer = True
                                            RichTextBox1.Text = RichTextBox1.Text & "Bitte PLZ bereinigen für: " & intProjekteCode & " (" & strProjekteNummer & ")" & vbLf
                                        Else
                                            ' Each phone role (G, P, F, N) takes the first of Tel1
                                            ' to Tel4 whose type letter matches, ignoring case. A
                                            ' role with no match is left out of the record.
                                            If strTel1B.ToUpper = "G" Then
                                                strTel1BG = strTel1
                                            ElseIf strTel2B.ToUpper = "G" Then
                                                strTel1BG = strTel2
                                            ElseIf strTel3B.ToUpper = "G" Then
                                                strTel1BG = strTel3
                                            ElseIf strTel4B.ToUpper = "G" Then
                                                strTel1BG = strTel4
                                            Else
                                                strTel1BG = ""
                                            End If

                                            If strTel1B.ToUpper = "P" Then
                                                strTel1BP = strTel1
                                            ElseIf strTel2B.ToUpper = "P" Then
                                                strTel1BP = strTel2
                                            ElseIf strTel3B.ToUpper = "P" Then
                                                strTel1BP = strTel3
                                            ElseIf strTel4B.ToUpper = "P" Then
                                                strTel1BP = strTel4
                                            Else
                                                strTel1BP = ""
                                            End If

                                            If strTel1B.ToUpper = "F" Then
                                                strTel1BF = strTel1
                                            ElseIf strTel2B.ToUpper = "F" Then
                                                strTel1BF = strTel2
                                            ElseIf strTel3B.ToUpper = "F" Then
                                                strTel1BF = strTel3
                                            ElseIf strTel4B.ToUpper = "F" Then
                                                strTel1BF = strTel4
                                            Else
                                                strTel1BF = ""
                                            End If

                                            If strTel1B.ToUpper = "N" Then
                                                strTel1BN = strTel1
                                            ElseIf strTel2B.ToUpper = "N" Then
                                                strTel1BN = strTel2
                                            ElseIf strTel3B.ToUpper = "N" Then
                                                strTel1BN = strTel3
                                            ElseIf strTel4B.ToUpper = "N" Then
                                                strTel1BN = strTel4
                                            Else
                                                strTel1BN = ""
                                            End If

                                            ' strtrt builds the full Adr record and strtrt2 the
                                            ' short form in parallel. A field appended only to
                                            ' strtrt is dropped when the short form has to be
                                            ' used.
                                            strtrt = "{Adr AdrId=" & intAccId
                                            strtrt2 = strtrt
                                            If strPLZ.Trim.Length > 0 Then
                                                strtrt = strtrt & " ACode=" & strPLZ
                                                strtrt2 = strtrt2 & " ACode=" & strPLZ
                                            End If

                                            If strOrt.Trim.Length > 0 Then
                                                strtrt = strtrt & " City=" & ToText(strOrt)
                                                strtrt2 = strtrt2 & " City=" & ToText(strOrt)
                                            End If

                                            If strLand.Trim.Length > 0 Then
                                                ' Codes such as CCode, Lang and ACode are written
                                                ' bare. Free text such as City, Corp and Road passes
                                                ' through ToText and is quoted.
                                                strtrt = strtrt & " CCode=" & strLand
                                            End If

                                            ' With a first name, Corp holds the first name and
                                            ' name joined by one space, and the short form gets no
                                            ' Corp field. Without one, both forms carry the name
                                            ' alone.
                                            If strVorname.Trim.Length > 0 Then
                                                strtrt = strtrt & " Corp=" & ToText(strVorname.Trim & " " & strName2.Trim)
                                            Else
                                                strtrt = strtrt & " Corp=" & ToText(strName2.Trim)
                                                strtrt2 = strtrt2 & " Corp=" & ToText(strName2.Trim)
                                            End If

                                            If strSprache.Trim.Length > 0 Then
                                                strtrt = strtrt & " Lang=" & strSprache
                                            End If

                                            If strName3.Trim.Length > 0 Then
                                                strtrt = strtrt & " Line1=" & ToText(strName3)
                                            End If

                                            If strName1.Trim.Length > 0 Then
                                                strtrt = strtrt & " Line2=" & ToText(strName1)
                                            End If

                                            If strPostfach.Trim.Length > 0 Then
                                                strtrt = strtrt & " Road=" & ToText(strPostfach)
                                            End If

                                            If strBriefAnrede.Trim.Length > 0 Then
                                                strtrt = strtrt & " Salut=" & ToText(strBriefAnrede)
                                            End If

                                            strtrt = strtrt & " Sort=" & ToText(strSuchSchluessel)
                                            strtrt2 = strtrt2 & " Sort=" & ToText(strSuchSchluessel)

                                            If strTel1BG.Trim.Length > 0 Then
                                                strtrt = strtrt & " TelB=" & ToText(strTel1BG)
                                                strtrt2 = strtrt2 & " TelB=" & ToText(strTel1BG)
                                            End If

                                            If strTel1BF.Trim.Length > 0 Then
                                                strtrt = strtrt & " TelF=" & ToText(strTel1BF)
                                            End If

                                            If strTel1BN.Trim.Length > 0 Then
                                                strtrt = strtrt & " TelN=" & ToText(strTel1BN)
                                            End If

                                            If strTel1BP.Trim.Length > 0 Then
                                                strtrt = strtrt & " TelP=" & ToText(strTel1BP)
                                            End If

                                            strtrt = strtrt & "}"

                                            strtrt2 = strtrt2 & "}"

                                            ' A record over 255 characters is replaced by the
                                            ' short form strtrt2. The short form keeps the address
                                            ' id, postcode, town, name (only when there is no
                                            ' first name), sort key and business phone, and drops
                                            ' everything else.
                                            If strtrt.Trim.Length > 255 Then
                                                s1.WriteLine(strtrt2)
                                                RichTextBox1.Text = RichTextBox1.Text & "Adresse mit Kurzfassung für: " & intProjekteCode & " (" & strProjekteNummer & ")" & vbLf
                                            Else
                                                s1.WriteLine(strtrt)
                                            End If
                                            ' The PKd record links the personal account PkKey to
                                            ' the address AdrId written just before it. That
                                            ' pairing is how the open items, which carry PkKey,
                                            ' reach an address.
                                            strtrt = "{PKd PkKey=" & intCFirma
                                            strtrt = strtrt & " AdrId=" & intAccId

                                            If strPKtod.Trim.Length > 0 Then
                                                strtrt = strtrt & " AccId=" & strPKtod
                                            End If
                                            ' strtrt2 branches off here, so the short account
                                            ' record keeps PkKey, AdrId and AccId, plus sort, text
                                            ' and payment terms. It drops CusNr, GAcc and MBdg.
                                            strtrt2 = strtrt
                                            If strProjekteNummer.Trim.Length > 0 Then
                                                strtrt = strtrt & " CusNr=" & ToText(strProjekteNummer)
                                            End If

                                            ' GAcc is always 1100, whatever the debtor account
                                            ' field holds.
                                            strtrt = strtrt & " GAcc=1100"

                                            ' MBdg is filled from mProjekte.Budget.
                                            strtrt = strtrt & " MBdg=" & dblgesamtBetragOPWHR

                                            If intProjekteCode.Trim.Length > 0 Then
                                                strtrt = strtrt & " Sort=" & ToText(intProjekteCode)
                                                strtrt2 = strtrt2 & " Sort=" & ToText(intProjekteCode)
                                            End If

                                            If strProjekteNummer.Trim.Length > 0 Then
                                                ' Example: code "ABC" and number "17" give
                                                ' Text="ABC(17)". Without a number, only the code is
                                                ' quoted.
                                                strtrt = strtrt & " Text=" & ToText(intProjekteCode & "(" & strProjekteNummer & ")")
                                                strtrt2 = strtrt2 & " Text=" & ToText(intProjekteCode & "(" & strProjekteNummer & ")")
                                            Else
                                                strtrt = strtrt & " Text=" & ToText(intProjekteCode)
                                                strtrt2 = strtrt2 & " Text=" & ToText(intProjekteCode)
                                            End If

                                            If TxtZahlBed.Text.Trim.Length > 0 Then
                                                ' BtnOK does not start with an empty payment-terms
                                                ' field, so ZabId is written into every account
                                                ' record of the run.
                                                strtrt = strtrt & " ZabId=" & TxtZahlBed.Text
                                                strtrt2 = strtrt2 & " ZabId=" & TxtZahlBed.Text
                                            End If

                                            strtrt = strtrt & "}"

                                            strtrt2 = strtrt2 & "}"

                                            ' The same 255-character limit as for the address
                                            ' record applies here, and the short form is logged.
                                            If strtrt.Trim.Length > 255 Then
                                                s1.WriteLine(strtrt2)
                                                RichTextBox1.Text = RichTextBox1.Text & "Personenkonto Kurzfassung für: " & intProjekteCode & " (" & strProjekteNummer & ")" & vbLf
                                            Else
                                                s1.WriteLine(strtrt)
                                            End If
                                        End If
                                    Loop
                                    dr5.Close()
                                    mycommand5.Dispose()
                                    connection5.Close()
                                Catch mse As SqlException
                                    ' An address query error ends the run through ende, which
                                    ' closes the writer. The Adr and PKd records already written
                                    ' stay in the file, and no open item has been written yet.
                                    MsgBox("Fehler beim Einlesen der Adresse: " & strSuchSchluessel, MsgBoxStyle.Information, "SIEMI")
                                    GoTo ende
                                End Try
                            Loop
                            dr4.Close()
                            mycommand4.Dispose()
                        Catch mse As SqlException
                            ' An error in the project query also goes through ende. No invoice has
                            ' been flagged at this point, so all of them stay open for the next
                            ' run.
                            MsgBox("Fehler beim Einlesen eines " & gProjektBezeichnungEW & ":" & strRechnungenGewählt, MsgBoxStyle.Information, "SIEMI")
                            GoTo ende
                        End Try
                        ' A project with a missing address id, missing personal account or
                        ' non-numeric postcode stops the export before any open item is written.
                        ' Address and account records already written stay in the file.
                        If bolNoNNTransfer = True Then
                            MsgBox("Adressen konnten nicht vollständig transferiert werden!", MsgBoxStyle.Information, "SIEMI")
                            s1.Close()
                            s1.Dispose()
                            GoTo ende
                        End If

                        ' Invoices are processed one at a time. Each one leaves its records in the
                        ' file and its booked flag set before the next invoice starts.
                        For ixe = 0 To iNonZero - 1
                            ' The text entry converts back to Integer implicitly and names the
                            ' invoice in parameter names, records and log lines.
                            intFakNr = strFakturenN(ixe)
                            RichTextBox1.Text = RichTextBox1.Text & "Start Faktura-Nr. " & intFakNr
                            ' Header values are reset for every invoice. A null column leaves the
                            ' value set here.
                            singleFakturenBetrag1 = 0
                            singleFakBetragFW1 = 0
                            intWaehrungId = 0
                            intCFirma = 0
                            irechnummer = ""
                            imwstber = 0
                            boldebi1 = False
                            ' This is reset for every invoice so that a project account from the
                            ' previous invoice does not carry over.
                            sFibuKontoDebi = TxtFibuKontoDebi.Text.Trim

                            '      ------   Rechnungskopfdaten lesen
                            strDaten1 = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " &
                                        " mRechnung.FakturenBetragFW, " &
                                        "mRechnung.MWSTB1, " &
                                        "mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode," &
                                        "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, " &
                                        "mProjekte.PersonenKonto, mRechnung.FakturenArt, mProjekte.FibuKonto, mProjekte.ProjekteId " &
                                        "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId " &
                                        "where mRechnung.FakturenNummer = @FakturenNummer" & intFakNr & "_" & ixe & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"

                            ' The bank comes in through an outer join, so an invoice without a
                            ' bank still returns its row. The project comes in through an inner
                            ' join, so an invoice whose project is missing returns no row.
                            mycommand4.Connection = connection4
                            mycommand4.CommandText = strDaten1

                            ' mycommand4 is reused for every statement in the run, so its
                            ' Parameters collection is cleared here once per invoice.
                            mycommand4.Parameters.Clear()
                            ' The name combines invoice number and loop index. Example: invoice
                            ' 4711 at index 0 gives @FakturenNummer4711_0.
                            mycommand4.Parameters.Add("@FakturenNummer" & intFakNr & "_" & ixe, System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                            ' If the number matches more than one row, each row overwrites the
                            ' values of the one before, so the last row read decides the header.
                            dr = mycommand4.ExecuteReader()
                            Try
                                Do While dr.Read()
                                    If dr.IsDBNull(0) = False Then
                                        dateDate1 = dr.GetDateTime(0)
                                    Else
                                        ' A missing invoice date falls back to today.
                                        dateDate1 = Date.Today
                                    End If
                                    If dr.IsDBNull(1) = False Then
                                        singleFakturenBetrag1 = dr.GetDouble(1)
                                    End If
                                    If dr.IsDBNull(2) = False Then
                                        singleFakBetragFW1 = dr.GetDouble(2)
                                    End If
                                    If dr.IsDBNull(3) = False Then
                                        singleMWSTBetrag1 = dr.GetDouble(3)
                                    End If
                                    If dr.IsDBNull(4) = False Then
                                        singleMWSTBetrag2 = dr.GetDouble(4)
                                    End If
                                    If dr.IsDBNull(5) = False Then
                                        singleMWSTBetrag3 = dr.GetDouble(5)
                                    End If
                                    If dr.IsDBNull(6) = False Then
                                        intWaehrungId = dr.GetInt32(6)
                                    End If

                                    If dr.IsDBNull(7) = False Then
                                        strBankESR = dr.GetInt32(7)
                                    End If
                                    If dr.IsDBNull(8) = False Then
                                        irechnummer = dr.GetString(8)
                                    End If
                                    If dr.IsDBNull(9) = False Then
                                        ' The text reads "Code(Number)" when both are present,
                                        ' otherwise just the code.
                                        If irechnummer.Trim.Length > 0 Then
                                            If dr.GetString(9).Trim.Length > 0 Then
                                                irechnummer = irechnummer + "(" + dr.GetString(9) + ")"
                                            End If
                                        End If
                                    End If
                                    If irechnummer.Trim.Length = 0 Then
                                        irechnummer = "Projekt nicht gefunden!"""
                                    End If

                                    If dr.IsDBNull(10) = False Then
                                        ' imwstber is an Integer filled from a text column. The
                                        ' later tests against "0" and "1" therefore compare
                                        ' numerically.
                                        imwstber = dr.GetString(10)
                                    End If

                                    If dr.IsDBNull(11) = False Then
                                        intCFirma = dr.GetInt32(11)
                                    End If
                                    If dr.IsDBNull(12) = False Then
                                        ' Only the first character of FakturenArt is kept in the
                                        ' Char. The value "2" reverses the sign of every group of
                                        ' this invoice further down.
                                        myAF = dr.GetString(12)
                                    End If
                                    ' A positive FibuKonto on the project replaces the debtor
                                    ' account field for this invoice's debtor lines.
                                    If dr.IsDBNull(13) = False Then
                                        If dr.GetInt32(13) > 0 Then
                                            sFibuKontoDebi = dr.GetInt32(13)
                                        End If
                                    End If
                                    If dr.IsDBNull(14) = False Then
                                        intProjekteId = dr.GetValue(14)
                                    End If

                                Loop
                                ' The header reader is closed before the position query runs on
                                ' the same connection, because only one reader can be open on it.
                                dr.Close()
                                mycommand4.Dispose()
                                'Ende Rechnungskopfdaten lesen
                            Catch mse As SqlException
                                MsgBox("Fehler beim Lesen des Rechnungskopfes! " & mse.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo ende
                            End Try
                            ' The invoice total uses the same 0.05 grid as the groups. This lets
                            ' the difference computed after the position loop come out in whole
                            ' 0.05 steps.
                            singleFakturenBetrag1 = Math.Round((singleFakturenBetrag1 * 20)) / 20
                            ' The second rounding clears binary remainders left by the division.
                            ' Example: 108.12 × 20 = 2162.4, rounded to 2162, divided by 20 gives
                            ' 108.10.
                            singleFakturenBetrag1 = Math.Round(singleFakturenBetrag1, 2)

                            ' Invoices whose rounded total lies within 0.01 of zero are skipped
                            ' unless the checkbox asks for them. Skipped invoices are still marked
                            ' as booked in the Else branch, so they leave the list without any
                            ' record in the file.
                            If Math.Abs(singleFakturenBetrag1) > 0.01 Or CbNullTransfer.Checked = True Then

                                ' FAdressenIdLesen finds the address of type "R" for the invoice.
                                ' Its FAdressenId becomes AdrId of the open item, as a separate
                                ' lookup from the project's address written earlier.
                                intFirmaAdressenId = FAdressenIdLesen(intFakNr)
                                ' Exit For ends the whole run. Invoices already written stay
                                ' marked as booked, and the ones after this invoice stay open for
                                ' the next run.
                                If intFirmaAdressenId = 0 Then
                                    RichTextBox1.Text = RichTextBox1.Text & ">> Fehler in der Adresse der Faktura-Nr. " & intFakNr
                                    Exit For
                                End If

                                ' Dates and amounts are joined in as text, so their format, such
                                ' as date order and decimal separator, follows the current
                                ' culture.
                                strtrt = "{OPd OpId=" & intFakNr
                                strtrt = strtrt & " PkKey=" & intCFirma
                                strtrt = strtrt & " AdrId=" & intFirmaAdressenId
                                ' All three date fields of the open item take the invoice date, or
                                ' today when the header had no date.
                                strtrt = strtrt & " DateO=" & dateDate1  ' Vielleicht als Eintrag
                                strtrt = strtrt & " DateD=" & dateDate1
                                strtrt = strtrt & " DateF=" & dateDate1
                                ' FDbt is written as a field name with no value after the equals
                                ' sign.
                                strtrt = strtrt & " FDbt="

                                ' FVal appears only for a non-zero foreign-currency amount, while
                                ' MVal always carries the invoice total rounded to 0.05.
                                If Math.Abs(singleFakBetragFW1) > 0 Then
                                    strtrt = strtrt & " FVal=" & singleFakBetragFW1
                                End If

                                strtrt = strtrt & " MVal=" & singleFakturenBetrag1
                                ' The text is "Code(Number)" from the header query, quoted by
                                ' ToText. Every Bk line of this invoice repeats it.
                                strtrt = strtrt & " Text=" & ToText(irechnummer)

                                If TxtZahlBed.Text.Trim.Length > 0 Then
                                    strtrt = strtrt & " ZabId=" & TxtZahlBed.Text.Trim
                                End If
                                strtrt = strtrt & "}"
                                s1.WriteLine(strtrt)

                                ' The Blg record is opened here without a closing brace. The last
                                ' Bk line of this invoice supplies the brace.
                                strtrt = "{Blg Date=" & dateDate1 & " Orig=1 MType=13"

                                s1.WriteLine(strtrt)

                                '      ------    Rechnungspositionsdaten lesen

                                strDaten1 = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, " & _
                                           "mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, " & _
                                           "A.AnsatzBetrag, A.MWSTId, A.WaehrungId, A.WaehrungFaktor," & _
                                           " dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, " & _
                                           "A.RapporteDatum, A.ProAnzahl, A.Rabatt  " & _
                                 "FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) " & _
                                 "INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) " & _
                                 "INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid " &
                                 "Where A.FakturenNummer = @FakturenNummer_" & intFakNr & "_" & ixe & " order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"

                                ' Positions are mRapporte rows that carry this invoice number. The
                                ' inner joins leave out any row whose service, project or VAT rate
                                ' is missing, so such a row adds nothing to the groups.
                                mycommand4.Connection = connection4
                                mycommand4.CommandText = strDaten1

                                ' This follows the same reuse rule as the header query. The
                                ' underscore after the name keeps this parameter apart from the
                                ' header query's parameter for the same invoice. Example:
                                ' @FakturenNummer4711_0 against @FakturenNummer_4711_0.
                                mycommand4.Parameters.Add("@FakturenNummer_" & intFakNr & "_" & ixe, System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                                dr = mycommand4.ExecuteReader()
                                Try
                                    ' Group state is reset for every invoice. k = 0 marks that the
                                    ' debtor line is still to be written.
                                    imwstber1 = 0
                                    iacc = 0
                                    icAccMWST = 0
                                    ipos = 0
                                    intMonatNummer = 0
                                    intMonatNummerAlt = 0
                                    iprimaerMWSTpos = 0
                                    iprimaerMWSTNext = 0
                                    iprimaerIdPos = 0
                                    dblBetragOP = 0
                                    dblBetragOPWHR = 0
                                    dblBetragOPMWST = 0
                                    dblEndbetrag = 0
                                    dblgesamBetragOPMWSTMA = 0
                                    dblBetragOPMA = 0
                                    dblBetragOPFW = 0
                                    dblBetragMWSTOPFW = 0
                                    dblgesamtBetragOPFW = 0
                                    dblgesamtMWSTBetragOPFW = 0
                                    dblgesamtBetragOPMA = 0
                                    k = 0

                                    ' The query sorts rows by VAT code, then account, then report
                                    ' date, so rows that share account, rate period and VAT code
                                    ' arrive together. Their amounts add up into one group, and a
                                    ' booking line is written as soon as any of the three changes.
                                    ' The last group is written after the loop.
                                    Do While dr.Read()

                                        ' The service account is read before the flush test so
                                        ' that a change of account is detected. It is read again
                                        ' with the other fields after the test, with the same
                                        ' value.
                                        If dr.IsDBNull(1) = False Then
                                            icAccMWST = dr.GetInt32(1)
                                            ' ipos takes the first account of the invoice and
                                            ' after that only changes at a flush. It therefore
                                            ' always names the account of the group being summed.
                                            If ipos = 0 Then
                                                ipos = icAccMWST
                                            End If
                                        End If
                                        ' Columns 13, 14 and 18 are read before the flush test
                                        ' because the rate period of the current row must be known
                                        ' to decide whether the running group ends.
                                        If dr.IsDBNull(13) = False Then
                                            Try
                                                dateRPDatum = dr.GetDateTime(13)
                                            Catch exc As SqlException
                                                dateRPDatum = CDate("01.01.1900")
                                            End Try
                                        Else
                                            dateRPDatum = CDate("01.01.1900")
                                        End If

                                        If dr.IsDBNull(14) = False Then
                                            Try
                                                idateBis = dr.GetDateTime(14)
                                            Catch exc As SqlException
                                                idateBis = CDate("01.01.1900")
                                            End Try
                                        Else
                                            idateBis = CDate("01.01.1900")
                                        End If

                                        If dr.IsDBNull(18) = False Then
                                            Try
                                                dateIPDatum = dr.GetDateTime(18)
                                            Catch exc As SqlException
                                                dateIPDatum = CDate("01.01.1900")
                                            End Try
                                        Else
                                            dateIPDatum = CDate("01.01.1900")
                                        End If
                                        ' The VAT code is read before the test for the same
                                        ' reason: a different code on the current row ends the
                                        ' running group.
                                        If dr.IsDBNull(10) = False Then
                                            imwstber1 = dr.GetInt32(10)
                                        Else
                                            imwstber1 = 0
                                        End If

                                        ' Rate period 2 applies when the report date lies between
                                        ' the rate's vonDatumSatz2 and BisDatumSatz2. Period 2
                                        ' switches the rate to Satz2 and the code to ExportCode2.
                                        ' A null upper bound becomes 01.01.1900, which keeps every
                                        ' later report date in period 1.
                                        If dateIPDatum >= dateRPDatum And dateIPDatum <= idateBis Then
                                            intMonatNummer = 2
                                        Else
                                            intMonatNummer = 1
                                        End If
                                        ' The first row of an invoice seeds the period and
                                        ' VAT-code markers. Without this, the first row would
                                        ' count as a change and flush an empty group.
                                        If intMonatNummerAlt = 0 Then
                                            intMonatNummerAlt = intMonatNummer
                                        End If
                                        If iacc = 0 Then
                                            iacc = imwstber1
                                        End If

                                        ' This flush runs before the current row's fields are
                                        ' copied into the variables further down. At this point
                                        ' strMWSTCode, ipos, iacc, dblMoitfaktor1 and the running
                                        ' sums still describe the group that just ended. If the
                                        ' field reads moved above this block, the finished group
                                        ' would be booked under the new row's account and VAT
                                        ' code.
                                        If icAccMWST <> ipos Or intMonatNummer <> intMonatNummerAlt Or imwstber1 <> iacc Then

                                            ' A group whose summed net is exactly zero writes no
                                            ' line, even when it carries VAT. The markers below
                                            ' still move on to the new group.
                                            If Math.Abs(dblBetragOPWHR) > 0 Then

                                                ' Each group is rounded to 0.05 first and then to
                                                ' two places, which removes binary remainders.
                                                ' Example: 12.37 × 20 = 247.4, rounded to 247, gives
                                                ' 12.35. Math.Round sends exact halves to the even
                                                ' neighbour: 12.125 × 20 = 242.5 becomes 242, which
                                                ' gives 12.10.
                                                dblBetragOPWHR = Math.Round((dblBetragOPWHR * 20)) / 20
                                                dblBetragOPMWST = Math.Round((dblBetragOPMWST * 20)) / 20
                                                dblBetragOPWHR = Math.Round((dblBetragOPWHR), 2)
                                                dblBetragOPMWST = Math.Round((dblBetragOPMWST), 2)

                                                ' FakturenArt "2" books the group with reversed
                                                ' sign. The Type flags below are chosen from the
                                                ' sign, so a negative group swaps the booking side.
                                                If myAF = "2" Then
                                                    dblBetragOPWHR = -dblBetragOPWHR
                                                    dblBetragOPMWST = -dblBetragOPMWST
                                                End If

                                                ' dblEndbetrag and dblgesamBetragOPMWSTMA add up the
                                                ' rounded, signed nets and VAT of every group
                                                ' written. The difference computed after the loop
                                                ' depends on both sums.
                                                dblEndbetrag += dblBetragOPWHR
                                                dblgesamBetragOPMWSTMA += dblBetragOPMWST
                                                dblBetragOPMA = dblBetragOPMA + dblBetragOPWHR + dblBetragOPMWST

                                                ' Foreign-currency amounts are derived only when the
                                                ' invoice currency differs from the lead currency or
                                                ' MWSTBerechnen is "1". The factor used is the
                                                ' WaehrungFaktor of the last row read.
                                                If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or imwstber = "1" Then
                                                    dblBetragOPFW = Math.Round((dblBetragOPWHR * dblMoitfaktor1), 2)
                                                    dblBetragMWSTOPFW = Math.Round((dblBetragOPMWST * dblMoitfaktor1), 2)
                                                    dblgesamtBetragOPFW += dblBetragOPFW
                                                    dblgesamtMWSTBetragOPFW += dblBetragMWSTOPFW
                                                    dblgesamtBetragOPMA = dblgesamtBetragOPMA + dblBetragOPFW + dblBetragMWSTOPFW
                                                End If
                                                ' The finished group is booked on ipos, not
                                                ' icAccMWST, because icAccMWST already holds the
                                                ' account of the row that ended the group.
                                                strAccIdT = ipos
                                                If iprimaerMWSTNext > 0 Then
                                                    strAccIdTA = iprimaerMWSTNext
                                                End If
                                                If iprimaerMWSTpos > 0 Then
                                                    strAccIdTR = iprimaerMWSTpos
                                                End If

                                                ' k is 0 only until the first line of an invoice is
                                                ' written, so the debtor line comes exactly once per
                                                ' document and always before the first account line.
                                                If k = 0 Then
                                                    k += 1
                                                    strtrt = "{Bk AccId=" & sFibuKontoDebi
                                                    ' The first Bk line of the document is the debtor
                                                    ' side. It uses account sFibuKontoDebi and the full
                                                    ' invoice amount, with counter account "div" because
                                                    ' more than one account follows. OpId and PkKey tie
                                                    ' it to the open item written above. Type is 0 for a
                                                    ' positive invoice total and 1 otherwise.
                                                    If singleFakturenBetrag1 > 0 Then
                                                        strtrt = strtrt & " Type=0"
                                                    Else
                                                        strtrt = strtrt & " Type=1"
                                                    End If

                                                    strtrt = strtrt & " CAcc=div"
                                                    ' ValNt carries the absolute total, and the sign is
                                                    ' expressed only through Type. Example: a total of
                                                    ' −250.00 gives Type=1 and ValNt=250.
                                                    strtrt = strtrt & " ValNt=" & Math.Abs(singleFakturenBetrag1)
                                                    If Math.Abs(singleFakBetragFW1) > 0 Then
                                                        strtrt = strtrt & " ValFW=" & Math.Abs(singleFakBetragFW1)
                                                    End If
                                                    strtrt = strtrt & " Text=" & ToText(irechnummer)
                                                    strtrt = strtrt & " PkKey=" & intCFirma
                                                    strtrt = strtrt & " OpId=" & intFakNr
                                                    strtrt = strtrt & " Flags=1"
                                                    strtrt = strtrt & "}"
                                                    s1.WriteLine(strtrt)
                                                End If
                                                k += 1
                                                ' Each account line books the group's account
                                                ' against the debtor account. Its Type is the
                                                ' opposite of what a positive debtor line uses, so
                                                ' the two sides balance.
                                                strtrt = "{Bk AccId=" & strAccIdT
                                                If dblBetragOPWHR > 0 Then
                                                    strtrt = strtrt & " Type=1"
                                                Else
                                                    strtrt = strtrt & " Type=0"
                                                End If
                                                strtrt = strtrt & " CAcc=" & sFibuKontoDebi

                                                'Kreditorenseite
                                                If Math.Abs(dblBetragOPMWST) > 0 Or strMWSTCode = strMWSTCodeT Then
                                                    strtrt = strtrt & " TaxId=" & strMWSTCode
                                                    ' Under the balance-rate method each group is booked
                                                    ' gross, net plus VAT, with zero tax and no separate
                                                    ' VAT line.
                                                    If bolSaldosatz Then
                                                        strtrt = strtrt & " TIdx=0"
                                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR + dblBetragOPMWST)
                                                        strtrt = strtrt & " ValTx= 0 "
                                                    ElseIf strMWSTCode = strMWSTCodeT Then
                                                        strtrt = strtrt & " TIdx= 0 "
                                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                                        strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPMWST)
                                                    Else
                                                        ' k counts the Bk lines of this document, starting
                                                        ' at 1 for the debtor line. k + 1 is therefore the
                                                        ' position of the VAT line written right after this
                                                        ' one.
                                                        strtrt = strtrt & " TIdx=" & k + 1
                                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                                        strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPMWST)
                                                    End If
                                                    strtrt = strtrt & " Text=" & ToText(irechnummer)
                                                    strtrt = strtrt & "}"
                                                    s1.WriteLine(strtrt)
                                                    ' Only the split case adds a VAT line, and k moves
                                                    ' forward for it, so the TIdx of the next account
                                                    ' line still points at that line's own VAT line.
                                                    If Not bolSaldosatz And strMWSTCode <> strMWSTCodeT Then
                                                        k += 1
                                                        ' This is the separate VAT line, on the account from
                                                        ' the MWST field. Compared with the account line,
                                                        ' ValNt and ValTx are swapped: ValNt holds the VAT
                                                        ' amount and ValTx the net amount.
                                                        strtrt = "{Bk AccId=" & strBavEsr
                                                        If dblBetragOPWHR > 0 Then
                                                            strtrt = strtrt & " Type=1"
                                                        Else
                                                            strtrt = strtrt & " Type=0"
                                                        End If
                                                        strtrt = strtrt & " CAcc=" & sFibuKontoDebi
                                                        strtrt = strtrt & " BType=2"
                                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPMWST)
                                                        strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPWHR)
                                                        strtrt = strtrt & " Text=" & ToText(irechnummer)
                                                        strtrt = strtrt & "}"
                                                        s1.WriteLine(strtrt)
                                                    End If
                                                Else
                                                    ' Without VAT and without the special code, the
                                                    ' account line has neither TaxId nor ValTx, just the
                                                    ' net amount and the text.
                                                    strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                                    strtrt = strtrt & " Text=" & ToText(irechnummer)
                                                    strtrt = strtrt & "}"
                                                    s1.WriteLine(strtrt)
                                                End If

                                            End If
                                            ' After a flush the running sums start again, and the
                                            ' markers take the current row's account, period and
                                            ' VAT code. The current row's amount is then the first
                                            ' one added to the new group.
                                            dblBetragOPWHR = 0
                                            dblBetragOPMWST = 0
                                            ipos = icAccMWST
                                            intMonatNummerAlt = intMonatNummer
                                            iacc = imwstber1
                                        End If

                                        ' From here on the current row's fields replace the
                                        ' variables. LeistungenCode goes into iprimaerIdPos and
                                        ' selects the valuation below, while Kostenart and
                                        ' Kostenstelle go into iprimaerMWSTpos and
                                        ' iprimaerMWSTNext.
                                        If dr.IsDBNull(0) = False Then
                                            iprimaerIdPos = dr.GetInt32(0)
                                        End If
                                        If dr.IsDBNull(1) = False Then
                                            icAccMWST = dr.GetInt32(1)
                                        End If
                                        If dr.IsDBNull(2) = False Then
                                            iprimaerMWSTpos = dr.GetInt32(2)
                                        End If
                                        If dr.IsDBNull(3) = False Then
                                            iprimaerMWSTNext = dr.GetInt32(3)
                                        End If
                                        If dr.IsDBNull(4) = False Then
                                            ianzahl = dr.GetDouble(4)
                                        End If
                                        If dr.IsDBNull(5) = False Then
                                            dblFaktor1 = dr.GetDouble(5)
                                        End If
                                        If dr.IsDBNull(6) = False Then
                                            dblFakturenBetrag = dr.GetDouble(6)
                                        End If
                                        If dr.IsDBNull(7) = False Then
                                            Dim ii = dr.GetInt32(7)
                                        End If
                                        If dr.IsDBNull(8) = False Then
                                            ' The position's currency replaces the header's
                                            ' WaehrungId, so the currency test at each flush uses
                                            ' the currency of the last position read.
                                            intWaehrungId = dr.GetInt32(8)
                                        End If

                                        If dr.IsDBNull(9) = False Then
                                            dblMoitfaktor1 = dr.GetDouble(9)
                                        End If
                                        If dr.IsDBNull(10) = False Then
                                            imwstber1 = dr.GetInt32(10)
                                        End If
                                        If dr.IsDBNull(11) = False Then
                                            dblMWSTAnsatz1 = dr.GetDouble(11)
                                            ' dblMWSTAnsatzGes and strExportCodeRP keep the
                                            ' period-1 rate and code. This lets the period switch
                                            ' below restore them after dblMWSTAnsatz1 and
                                            ' strMWSTCode are overwritten.
                                            dblMWSTAnsatzGes = dblMWSTAnsatz1
                                        Else
                                            dblMWSTAnsatz1 = 0
                                            dblMWSTAnsatzGes = 0
                                        End If
                                        If dr.IsDBNull(12) = False Then
                                            dblMWSTAnsatz2 = dr.GetDouble(12)
                                        Else
                                            dblMWSTAnsatz2 = 0
                                        End If

                                        If dr.IsDBNull(13) = False Then
                                            Try
                                                dateRPDatum = dr.GetDateTime(13)
                                            Catch exc As SqlException
                                                dateRPDatum = CDate("01.01.1900")
                                            End Try
                                        End If
                                        If dr.IsDBNull(14) = False Then
                                            Try
                                                idateBis = dr.GetDateTime(14)
                                            Catch exc As SqlException
                                                idateBis = CDate("01.01.1900")
                                            End Try
                                        End If

                                        If dr.IsDBNull(15) = False Then
                                            strMWSTCode = dr.GetString(15)
                                            strExportCodeRP = strMWSTCode
                                        Else
                                            strMWSTCode = ""
                                            strExportCodeRP = ""
                                        End If

                                        If dr.IsDBNull(16) = False Then
                                            strExportCode2 = dr.GetString(16)
                                        Else
                                            strExportCode2 = ""
                                        End If

                                        ' A null InklExkl leaves the letter of the previous row in
                                        ' place, and with it the inclusive or exclusive treatment.
                                        If dr.IsDBNull(17) = False Then
                                            strInklExkl = dr.GetString(17).ToUpper
                                        End If

                                        If dr.IsDBNull(19) = False Then
                                            dblAnsatzKorrR = dr.GetDouble(19)
                                        Else
                                            dblAnsatzKorrR = 0
                                        End If

                                        If dr.IsDBNull(20) = False Then
                                            dblAnsatzKorrRab = dr.GetDouble(20)
                                        Else
                                            dblAnsatzKorrRab = 0
                                        End If

                                        ' LeistungenCode decides how a position is valued. Only
                                        ' 100000–399999 uses AnsatzBetrag. The 400000–899999
                                        ' ranges use quantity × factor × ProAnzahl less Rabatt
                                        ' percent, the 700000 ranges use the quantity alone, and
                                        ' 900000–999999 and any other code yield 0. Example for the first range:
                                        ' Anzahl 2, Faktor 1, Ansatz 150, ProAnzahl 1, Rabatt 10
                                        ' gives 2 × 1 × 150 × 1 × 90 / 100 = 270.
                                        Select Case iprimaerIdPos
                                            Case 100000 To 399999
                                                '(Umsatz)
                                                dblBetragOP = ianzahl * dblFaktor1 * dblFakturenBetrag * dblAnsatzKorrR * (100 - dblAnsatzKorrRab) / 100
                                            ' These ranges do not use AnsatzBetrag. Example:
                                            ' Anzahl 4, Faktor 1.5, ProAnzahl 2 and Rabatt 25 give
                                            ' 4 × 1.5 × 2 × 75 / 100 = 9.
                                            Case 400000 To 599999
                                                '(Skontokto)
                                                dblBetragOP = ianzahl * dblFaktor1 * dblAnsatzKorrR * (100 - dblAnsatzKorrRab) / 100
                                            Case 600000 To 699999
                                                '(Skontokto / Bestandeskto / Auschussverrechnung)
                                                dblBetragOP = ianzahl * dblFaktor1 * dblAnsatzKorrR * (100 - dblAnsatzKorrRab) / 100
                                            Case 700000 To 700199
                                                '(Bestandeskonten)
                                                dblBetragOP = ianzahl
                                            ' This range books the quantity with reversed sign,
                                            ' without factor or discount. Example: Anzahl 5 gives
                                            ' −5.
                                            Case 700200 To 700499
                                                '(Bestandeskonten)
                                                dblBetragOP = -ianzahl
                                            ' Example: Anzahl 3, Faktor 2, ProAnzahl 1 and Rabatt
                                            ' 0 give −3 × 2 × 1 × 100 / 100 = −6.
                                            Case 800000 To 899999
                                                '(Umsatzkonten)
                                                dblBetragOP = -ianzahl * dblFaktor1 * dblAnsatzKorrR * (100 - dblAnsatzKorrRab) / 100
                                            Case 900000 To 999999
                                                '(Shilfs-/Bestandeskonten)
                                                dblBetragOP = 0
                                            Case Else
                                                dblBetragOP = 0
                                        End Select

                                        ' MWSTBerechnen "0" means VAT is computed from the rate of
                                        ' the position's period. Any other value books the
                                        ' position with zero VAT under the export code for the
                                        ' invoice date.
                                        If imwstber = "0" Then

                                            If intMonatNummer = 2 Then
                                                dblMWSTAnsatz1 = dblMWSTAnsatz2
                                                strMWSTCode = strExportCode2
                                            Else
                                                dblMWSTAnsatz1 = dblMWSTAnsatzGes
                                                strMWSTCode = strExportCodeRP
                                            End If

                                            ' An inclusive rate takes the VAT out of the gross
                                            ' amount. Example: 108.10 at 8.1 % gives 108.10 × 8.1
                                            ' / 108.1 = 8.10 VAT and a net of 100.00. An exclusive
                                            ' rate adds VAT on top: 100.00 at 8.1 % gives 8.10.
                                            If strInklExkl = "I" Then
                                                'INKLUSIVE MWST
                                                dblBetragMWSTOP = dblBetragOP * dblMWSTAnsatz1 / (100 + dblMWSTAnsatz1)
                                                dblBetragOP -= dblBetragMWSTOP
                                            Else
                                                dblBetragMWSTOP = dblBetragOP * dblMWSTAnsatz1 / 100
                                            End If
                                        Else
                                            'keine Mwst
                                            strMWSTCode = LesenMWSTExportCode(dateDate1, 8)
                                            dblBetragMWSTOP = 0
                                        End If

                                        ' Net and VAT are summed unrounded. Rounding happens once
                                        ' per group, at the flush or after the loop.
                                        dblBetragOPWHR += dblBetragOP
                                        dblBetragOPMWST += dblBetragMWSTOP
                                    Loop
                                    dr.Close()
                                    mycommand4.Dispose()

                                    ' The last group is rounded, signed and summed the same way as
                                    ' at a flush, because no further row triggers a flush for it.
                                    dblBetragOPWHR = Math.Round((dblBetragOPWHR * 20)) / 20
                                    dblBetragOPMWST = Math.Round((dblBetragOPMWST * 20)) / 20
                                    dblBetragOPWHR = Math.Round((dblBetragOPWHR), 2)
                                    dblBetragOPMWST = Math.Round((dblBetragOPMWST), 2)

                                    If myAF = "2" Then
                                        dblBetragOPWHR = -dblBetragOPWHR
                                        dblBetragOPMWST = -dblBetragOPMWST
                                    End If

                                    dblEndbetrag += dblBetragOPWHR
                                    dblgesamBetragOPMWSTMA += dblBetragOPMWST
                                    ' The rounded group nets and VAT amounts rarely add up exactly
                                    ' to the rounded invoice total. The difference goes onto the
                                    ' last group's net, so the account lines balance the debtor
                                    ' line. Example: total 108.10, nets 50.00 and 49.95, VAT 4.05
                                    ' and 4.05, so the difference is 0.05 and the last net becomes
                                    ' 50.00.
                                    dblBetragOPMWSTDiff = Math.Round(singleFakturenBetrag1 - dblEndbetrag - dblgesamBetragOPMWSTMA, 2)
                                    ' Only the net of the last group is corrected. Its VAT amount
                                    ' stays as computed, so the correction can change the ValNt of
                                    ' the last account line.
                                    dblBetragOPWHR += dblBetragOPMWSTDiff

                                    dblBetragOPMA = dblBetragOPMA + dblBetragOPWHR + dblBetragOPMWST

                                    If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or imwstber = "1" Then
                                        dblBetragOPFW = Math.Round((dblBetragOPWHR * dblMoitfaktor1), 2)
                                        dblBetragMWSTOPFW = Math.Round((dblBetragOPMWST * dblMoitfaktor1), 2)
                                        dblgesamtBetragOPFW += dblBetragOPFW
                                        dblgesamtMWSTBetragOPFW += dblBetragMWSTOPFW
                                        dblgesamtBetragOPMA += dblBetragOPFW + dblBetragMWSTOPFW
                                    End If

                                    ' At this point icAccMWST holds the account of the last row
                                    ' read, which is the last group's account because no flush
                                    ' followed that row.
                                    strAccIdT = icAccMWST
                                    If iprimaerMWSTNext > 0 Then
                                        strAccIdTA = iprimaerMWSTNext
                                    End If

                                    ' k is still 0 here only when the invoice formed a single
                                    ' group. The debtor line then names that one account as
                                    ' counter account instead of "div", and its amount is the
                                    ' group's net plus VAT.
                                    If k = 0 Then
                                        k += 1
                                        strtrt = "{Bk AccId=" & sFibuKontoDebi
                                        If dblBetragOPWHR > 0 Then
                                            strtrt = strtrt & " Type=0"
                                        Else
                                            strtrt = strtrt & " Type=1"
                                        End If

                                        strtrt = strtrt & " CAcc=" & strAccIdT
                                        ' Example: net 100.00 and VAT 8.10 give ValNt=108.1 on the
                                        ' debtor line. The decimal separator follows the current
                                        ' culture.
                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR + dblBetragOPMWST)
                                        strtrt = strtrt & " Text=" & ToText(irechnummer)
                                        If Math.Abs(dblBetragOPFW) > 0 Then
                                            If dblBetragOPFW > 0 Then
                                                strtrt = strtrt & " ValFW=" & (dblBetragOPWHR + dblBetragOPMWST)
                                            Else
                                                strtrt = strtrt & " ValFW=" & Math.Abs((dblBetragOPWHR + dblBetragOPMWST))
                                            End If
                                        End If
                                        strtrt = strtrt & " PkKey=" & intCFirma
                                        strtrt = strtrt & " OpId=" & intFakNr
                                        strtrt = strtrt & " Flags=1"
                                        strtrt = strtrt & "}"
                                        s1.WriteLine(strtrt)

                                    End If
                                    k += 1
                                    strtrt = "{Bk AccId=" & strAccIdT
                                    If dblBetragOPWHR > 0 Then
                                        strtrt = strtrt & " Type=1"
                                    Else
                                        strtrt = strtrt & " Type=0"
                                    End If
                                    strtrt = strtrt & " CAcc=" & sFibuKontoDebi

                                    'Kreditorenseite
                                    If Math.Abs(dblBetragOPMWST) > 0 Or strMWSTCode = strMWSTCodeT Then
                                        strtrt = strtrt & " TaxId=" & strMWSTCode
                                        If bolSaldosatz Then
                                            strtrt = strtrt & " TIdx=0"
                                            strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR + dblBetragOPMWST)
                                            strtrt = strtrt & " ValTx= 0 "
                                        ElseIf strMWSTCode = strMWSTCodeT Then
                                            strtrt = strtrt & " TIdx= 0 "
                                            strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                            strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPMWST)
                                        Else
                                            strtrt = strtrt & " TIdx=" & k + 1
                                            strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                            strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPMWST)
                                        End If
                                        strtrt = strtrt & " Text=" & ToText(irechnummer)
                                        strtrt = strtrt & "}"
                                        ' In the split case the account line is written here and
                                        ' its VAT line follows. In every other case the single
                                        ' line is written below together with the closing brace of
                                        ' Blg.
                                        If Not bolSaldosatz And strMWSTCode <> strMWSTCodeT Then
                                            s1.WriteLine(strtrt)
                                            k += 1

                                            strtrt = "{Bk AccId=" & strBavEsr
                                            If dblBetragOPMWST > 0 Then
                                                strtrt = strtrt & " Type=1"
                                            Else
                                                strtrt = strtrt & " Type=0"
                                            End If
                                            strtrt = strtrt & " CAcc=" & sFibuKontoDebi
                                            strtrt = strtrt & " BType=2"
                                            strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPMWST)
                                            strtrt = strtrt & " ValTx=" & Math.Abs(dblBetragOPWHR)

                                            strtrt = strtrt & " Text=" & ToText(irechnummer)
                                            strtrt = strtrt & "}"

                                        End If
                                    Else
                                        strtrt = strtrt & " ValNt=" & Math.Abs(dblBetragOPWHR)
                                        strtrt = strtrt & " Text=" & ToText(irechnummer)
                                        strtrt = strtrt & "}"
                                    End If

                                    ' This brace closes the Blg record opened before the position
                                    ' query. All Bk lines written since then sit inside it, so it
                                    ' must stay on the last line written for the invoice.
                                    strtrt = strtrt & "}"
                                    s1.WriteLine(strtrt)

                                    ' The booked flag is set for each invoice right after its
                                    ' lines are written, and no transaction spans the file and the
                                    ' database. If the run stops later, the file holds the earlier
                                    ' invoices and those will not be offered again.
                                    strupddate = "UPDATE mRechnung " & _
                                        "Set BuchungFibu = '1', " & _
                                        " UpdatedBy = @UpdatedbyS" & intFakNr & ",  UpdatedDate = @UpdatedDateS" & intFakNr & "  " &
                                        "Where FakturenNummer = @FakturenNummerS" & intFakNr

                                    Try
                                        mycommand4.Connection = connection4
                                        mycommand4.CommandText = strupddate

                                        ' The "S" suffix keeps the update parameters apart from
                                        ' the two query parameters of the same invoice on the
                                        ' shared command. The names use only the invoice number,
                                        ' which the distinct query returns once per run.
                                        mycommand4.Parameters.Add("@FakturenNummerS" & intFakNr, System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                        mycommand4.Parameters.Add("@UpdatedbyS" & intFakNr, System.Data.SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                        ' The date text from the start of the run is passed to a
                                        ' DateTime parameter and converted when the command runs.
                                        mycommand4.Parameters.Add("@UpdatedDateS" & intFakNr, System.Data.SqlDbType.DateTime, 8, "UpdatedDate").Value = strupdateddate
                                        ' The update matches every mRechnung row with this invoice
                                        ' number. It is the step that removes the invoice from
                                        ' later runs and from the combos.
                                        mycommand4.ExecuteNonQuery()
                                        mycommand4.Dispose()
                                    Catch mse As SqlException
                                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & mse.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo ende
                                    End Try
                                    ' "...OK" completes the "Start Faktura-Nr." log line of this
                                    ' invoice, which was written without a line break.
                                    RichTextBox1.Text = RichTextBox1.Text & "...OK" & vbLf
                                Catch mse As SqlException
                                    MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & mse.Message, MsgBoxStyle.Critical, "SIEMI")
                                    GoTo ende
                                End Try

                            Else
                                strupddate = "UPDATE mRechnung " & _
                                      "Set BuchungFibu = '1', " & _
                                      " UpdatedBy = @UpdatedbyS" & intFakNr & ",  UpdatedDate = @UpdatedDateS" & intFakNr & "  " &
                                      "Where FakturenNummer = @FakturenNummerS" & intFakNr

                                Try
                                    mycommand4.Connection = connection4

                                    mycommand4.CommandText = strupddate

                                    mycommand4.Parameters.Add("@FakturenNummerS" & intFakNr, System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                    mycommand4.Parameters.Add("@UpdatedbyS" & intFakNr, System.Data.SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                    mycommand4.Parameters.Add("@UpdatedDateS" & intFakNr, System.Data.SqlDbType.DateTime, 8, "UpdatedDate").Value = strupdateddate
                                    mycommand4.ExecuteNonQuery()
                                    mycommand4.Dispose()
                                Catch mse As SqlException
                                    MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & mse.Message, MsgBoxStyle.Critical, "SIEMI")
                                    GoTo ende
                                End Try

                                RichTextBox1.Text = RichTextBox1.Text & "......Betrag Null, nicht transferiert " & intFakNr & vbLf

                            End If

                        Next
                        ' This point is reached only when the loop ran through or stopped at an
                        ' address error. The file is closed here, and the selection reset further
                        ' down follows.
                        connection4.Close()
                        s1.Close()
                        s1.Dispose()
                    Catch mse As SqlException
                        MsgBox("Fehler beim Öffnen der Exportdatei! Die Datei ist geöffnet. Bitte Exportdatei schliessen (falls geöffnet) und SIEMI neu starten.",
                       MsgBoxStyle.Critical, "SIEMI")
                    End Try
                Catch mse As SqlException
                    MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")
                    RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf & RichTextBox1.Text
                End Try
                RichTextBox1.Text = RichTextBox1.Text & vbLf & "Transfer abgeschlossen" & vbLf
                intAnzZeichen = RichTextBox1.MaxLength
                RichTextBox1.Select(intAnzZeichen - 1, 1)
            End If
        End If

        ' The selection is cleared and the range combos are enabled again after every run that
        ' gets here. PopulateFakNr then leaves out the invoices just booked.
        strAuswahlFakturen = ""
        CmbVonFakNr.Enabled = True
        CmbBisFakNr.Enabled = True

        PopulateFakNr()

        ' Exit Sub keeps the normal path from running into the ende block.
        Exit Sub
ende:
        ' After the failed address check the writer has already been closed. Closing it again here
        ' only matters for the other paths that jump to ende.
        s1.Close()
        s1.Dispose()
        ' The ende path skips the selection reset and the refresh of the combos. A repeated run
        ' therefore uses the same selection, minus the invoices whose flag was already set.
        RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
    End Sub

    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatei.Click
        Dim filename1 As String
        ' This builds the same path as BtnOK, so the button opens the most recent export from the
        ' folder shown.
        filename1 = TxtOrdner.Text & "ExportSIEMI.TAF"
        If File.Exists(filename1) = True Then
            ' Process.Start opens the file with the program that the shell associates with its
            ' extension.
            Process.Start(filename1)
        Else
            MsgBox("Datei " & filename1 & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Both combos share this handler. selectall is called late-bound on sender.
    ''' </summary>
    Private Sub CmbVonFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        ' Selecting the whole text when editing starts lets a typed number replace the current one
        ' instead of being inserted into it.
        sender.selectall()
    End Sub

    ''' <summary>
    ''' LimitToList leaves SelectedIndex at −1 for a typed number that is not in the list. In that
    ''' case focus returns to the combo with the first entry selected.
    ''' </summary>
    Private Sub CmbVonFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text IsNot "" Then
            If CmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonFakNr.Items.Count > 0 Then
                    ' The combo returns to its first entry and takes focus back, so the user
                    ' cannot leave it with a number that is not in the list.
                    CmbVonFakNr.SelectedIndex = 0
                    CmbVonFakNr.Focus()
                End If
            Else
                CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
                CmbVonFakNr.Refresh()
            End If
        End If
    End Sub

    Private Sub CmbBisFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text IsNot "" Then
            If CmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisFakNr.Items.Count > 0 Then
                    ' An invalid Bis value also falls back to the first entry, the lowest open
                    ' number, not to the last.
                    CmbBisFakNr.SelectedIndex = 0
                    CmbBisFakNr.Focus()
                End If
            Else
                CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
                CmbBisFakNr.Refresh()
            End If
        End If
    End Sub


    Private Sub CmbVonFakNr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.ValueChanged
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            ' An empty text leaves the label unchanged, so it keeps showing the project of the
            ' last valid number.
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        End If
    End Sub

    Private Sub CmbBisFakNr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.ValueChanged
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' This builds a reference number in four parts. The ESR value from dBank is padded with
    ''' trailing zeros to 12 characters, the invoice number is padded with leading zeros to 8
    ''' digits, and the project id with leading zeros to 6 digits. One check digit is appended at
    ''' the end. Example: ESR "12345", invoice 4711 and project 42 give "123450000000" + "00004711"
    ''' + "000042" + check digit, 27 characters in all. A part longer than its width is kept whole,
    ''' which makes the result longer.
    ''' </summary>
    Private Function LesenESR(ByVal intBankId As Integer, ByVal intFakNr As Integer, ByVal intProjektId As Integer) As String

        Dim dr As SqlDataReader
        Dim sterre As String = ""
        Dim ESRNRII As String
        Dim intCounter As Short
        Dim mySQL, strESR1, stx, ty As String
        Dim ss As Short
        Dim mse As System.Data.SqlClient.SqlException
        ' A bank id of 0 or less skips the lookup. The padding below then fills the whole bank
        ' part with twelve zeros.
        If intBankId > 0 Then
            Dim connection2 As New SqlConnection
            Dim mycommand As New SqlClient.SqlCommand

            ' Only column ESR is read. If several banks share the code, the last row read wins.
            mySQL = "SELECT ESR,ESR1 from dBank Where BankCode = @BankCode "

            connection2.ConnectionString = myConnectionString
            connection2.Open()
            Try
                mycommand.Connection = connection2
                mycommand.CommandText = mySQL

                mycommand.Parameters.Add("@BankCode", System.Data.SqlDbType.Int, 4, "BankCode").Value = intBankId

                dr = mycommand.ExecuteReader()

                Do While dr.Read()

                    If dr.IsDBNull(0) = False Then
                        sterre = dr.GetString(0)
                        sterre = sterre.Trim
                    End If

                Loop
                dr.Close()

            Catch mse
                ' An error shows only its message and does not stop the function, so the number is
                ' still built from whatever sterre held.
                MsgBox(mse.Message)
            End Try

            connection2.Close()

        Else
            sterre = ""
        End If

        ' Example: ESR "12345" gets seven zeros appended to reach 12 characters, "123450000000".
        If sterre.Length < 12 Then
            ESRNRII = sterre
            For intCounter = 1 To 12 - sterre.Length
                ESRNRII = ESRNRII & "0"
            Next
        Else
            ESRNRII = sterre
        End If

        ' The invoice number is converted to text, and its length decides how many zeros come
        ' first. Example: 4711 has four digits, so four zeros are added.
        sterre = intFakNr
        ' For a number with more than 8 digits the loop's end is below its start, so it adds no
        ' zeros and the part grows wider.
        For intCounter = 1 To 8 - sterre.Length
            ESRNRII = ESRNRII & "0"
        Next
        ESRNRII = ESRNRII & sterre

        ' Example: project id 42 has two digits, so four zeros are added, giving "000042".
        sterre = intProjektId
        For intCounter = 1 To 6 - sterre.Length
            ESRNRII = ESRNRII & "0"
        Next
        ESRNRII = ESRNRII & sterre

        ' The carry starts as "0" and is replaced by one table digit for each character of the
        ' number.
        strESR1 = "0"
        stx = ""

        ' Each step joins the current carry digit with the next character into a number from 0 to
        ' 99 and looks up the new carry in the table. A non-digit character makes CInt throw.
        For ss = 1 To ESRNRII.Length
            ty = CInt(strESR1 + Mid(ESRNRII, ss, 1))
            Select Case ty
                Case 0
                    strESR1 = "0"
                Case 1
                    strESR1 = "9"
                Case 2
                    strESR1 = "4"
                Case 3
                    strESR1 = "6"
                Case 4
                    strESR1 = "8"
                Case 5
                    strESR1 = "2"
                Case 6
                    strESR1 = "7"
                Case 7
                    strESR1 = "1"
                Case 8
                    strESR1 = "3"
                Case 9
                    strESR1 = "5"
                Case 10
                    strESR1 = "9"
                Case 11
                    strESR1 = "4"
                Case 12
                    strESR1 = "6"
                Case 13
                    strESR1 = "8"
                Case 14
                    strESR1 = "2"
                Case 15
                    strESR1 = "7"
                Case 16
                    strESR1 = "1"
                Case 17
                    strESR1 = "3"
                Case 18
                    strESR1 = "5"
                Case 19
                    strESR1 = "0"
                Case 20
                    strESR1 = "4"
                Case 21
                    strESR1 = "6"
                Case 22
                    strESR1 = "8"
                Case 23
                    strESR1 = "2"
                Case 24
                    strESR1 = "7"
                Case 25
                    strESR1 = "1"
                Case 26
                    strESR1 = "3"
                Case 27
                    strESR1 = "5"
                Case 28
                    strESR1 = "0"
                Case 29
                    strESR1 = "9"
                Case 30
                    strESR1 = "6"
                Case 31
                    strESR1 = "8"
                Case 32
                    strESR1 = "2"
                Case 33
                    strESR1 = "7"
                Case 34
                    strESR1 = "1"
                Case 35
                    strESR1 = "3"
                Case 36
                    strESR1 = "5"
                Case 37
                    strESR1 = "0"
                Case 38
                    strESR1 = "9"
                Case 39
                    strESR1 = "4"
                Case 40
                    strESR1 = "8"
                Case 41
                    strESR1 = "2"
                Case 42
                    strESR1 = "7"
                Case 43
                    strESR1 = "1"
                Case 44
                    strESR1 = "3"
                Case 45
                    strESR1 = "5"
                Case 46
                    strESR1 = "0"
                Case 47
                    strESR1 = "9"
                Case 48
                    strESR1 = "4"
                Case 49
                    strESR1 = "6"
                Case 50
                    strESR1 = "2"
                Case 51
                    strESR1 = "7"
                Case 52
                    strESR1 = "1"
                Case 53
                    strESR1 = "3"
                Case 54
                    strESR1 = "5"
                Case 55
                    strESR1 = "0"
                Case 56
                    strESR1 = "9"
                Case 57
                    strESR1 = "4"
                Case 58
                    strESR1 = "6"
                Case 59
                    strESR1 = "8"
                Case 60
                    strESR1 = "7"
                Case 61
                    strESR1 = "1"
                Case 62
                    strESR1 = "3"
                Case 63
                    strESR1 = "5"
                Case 64
                    strESR1 = "0"
                Case 65
                    strESR1 = "9"
                Case 66
                    strESR1 = "4"
                Case 67
                    strESR1 = "6"
                Case 68
                    strESR1 = "8"
                Case 69
                    strESR1 = "2"
                Case 70
                    strESR1 = "1"
                Case 71
                    strESR1 = "3"
                Case 72
                    strESR1 = "5"
                Case 73
                    strESR1 = "0"
                Case 74
                    strESR1 = "9"
                Case 75
                    strESR1 = "4"
                Case 76
                    strESR1 = "6"
                Case 77
                    strESR1 = "8"
                Case 78
                    strESR1 = "2"
                Case 79
                    strESR1 = "7"
                Case 80
                    strESR1 = "3"
                Case 81
                    strESR1 = "5"
                Case 82
                    strESR1 = "0"
                Case 83
                    strESR1 = "9"
                Case 84
                    strESR1 = "4"
                Case 85
                    strESR1 = "6"
                Case 86
                    strESR1 = "8"
                Case 87
                    strESR1 = "2"
                Case 88
                    strESR1 = "7"
                Case 89
                    strESR1 = "1"
                Case 90
                    strESR1 = "5"
                Case 91
                    strESR1 = "0"
                Case 92
                    strESR1 = "9"
                Case 93
                    strESR1 = "4"
                Case 94
                    strESR1 = "6"
                Case 95
                    strESR1 = "8"
                Case 96
                    strESR1 = "2"
                Case 97
                    strESR1 = "7"
                Case 98
                    strESR1 = "1"
                Case 99
                    strESR1 = "3"
            End Select
        Next
        Dim strESR2 As String
        ' A final carry d becomes the check digit (10 − d) mod 10.
        strESR2 = CInt(strESR1)
        Select Case strESR2
            Case 0
                stx = "0"
            Case 1
                stx = "9"
            Case 2
                stx = "8"
            Case 3
                stx = "7"
            Case 4
                stx = "6"
            Case 5
                stx = "5"
            Case 6
                stx = "4"
            Case 7
                stx = "3"
            Case 8
                stx = "2"
            Case 9
                stx = "1"

        End Select

        ' The check digit is appended last, so the result is always one character longer than the
        ' padded parts.
        ESRNRII = ESRNRII & stx

        LesenESR = ESRNRII
    End Function

    ''' <summary>
    ''' A backslash is appended because the export file name is joined directly onto the folder
    ''' text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrdner.Click
        Dim fbd As New FolderBrowserDialog
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        If fbd.ShowDialog() = DialogResult.OK Then
            ' Example: choosing C:\Export sets the text to "C:\Export\", so the export path
            ' becomes C:\Export\ExportSIEMI.TAF.
            Me.TxtOrdner.Text = fbd.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Text values are written trimmed and in double quotes, while numbers and codes are written
    ''' bare.
    ''' </summary>
    Private Function ToText(ByVal strText As String) As String
        ' Chr(34) is the double quote. Example: "  Bern " becomes "Bern" inside quotes, with the
        ' surrounding spaces removed.
        ToText = Chr(34) & strText.Trim & Chr(34)
    End Function

    ''' <summary>
    ''' This looks up the address of type "R" for the invoice and returns its FAdressenId. A missing
    ''' or non-numeric value gives 0, which the export treats as an address error.
    ''' </summary>
    Private Function FAdressenIdLesen(ByVal intFakNr As Integer) As Integer
        Dim stradr As String
        Dim BAdrId As Integer
        Dim numwert As String

        ' Three lookups are chained: the invoice's address of type "R", then that address's id,
        ' then its FAdressenId detail.
        stradr = AdressenIdLesen(AdressenLesenZuFakNr(intFakNr, "R"))
        numwert = AdressenDetailLesen(stradr, "FAdressenId")

        If IsNumeric(numwert) Then
            ' The numeric text converts implicitly to Integer, and that value becomes AdrId of the
            ' open item in BtnOK.
            BAdrId = numwert
        Else
            BAdrId = 0 'Keine oder nicht linkes Format
        End If

        FAdressenIdLesen = BAdrId

    End Function

    ''' <summary>
    ''' Only NotImplementedException is caught here.
    ''' </summary>
    Private Sub FrmFakturenExportDebiTAF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' A non-empty selection disables the range combos, and BtnOK then exports the selection
    ''' instead of the range.
    ''' </summary>
    Private Sub BtnAuswahl_Click(sender As Object, e As EventArgs) Handles BtnAuswahl.Click
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        ' The selection is cleared before the dialog opens, so a cancelled dialog drops any
        ' earlier selection and the combos are enabled again below.
        strAuswahlFakturen = ""

        Dim aAuftrag As New FrmFakturenUeFakturen
        aAuftrag.TopMost = True
        aAuftrag.strRechnungenGewaehlt = ""
        ' An empty list and bolRechnungen = True are passed in before ShowDialog. The chosen
        ' numbers come back in strRechnungenGewaehlt only when the dialog ends with OK.
        aAuftrag.bolRechnungen = True

        System.Windows.Forms.Cursor.Current = Cursors.Default

        If aAuftrag.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAuswahlFakturen = aAuftrag.strRechnungenGewaehlt
        End If
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its result has been read.
        aAuftrag.Dispose()
    End Sub
    ''' <summary>
    ''' The outermost control of the chain decides the result. A match at a lower level is
    ''' overwritten by whatever its parent returns.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction

        Dim iaction As IFormAction = Nothing
        If TypeOf (ctrl) Is IFormAction Then
            iaction = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then
            ' The recursion keeps going up until a control has no parent, and that control's
            ' result replaces any earlier match. Example: a form inside an MDI parent yields
            ' Nothing when the parent does not implement IFormAction, even if the form itself
            ' does.
            iaction = GetMIDParent(ctrl.Parent)
        End If
        Return iaction
    End Function
End Class
