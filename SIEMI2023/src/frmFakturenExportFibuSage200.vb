' Exports invoices that are not yet marked as booked to a line-based text file for the financial
' accounting, then marks each processed invoice in mRechnung. Load restores the window layout,
' debtor account and target folder from the registry and fills the invoice range through
' PopulateFakNr; Closing writes those settings back. The user picks either a number range or,
' through btnAuswahl, an explicit list kept in strAuswahlFakturen, which btnOK prefers over the
' range. For each invoice btnOK reads the header and the report lines, sums the lines into groups,
' writes one fixed-length record per group and sets BuchungFibu to 1.
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Rapporte

Public Class frmFakturenExportFibuSage200
    ''' <summary>
    ''' Comma-separated invoice numbers returned by the selection dialog. When it is empty, btnOK
    ''' works from the Von/Bis range instead. It is cleared on load and again before each dialog
    ''' opens.
    ''' </summary>
    Dim strAuswahlFakturen As String
    ''' <summary>
    ''' Debtor account text restored from the registry. Load copies it into txtFibuKontoDebi, and
    ''' btnOK reads that text box rather than this field.
    ''' </summary>
    Dim strFibuKontoDebi As String
    ''' <summary>
    ''' Export folder restored from the registry. Load copies it into txtOrdner, which btnOK,
    ''' btnDatei and Closing read instead of this field.
    ''' </summary>
    Dim strOrdnerExport As String
    ''' <summary>
    ''' Selects gross amounts (net plus VAT) instead of net amounts for every amount field btnOK
    ''' writes. btnOK refreshes it from CBSaldosatz, which Load always leaves checked and disabled,
    ''' so exports take the gross path.
    ''' </summary>
    Dim bolSaldosatz As Boolean

    Private Sub frmFakturenExportFibuSage200_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intX As Integer
        Dim intY As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim strSoftware As String
        Dim strPfadReg As String

        ' The lookup starts from gSoftware and gPfadReg. If FuncRegistry finds no Left value under
        ' Banken for SIEMI2023, the VV software name and path are used for the FakturenExport
        ' lookup below.
        strSoftware = gSoftware
        strPfadReg = gPfadReg
        ' Any runtime error from here on jumps to err_Renamed inside the Else branch. A value that
        ' cannot be read therefore resets every setting to its default, including settings that
        ' had already been read.
        On Error GoTo err_Renamed

        If FuncRegistry("CurrentUser", "Banken", "Left", "SIEMI2023") = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "FakturenExport", "Left", strSoftware) = True Then
            Dim FibuReg As RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenExport", True)

            On Error GoTo err_Renamed
            ' GetValue returns Object, and each value is converted implicitly to the typed local.
            ' A value that does not convert raises an error and leads to the defaults. A missing
            ' value comes back as Nothing, which becomes 0, Nothing or False without any error.
            intX = FibuReg.GetValue("Left")
            intY = FibuReg.GetValue("Top")
            intWidth = FibuReg.GetValue("Width")
            intHeight = FibuReg.GetValue("Height")
            intWindowState = FibuReg.GetValue("WindowState")
            strFibuKontoDebi = FibuReg.GetValue("FibuKontoDebi")
            strOrdnerExport = FibuReg.GetValue("OrdnerSage200")
            bolSaldosatz = FibuReg.GetValue("Saldosatz")
            FibuReg.Close()
            FibuReg = Nothing
        Else
' Defaults used when the key is absent or reading fails: normal state, 800 by 600 at the origin,
' debtor account text "0" and the folder from LesenPfadDokumente. btnOK rejects the "0" account
' because it is shorter than four characters.
err_Renamed:
            intX = 0
            intY = 0
            intWidth = 800
            intHeight = 600
            intWindowState = 2
            strFibuKontoDebi = "0"
            strOrdnerExport = LesenPfadDokumente()
            bolSaldosatz = True
        End If

        ' Maps the stored code back to a window state: 0 is maximized, 1 is minimized and 2 is
        ' normal with the stored bounds. Closing writes the same codes, and any other number is
        ' handled like 2.
        Select Case intWindowState
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intX
                Me.Top = intY
                Me.Width = intWidth
                Me.Height = intHeight
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intX
                Me.Top = intY
                Me.Width = intWidth
                Me.Height = intHeight
        End Select

        txtOrdner.Text = strOrdnerExport

        txtFibuKontoDebi.Text = strFibuKontoDebi

        ' The stored Saldosatz value is applied here and then overridden on the next lines. The
        ' box always ends up checked and disabled, so the registry value does not change the
        ' export.
        If bolSaldosatz = True Then
            CBSaldosatz.Checked = True
        Else
            CBSaldosatz.Checked = False
        End If
        CBSaldosatz.Checked = True
        CBSaldosatz.Enabled = False
        ' The form starts in range mode with no explicit selection, and both range combos are then
        ' filled from the database.
        strAuswahlFakturen = ""
        PopulateFakNr()
    End Sub

    Private Sub frmFakturenExportFibuSage200_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The key is opened writable under gPfadReg. Position and size are stored only for the
        ' normal state, so a maximized or minimized window keeps the bounds saved on an earlier
        ' close. The window codes match the Select in Load.
        Dim FibuReg As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)

        If Me.WindowState = FormWindowState.Maximized Then
            FibuReg.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            FibuReg.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            FibuReg.SetValue("WindowState", 2)
            FibuReg.SetValue("Top", Me.Top)
            FibuReg.SetValue("Left", Me.Left)
            FibuReg.SetValue("Width", Me.Width)
            FibuReg.SetValue("Height", Me.Height)
        End If

        If IsNothing(txtOrdner.Text) = False Then
            FibuReg.SetValue("OrdnerSage200", txtOrdner.Text)
        End If
        If IsNothing(txtFibuKontoDebi.Text) = False Then
            FibuReg.SetValue("FibuKontoDebi", txtFibuKontoDebi.Text)
        End If
        ' SetValue stores the Boolean, and Load reads it back through an implicit conversion to
        ' Boolean.
        If CBSaldosatz.Checked = True Then
            FibuReg.SetValue("Saldosatz", True)
        Else
            FibuReg.SetValue("Saldosatz", False)
        End If
        FibuReg.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists the invoice numbers that are still open, in ascending order, into both range combos.
    ''' Open means the invoice belongs to an unlocked project of the current firm, has invoice type
    ''' 1 or 2 and has BuchungFibu 0. btnOK's selection query repeats the firm, lock and booking
    ''' filter but leaves out the type test.
    ''' </summary>
    Private Sub PopulateFakNr()
        cmbVonFakNr.Items.Clear()
        cmbVonFakNr.Text = ""
        cmbBisFakNr.Items.Clear()
        cmbBisFakNr.Text = ""

        Dim strSql As String
        Dim cnLoc As New System.Data.SqlClient.SqlConnection
        Dim cmdLoc As New System.Data.SqlClient.SqlCommand
        Dim drLoc As SqlClient.SqlDataReader

        strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSql = strSql & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSql = strSql & " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
        cmdLoc.Parameters.AddWithValue("@FirmaId", gFirma)
        strSql = strSql & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSql = strSql & " and mRechnung.BuchungFibu = '0' "
        strSql = strSql & " order by FakturenNummer ASC "

        ' The connection is opened before the Try, so a failure to open it is not reported by the
        ' message box below. It is closed only at the end of the method.
        cnLoc.ConnectionString = (myConnectionString)
        cnLoc.Open()
        Try
            cmdLoc.Connection = cnLoc
            cmdLoc.CommandText = strSql
            drLoc = cmdLoc.ExecuteReader()

            While drLoc.Read()
                If drLoc.IsDBNull(0) = False Then
                    ' Each number is added to both combos as text, keeping the ascending order of
                    ' the query.
                    cmbVonFakNr.Items.Add(CStr(drLoc.GetInt32(0)))
                    cmbBisFakNr.Items.Add(CStr(drLoc.GetInt32(0)))
                End If
            End While
            drLoc.Close()
        Catch exc As Exception
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        cmdLoc.Dispose()

        ' Von defaults to the lowest number and Bis to the highest, so the whole open range is
        ' covered. Example: open numbers 1040, 1041 and 1045 give Von 1040 and Bis 1045. With no
        ' rows, both combos get the placeholder "0", which btnOK treats as nothing to transfer
        ' when no explicit list is set.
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
        ' Shows the project belonging to each end of the range, using LesenProjektZuFakturaNr.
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
        cnLoc.Close()
    End Sub

    ''' <summary>
    ''' Only non-blank text is looked up. Clearing the combo leaves the previous project label in
    ''' place.
    ''' </summary>
    Private Sub cmbVonFakNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVonFakNr.SelectionChanged
        If cmbVonFakNr.Text.Trim.Length > 0 Then
            lblVonProjekt.Text = LesenProjektZuFakturaNr(cmbVonFakNr.Text)
        End If
    End Sub

    Private Sub cmbBisFakNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBisFakNr.SelectionChanged
        If cmbBisFakNr.Text.Trim.Length > 0 Then
            lblBisProjekt.Text = LesenProjektZuFakturaNr(cmbBisFakNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Runs the export after validating the input and asking the user to confirm. It collects the
    ''' invoice numbers, then handles one invoice at a time: read the header, group and price the
    ''' report lines, write the booking records and flag the invoice. The StreamWriter and the
    ''' connection stay open across all invoices. Every error path leads to err_Ende or to the outer
    ''' Catch, and both close them.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim PKKlngKontoArt As Integer
        Dim lngLeistungenArray() As Integer
        Dim PKKdatFakturenDatum As Date
        Dim dblRapporteAnzahl As Double
        Dim dblAnsatzBetrag As Double
        Dim dblLeistungenFaktor As Double
        Dim dblRapportMwstProz As Double
        Dim cTotalMwst As Char
        Dim cFakturenArt As Char
        Dim lngMWSTFibuRapportTemp As Integer
        Dim PKKlngFibuKontoDebi As Integer
        Dim lngFakturenId As Integer
        Dim lngVonFakNr As Integer
        Dim lngBisFakNr As Integer
        Dim I As Integer
        Dim intLinie As Integer
        Dim PKKintFakturenNummer As Integer
        Dim strMsg As String
        Dim strDokPfad As String
        Dim FibuDatei As StreamWriter
        ' Encoding.Default is the platform default encoding. On the .NET Framework this is the
        ' system ANSI code page, so the file bytes depend on the machine settings.
        Dim MyEncoder As Encoding = System.Text.Encoding.Default
        Dim PKKbolSammelbuchung As Boolean
        Dim lngLeistungenId As Integer
        Dim lngFibuKontoExport As Integer
        Dim lngFibuKontoAlt As Integer
        Dim lngLeistungenKostenart As Integer
        Dim lngLeistungenKostenstelle As Integer
        Dim lngFirmaNoProjekt As Integer
        Dim PKKdblRechnungBetrag As Double
        Dim PKKstrKundenKurzname As String
        Dim datKontoDatumVon1 As Date
        Dim dblLeistungenFibuKonto As Double
        Dim dblMWSTBewegungRapport As Double
        Dim dblRapporteBetrag As Double
        Dim dblMWSTSumme As Double
        Dim dblTotalSumme As Double
        Dim dblMwstSummeProtokoll As Double
        Dim lngMWSTFibuRapport As Integer
        Dim lngMWSTFibuAlt As Integer
        Dim dblMWSTSatzExklRapport As Double
        Dim dblMWSTSatz2 As Double
        Dim datVonDatumSatz2 As Date
        Dim datBisDatumSatz2 As Date
        Dim strExportCodeRapport As String = ""
        Dim strExportCodeRapportTemp As String = ""
        Dim strfurtherExportCodeRapport As String = ""
        Dim dblKontoTotal As Double
        Dim dblDifferenzMwstSumme As Double
        ' Holds today's date as text through implicit conversion. CDate turns it back into a Date
        ' for the UpdatedDate parameters, using the same current culture.
        Dim strDatum As String = DateTime.Today
        Dim strBuchungstext As String
        Dim PKKdblRechnungBetragFW As Double
        Dim PKKdblMwstB1Betrag As Double
        Dim PKKdblMwstB2Betrag As Double
        Dim PKKdblMwstB3Betrag As Double
        Dim PKKlngWaehrungId As Integer
        Dim PKKlngFibuKontoKredi As Integer
        Dim PKKlngKundeId As Integer
        Dim strFibuProjekt As String
        Dim lngMwstId As Integer
        Dim lngWaehrungId As Integer
        Dim strKomKanton As String
        Dim strRapBuchungstext As String

        RichTextBox1.SelectAll()
        RichTextBox1.Clear()

        ' Copies the checkbox into the field once, so every write below uses one value for the
        ' whole run.
        If CBSaldosatz.Checked = True Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If

        ' The "0" placeholder from PopulateFakNr means there were no open invoices. With no
        ' explicit list either, nothing is exported.
        If cmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim().Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Exit Sub
        End If

        ' The debtor account must have at least four characters after trimming and must convert to
        ' Integer. The implicit conversion throws on text such as "12a4", and the Catch reports
        ' this and stops.
        If txtFibuKontoDebi.Text.Trim.Length < 4 Then
            MsgBox("Bitte Debitorenkonto angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        Try
            PKKlngFibuKontoDebi = txtFibuKontoDebi.Text
        Catch exc As Exception
            PKKlngFibuKontoDebi = 0
            MsgBox("Bitte richtiges Debitorenkonto angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End Try
        ' A folder is required. The export path is then built from this folder text plus
        ' lblDateiName, the same way btnDatei builds it.
        If txtOrdner.Text = "" Or FncText(txtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort wählen!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        'Message Start Transfer
        strDokPfad = txtOrdner.Text & lblDateiName.Text
        RichTextBox1.Text = "Beginn Transfer" & vbLf & vbLf

        Try
            ' The combo texts are converted implicitly. If either one fails, both fall back to 0,
            ' and in range mode that selects only invoice number 0.
            lngVonFakNr = cmbVonFakNr.Text
            lngBisFakNr = cmbBisFakNr.Text
        Catch exc As Exception
            lngVonFakNr = 0
            lngBisFakNr = 0
        End Try

        If strAuswahlFakturen.Trim.Length > 0 Then
            strMsg = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Sage 200 übergeben?"
        Else
            strMsg = "Wollen Sie die Fakturen " & lngVonFakNr & " bis " & lngBisFakNr & " an Sage 200 Finanzbuchhaltung übergeben?"
        End If

        If MsgBox(strMsg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Cursor.Current = System.Windows.Forms.Cursors.AppStarting

            Dim cn As New System.Data.SqlClient.SqlConnection
            Try
                ' For an existing file, Yes appends to it. On No the user is asked whether to
                ' overwrite, and a second No ends the method before anything is written. A file
                ' that does not exist is created fresh.
                If File.Exists(strDokPfad) = True Then
                    strMsg = "Wollen Sie die Fakturen der vorhandenen Exportdatei für Sage200 '" & strDokPfad & "' anhägen?"
                    If MsgBox(strMsg, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                        strMsg = "Wollen Sie die vorhandene Exportdatei für Sage200 '" & strDokPfad & "' überschreiben?"
                        If MsgBox(strMsg, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                        FibuDatei = New StreamWriter(strDokPfad, False, MyEncoder)
                    Else
                        FibuDatei = New StreamWriter(strDokPfad, True, MyEncoder)
                    End If
                Else
                    FibuDatei = New StreamWriter(strDokPfad, False, MyEncoder)
                End If

                Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                Dim cmd As New System.Data.SqlClient.SqlCommand
                Dim dr, drSteuern, drKopf As SqlClient.SqlDataReader
                Dim strSql As String

                ' Selects the candidate numbers again with the firm, lock and not-yet-booked
                ' filter. It is restricted either to the explicit list inside IN ( ... ) or to the
                ' Von/Bis range. Because the list is placed straight into the SQL,
                ' strAuswahlFakturen has to be a comma-separated list of numbers.
                strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
                strSql = strSql & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                strSql = strSql & " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
                cmd.Parameters.AddWithValue("@FirmaId", gFirma)
                strSql = strSql & " and mRechnung.BuchungFibu = '0' "
                If strAuswahlFakturen.Trim.Length > 0 Then
                    strSql = strSql & " and (mRechnung.FakturenNummer in (" & strAuswahlFakturen & ")) "
                Else
                    strSql = strSql & " and (mRechnung.FakturenNummer >= @VonFakNr and mRechnung.FakturenNummer <=@BisFakNr) "
                    cmd.Parameters.AddWithValue("@VonFakNr", lngVonFakNr)
                    cmd.Parameters.AddWithValue("@BisFakNr", lngBisFakNr)
                End If
                strSql = strSql & " order by FakturenNummer ASC "

                cn.ConnectionString = (myConnectionString)
                cn.Open()
                Try
                    cmd.Connection = cn
                    cmd.CommandText = strSql
                    dr = cmd.ExecuteReader()

                    ' The array always holds one spare slot past the last number. It starts with
                    ' one element and grows by one after each stored number, so intLinie equals
                    ' the count of collected numbers. Example: three rows give intLinie 3 and an
                    ' array of four elements.
                    intLinie = 0
                    ReDim Preserve lngLeistungenArray(intLinie)
                    While dr.Read()
                        If dr.IsDBNull(0) = False Then
                            lngLeistungenArray(intLinie) = dr.GetInt32(0)
                            intLinie = intLinie + 1
                            ReDim Preserve lngLeistungenArray(intLinie)
                        End If
                        ' The run aborts as soon as more than 1000 numbers are collected. It jumps
                        ' to err_Ende before any invoice is exported or flagged.
                        If intLinie > 1000 Then
                            MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                            dr.Close()
                            cn.Close()
                            GoTo err_Ende
                        End If
                    End While
                    dr.Close()
                    cmd.Dispose()
                Catch exc As Exception
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                    GoTo err_Ende
                End Try

                ' Each invoice is handled on its own: it is exported and flagged before the next
                ' one starts, so earlier invoices stay flagged if a later one fails. Only the
                ' amount, the customer text, the MWSTBerechnen value and the single-booking flag
                ' are reset here. Other header values keep what the previous invoice set whenever
                ' a column is null.
                For I = 0 To intLinie - 1
                    PKKintFakturenNummer = lngLeistungenArray(I)

                    RichTextBox1.Text += "Start Faktura-Nr. " & PKKintFakturenNummer & vbLf

                    PKKdblRechnungBetrag = 0
                    PKKstrKundenKurzname = ""
                    lngFirmaNoProjekt = 0
                    strBuchungstext = CStr(False)
                    ' Stays True until the detail loop meets a second group. From then on, every
                    ' record of this invoice carries the collective-booking marker and the key
                    ' lines.
                    PKKbolSammelbuchung = True

                    ' Reads the invoice header, restricted to types 1 and 2. A number selected
                    ' above with any other type returns no row, so its amount stays 0. It then
                    ' takes the zero-amount branch and is flagged without any record being
                    ' written.
                    strSql = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " _
                    & " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3," _
                    & " mRechnung.WaehrungId, dBank.BankCode,mProjekte.ProjekteCode, mProjekte.ProjekteNummer," _
                    & " mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, mRechnung.FakturenArt, " _
                    & "mProjekte.FibuKonto From mRechnung " _
                    & "left outer join dBank on mRechnung.Bankid = dBank.BankId " _
                    & "INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId where " _
                    & "mRechnung.FakturenNummer = @FakturenNummer and (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt = 2 )"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@FakturenNummer", PKKintFakturenNummer)
                    cmd.Connection = cn
                    cmd.CommandText = strSql
                    ' ExecuteReader runs outside the following Try, so an error here reaches the
                    ' outer Catch rather than the header message. The same holds for the detail
                    ' reader further down.
                    drKopf = cmd.ExecuteReader()

                    Try
                        While drKopf.Read()
                            ' A null invoice date falls back to today. The BankCode column is
                            ' stored in PKKlngFibuKontoKredi.
                            If drKopf.IsDBNull(0) = False Then PKKdatFakturenDatum = drKopf.GetDateTime(0) Else PKKdatFakturenDatum = DateTime.Today
                            If drKopf.IsDBNull(1) = False Then PKKdblRechnungBetrag = drKopf.GetDouble(1)
                            If drKopf.IsDBNull(2) = False Then PKKdblRechnungBetragFW = drKopf.GetDouble(2)
                            If drKopf.IsDBNull(3) = False Then PKKdblMwstB1Betrag = drKopf.GetDouble(3)
                            If drKopf.IsDBNull(4) = False Then PKKdblMwstB2Betrag = drKopf.GetDouble(4)
                            If drKopf.IsDBNull(5) = False Then PKKdblMwstB3Betrag = drKopf.GetDouble(5)
                            If drKopf.IsDBNull(6) = False Then PKKlngWaehrungId = drKopf.GetInt32(6)
                            If drKopf.IsDBNull(7) = False Then PKKlngFibuKontoKredi = drKopf.GetInt32(7)
                            ' The customer text is the project code cut to 30 characters. When
                            ' both the code and the project number are non-blank, the number is
                            ' appended in parentheses, so the result can be longer than 30.
                            ' Example: code "ABC" and number "23-017" give "ABC(23-017)".
                            If drKopf.IsDBNull(8) = False Then
                                PKKstrKundenKurzname = drKopf.GetString(8)
                                If PKKstrKundenKurzname.Trim.Length > 30 Then
                                    PKKstrKundenKurzname = Mid(PKKstrKundenKurzname, 1, 30)
                                End If
                            End If
                            If drKopf.IsDBNull(9) = False Then
                                If PKKstrKundenKurzname.Trim.Length > 0 Then
                                    If drKopf.GetString(9).Trim.Length > 0 Then
                                        PKKstrKundenKurzname = PKKstrKundenKurzname & "(" & drKopf.GetString(9) & ")"
                                    End If
                                End If
                            End If
                            If PKKstrKundenKurzname.Trim.Length = 0 Then PKKstrKundenKurzname = "Projekt nicht gefunden!"
                            ' The MWSTBerechnen column is read as a string and converted to
                            ' Integer, and a non-numeric value throws into the header Catch.
                            ' Further down, 0 means VAT is derived from the report lines. Any
                            ' other value exports without VAT.
                            If drKopf.IsDBNull(10) = False Then lngFirmaNoProjekt = drKopf.GetString(10)
                            If drKopf.IsDBNull(11) = False Then PKKlngKundeId = drKopf.GetInt32(11)
                            If drKopf.IsDBNull(12) = False Then cFakturenArt = drKopf.GetString(12)
                            If drKopf.IsDBNull(13) = False Then strFibuProjekt = drKopf.GetInt32(13)
                        End While
                        drKopf.Close()
                        cmd.Dispose()
                    Catch exc As Exception
                        MsgBox("Fehler beim Lesen des Rechnungskopfes! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                        GoTo err_Ende
                    End Try

                    ' Invoices with an absolute amount of 0.01 or less are not exported. They are
                    ' still flagged as booked in the Else branch.
                    If Math.Abs(PKKdblRechnungBetrag) > 0.01 Then
                        ' Reads the report lines of the invoice with their service, VAT and
                        ' rate-period data. Ordering by VAT code, then revenue account, then date
                        ' puts the lines of one booking group next to each other. Because period 2
                        ' is a date interval, the date order also keeps rows of the same period
                        ' together. The grouping below relies on this order.
                        strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, " _
                        & "mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, A.MWSTId, " _
                        & "A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, " _
                        & "dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum " _
                        & "FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) " _
                        & "INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) " _
                        & "INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid " _
                        & "Where A.FakturenNummer = @FakturenNummer order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@FakturenNummer", PKKintFakturenNummer)
                        cmd.Connection = cn
                        cmd.CommandText = strSql
                        drSteuern = cmd.ExecuteReader()

                        Try
                            ' Accumulators for the current group: dblRapporteBetrag holds the net
                            ' amount and dblMWSTSumme the VAT. The ...Alt variables and
                            ' PKKlngKontoArt hold the key of the group being summed, where 0 means
                            ' no key yet. dblTotalSumme and dblMwstSummeProtokoll add up the
                            ' groups already written.
                            lngMWSTFibuRapport = 0
                            lngMWSTFibuAlt = 0
                            PKKlngKontoArt = 0
                            lngFibuKontoAlt = 0
                            lngFibuKontoExport = 0
                            lngLeistungenKostenart = 0
                            lngLeistungenKostenstelle = 0
                            lngLeistungenId = 0
                            dblLeistungenFibuKonto = 0
                            dblRapporteBetrag = 0
                            dblMWSTSumme = 0
                            dblTotalSumme = 0
                            dblMwstSummeProtokoll = 0
                            dblKontoTotal = 0
                            ' For each row, the group key is built first from the row's account,
                            ' VAT code and rate period, then compared with the running group. Only
                            ' after that are the row's other fields read and its amount added. A
                            ' row that triggers a break therefore always starts the new group.
                            While drSteuern.Read()
                                If drSteuern.IsDBNull(1) = False Then
                                    lngFibuKontoExport = drSteuern.GetInt32(1)
                                    If lngFibuKontoAlt = 0 Then
                                        lngFibuKontoAlt = lngFibuKontoExport
                                    End If
                                End If
                                ' Missing or unreadable dates fall back to the fixed 1900 date. If
                                ' both period-2 bounds are missing, the interval shrinks to that
                                ' single date. A dated row then gets period 1, while a row whose
                                ' own date is also missing matches exactly and gets period 2.
                                If drSteuern.IsDBNull(13) = False Then
                                    Try
                                        datVonDatumSatz2 = drSteuern.GetDateTime(13)
                                    Catch exc As Exception
                                        datVonDatumSatz2 = "01.01.1900"
                                    End Try
                                Else
                                    datVonDatumSatz2 = "01.01.1900"
                                End If
                                If drSteuern.IsDBNull(14) = False Then
                                    Try
                                        datBisDatumSatz2 = drSteuern.GetDateTime(14)
                                    Catch exc As Exception
                                        datBisDatumSatz2 = "01.01.1900"
                                    End Try
                                Else
                                    datBisDatumSatz2 = "01.01.1900"
                                End If
                                If drSteuern.IsDBNull(18) = False Then
                                    Try
                                        datKontoDatumVon1 = drSteuern.GetDateTime(18)
                                    Catch exc As Exception
                                        datKontoDatumVon1 = "01.01.1900"
                                    End Try
                                Else
                                    datKontoDatumVon1 = "01.01.1900"
                                End If
                                If drSteuern.IsDBNull(10) = False Then lngMWSTFibuRapport = drSteuern.GetInt32(10) Else lngMWSTFibuRapport = 0
                                ' Period 2 applies when the report date lies inside the Satz2
                                ' interval, bounds included; otherwise period 1 applies. Example:
                                ' a report dated on the interval's last day still gets period 2.
                                If datKontoDatumVon1 >= datVonDatumSatz2 And datKontoDatumVon1 <= datBisDatumSatz2 Then
                                    lngMWSTFibuRapportTemp = 2
                                Else
                                    lngMWSTFibuRapportTemp = 1
                                End If

                                ' The first row seeds the group key. The rate period and the VAT
                                ' code take the row's values only while they are still 0, and the
                                ' account was seeded the same way above.
                                If PKKlngKontoArt = 0 Then
                                    PKKlngKontoArt = lngMWSTFibuRapportTemp
                                End If
                                If lngMWSTFibuAlt = 0 Then lngMWSTFibuAlt = lngMWSTFibuRapport

                                ' Any change of account, rate period or VAT code closes the
                                ' running group. The group is written here, before this row's rate
                                ' and export code are read further down. This order matters
                                ' because the record text uses dblRapportMwstProz and
                                ' strExportCodeRapport from the previous group's last row, and its
                                ' revenue account is lngFibuKontoAlt.
                                If lngFibuKontoExport <> lngFibuKontoAlt Or lngMWSTFibuRapportTemp <> PKKlngKontoArt _
                                Or lngMWSTFibuRapport <> lngMWSTFibuAlt Then

                                    PKKbolSammelbuchung = False

                                    ' Rounds to 0.05: multiply by 20, round to a whole number,
                                    ' divide by 20, then round to two decimals to remove binary
                                    ' residue. Math.Round rounds halves to even. Example: 123.47
                                    ' gives 2469.4, then 2469, then 123.45; 123.48 gives 2469.6,
                                    ' then 2470, then 123.50. A group whose net amount is exactly
                                    ' 0 is not written, and its VAT is dropped with it.
                                    If Math.Abs(dblRapporteBetrag) > 0 Then
                                        dblRapporteBetrag = Math.Round(dblRapporteBetrag * 20) / 20
                                        dblMWSTSumme = Math.Round(dblMWSTSumme * 20) / 20
                                        dblRapporteBetrag = Math.Round(dblRapporteBetrag, 2)
                                        dblMWSTSumme = Math.Round(dblMWSTSumme, 2)

                                        ' Type 2 invoices are negated. They therefore fall into
                                        ' the Else branch below, where the booking account and the
                                        ' counter account swap places.
                                        If cFakturenArt = "2" Then
                                            dblRapporteBetrag = -dblRapporteBetrag
                                            dblMWSTSumme = -dblMWSTSumme
                                        End If

                                        ' Running totals of the groups written so far. The final
                                        ' step after the loop uses them to absorb the rounding
                                        ' difference against the invoice amount.
                                        dblTotalSumme = dblTotalSumme + dblRapporteBetrag
                                        dblMwstSummeProtokoll = dblMwstSummeProtokoll + dblMWSTSumme
                                        dblKontoTotal = dblKontoTotal + dblRapporteBetrag + dblMWSTSumme

                                        If lngLeistungenKostenstelle > 0 Then
                                            strKomKanton = CStr(lngLeistungenKostenstelle)
                                        End If
                                        If lngLeistungenKostenart > 0 Then
                                            strKomKanton = CStr(lngLeistungenKostenart)
                                        End If

                                        ' For a positive amount, the debtor account is the booking
                                        ' account and the group's revenue account is the counter
                                        ' account. Every record has 26 lines with one field per
                                        ' line, in both branches and in both Saldosatz modes. The
                                        ' file has no other separators, so adding or dropping a
                                        ' line shifts every later field.
                                        If dblRapporteBetrag > 0 Then
                                            FibuDatei.WriteLine("0") 'Buchungstyp

                                            FibuDatei.WriteLine(CStr(PKKintFakturenNummer)) 'Belegnummer

                                            FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Datum der Buchung

                                            FibuDatei.WriteLine(CStr(PKKlngFibuKontoDebi)) 'Kontonummer (Debitorenkonto in der Fibu)

                                            FibuDatei.WriteLine(PKKstrKundenKurzname) 'Buchungstext Kunde

                                            FibuDatei.WriteLine("CHF") 'Basiswährung

                                            FibuDatei.WriteLine("1") 'Basiswährungskurs

                                            If bolSaldosatz = True Then
                                                ' CStr formats the Double with the current culture,
                                                ' so the decimal separator in the file follows the
                                                ' machine's regional settings.
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag Basiswährung im Sollkonto
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag Basiswährung im Sollkonto
                                            End If

                                            FibuDatei.WriteLine("") 'Anzeigewährung

                                            FibuDatei.WriteLine(CStr(lngFibuKontoAlt)) 'Gegenkonto (Konto indem verbucht werden soll)

                                            If PKKbolSammelbuchung = True Then
                                                FibuDatei.WriteLine("")
                                            Else
                                                FibuDatei.WriteLine("Sammelbuchung")
                                            End If

                                            FibuDatei.WriteLine("CHF")

                                            FibuDatei.WriteLine("1")

                                            ' With Saldosatz, the gross amount is written and the
                                            ' text field stays empty. Without it, the net amount
                                            ' is written and the VAT goes into a text built from
                                            ' the export code, customer text, rate and VAT amount,
                                            ' set between {<} and {>} markers.
                                            If bolSaldosatz = True Then
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag in der Anzeigewährung
                                                FibuDatei.WriteLine("") 'Buchungstext
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag in der Anzeigewährung
                                                FibuDatei.WriteLine(strExportCodeRapport & "{<} " & PKKstrKundenKurzname & " - MWST " & dblRapportMwstProz & "%{<} " & dblMWSTSumme & "{<}" & dblRapportMwstProz & "{>}") 'Buchungstext
                                            End If

                                            FibuDatei.WriteLine("CHF")

                                            FibuDatei.WriteLine("1")

                                            If bolSaldosatz = True Then
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                            End If

                                            FibuDatei.WriteLine("") 'Kostenfeld 2 Bezeichnung

                                            FibuDatei.WriteLine("") 'Kostenfeld 2 Nummer

                                            FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Valutadatum

                                            FibuDatei.WriteLine("") 'Kostenfeld 3 Bezeichnung

                                            FibuDatei.WriteLine("") 'Kostenfeld 3 Nummer

                                            ' For a single-group invoice, the last two fields are
                                            ' empty and 0. For several groups they hold S and the
                                            ' id from LesenFakturenID, and that id is the same for
                                            ' every record of the invoice.
                                            If PKKbolSammelbuchung = True Then
                                                FibuDatei.WriteLine("")
                                                FibuDatei.WriteLine("0")
                                            Else
                                                FibuDatei.WriteLine("S")
                                                lngFakturenId = LesenFakturenID(PKKintFakturenNummer)
                                                FibuDatei.WriteLine(CStr(lngFakturenId)) 'Schlüsselzeile
                                            End If

                                        Else
                                            ' A negative amount (type 2 invoices, or codes that
                                            ' price negatively) has its magnitude written, and the
                                            ' accounts swap: the revenue account comes first and
                                            ' the debtor account becomes the counter account. In
                                            ' this branch the VAT text sits in the ninth field and
                                            ' the fifteenth is empty, the reverse of the positive
                                            ' branch. The marker is H instead of S.
                                            dblRapporteBetrag = Math.Abs(dblRapporteBetrag)
                                            dblMWSTSumme = Math.Abs(dblMWSTSumme)

                                            FibuDatei.WriteLine("0") 'Buchungstyp

                                            FibuDatei.WriteLine(CStr(PKKintFakturenNummer)) 'Belegnummer

                                            FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Datum der Buchung

                                            FibuDatei.WriteLine(CStr(lngFibuKontoAlt)) 'Kontonummer

                                            FibuDatei.WriteLine(PKKstrKundenKurzname) 'Buchungstext Kunde

                                            FibuDatei.WriteLine("CHF") 'Basiswährung

                                            FibuDatei.WriteLine("1") 'Basiswährungskurs

                                            If bolSaldosatz = True Then
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag Basiswährung im Sollkonto
                                                FibuDatei.WriteLine("") 'Anzeigewährung
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag Basiswährung im Sollkonto
                                                FibuDatei.WriteLine(strExportCodeRapport & "{<} " & PKKstrKundenKurzname & " - MWST " & dblRapportMwstProz & "%{<} " & dblMWSTSumme & "{<}" & dblRapportMwstProz & "{>}") 'Buchungstext
                                            End If

                                            FibuDatei.WriteLine(CStr(PKKlngFibuKontoDebi)) 'Gegenkonto (Konto indem verbucht werden soll)

                                            If PKKbolSammelbuchung = True Then
                                                FibuDatei.WriteLine("")
                                            Else
                                                FibuDatei.WriteLine("Sammelbuchung")
                                            End If

                                            FibuDatei.WriteLine("CHF")

                                            FibuDatei.WriteLine("1")

                                            If bolSaldosatz = True Then
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag in der Anzeigewährung
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag in der Anzeigewährung
                                            End If

                                            FibuDatei.WriteLine("")

                                            FibuDatei.WriteLine("CHF")

                                            FibuDatei.WriteLine("1")

                                            If bolSaldosatz = True Then
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                            Else
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                                FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                            End If

                                            FibuDatei.WriteLine("") 'Kostenfeld 2 Bezeichnung

                                            FibuDatei.WriteLine("") 'Kostenfeld 2 Nummer

                                            FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Valutadatum

                                            FibuDatei.WriteLine("") 'Kostenfeld 3 Bezeichnung

                                            FibuDatei.WriteLine("") 'Kostenfeld 3 Nummer

                                            If PKKbolSammelbuchung = True Then
                                                FibuDatei.WriteLine("")
                                                FibuDatei.WriteLine("0")
                                            Else
                                                FibuDatei.WriteLine("H")
                                                lngFakturenId = LesenFakturenID(PKKintFakturenNummer)
                                                FibuDatei.WriteLine(CStr(lngFakturenId)) 'Schlüsselzeile
                                            End If
                                        End If
                                    End If
                                    ' Clears the accumulators and takes this row's key as the new
                                    ' group key. This also runs when the closed group had a net
                                    ' amount of 0 and was not written.
                                    dblRapporteBetrag = 0
                                    dblMWSTSumme = 0
                                    lngFibuKontoAlt = lngFibuKontoExport
                                    PKKlngKontoArt = lngMWSTFibuRapportTemp
                                    lngMWSTFibuAlt = lngMWSTFibuRapport
                                End If

                                ' Column 0 is LeistungenCode, read into lngLeistungenId, and it
                                ' selects the pricing rule below.
                                If drSteuern.IsDBNull(0) = False Then lngLeistungenId = drSteuern.GetInt32(0)
                                If drSteuern.IsDBNull(1) = False Then lngFibuKontoExport = drSteuern.GetInt32(1)
                                If drSteuern.IsDBNull(2) = False Then lngLeistungenKostenart = drSteuern.GetInt32(2)
                                If drSteuern.IsDBNull(3) = False Then lngLeistungenKostenstelle = drSteuern.GetInt32(3)
                                If drSteuern.IsDBNull(4) = False Then dblRapporteAnzahl = drSteuern.GetDouble(4)
                                If drSteuern.IsDBNull(5) = False Then dblLeistungenFaktor = drSteuern.GetDouble(5)
                                If drSteuern.IsDBNull(6) = False Then dblAnsatzBetrag = drSteuern.GetDouble(6)
                                If drSteuern.IsDBNull(7) = False Then lngMwstId = drSteuern.GetInt32(7)
                                If drSteuern.IsDBNull(8) = False Then lngWaehrungId = drSteuern.GetInt32(8)
                                If drSteuern.IsDBNull(10) = False Then lngMWSTFibuRapport = drSteuern.GetInt32(10)
                                ' The period-1 rate is kept in dblMWSTSatzExklRapport, and the two
                                ' export codes in the Temp and further variables. This is needed
                                ' because dblRapportMwstProz and strExportCodeRapport are
                                ' overwritten below with the values for the row's period.
                                If drSteuern.IsDBNull(11) = False Then
                                    dblRapportMwstProz = drSteuern.GetDouble(11)
                                    dblMWSTSatzExklRapport = dblRapportMwstProz
                                Else
                                    dblRapportMwstProz = 0
                                    dblMWSTSatzExklRapport = 0
                                End If
                                If drSteuern.IsDBNull(12) = False Then dblMWSTSatz2 = drSteuern.GetDouble(12) Else dblMWSTSatz2 = 0
                                If drSteuern.IsDBNull(13) = False Then
                                    Try
                                        datVonDatumSatz2 = drSteuern.GetDateTime(13)
                                    Catch exc As Exception
                                        datVonDatumSatz2 = "01.01.1900"
                                    End Try
                                End If
                                If drSteuern.IsDBNull(14) = False Then
                                    Try
                                        datBisDatumSatz2 = drSteuern.GetDateTime(14)
                                    Catch exc As Exception
                                        datBisDatumSatz2 = "01.01.1900"
                                    End Try
                                End If
                                If drSteuern.IsDBNull(15) = False Then
                                    strExportCodeRapport = drSteuern.GetString(15)
                                    strExportCodeRapportTemp = strExportCodeRapport
                                Else
                                    strExportCodeRapport = ""
                                    strExportCodeRapportTemp = ""
                                End If
                                If drSteuern.IsDBNull(16) = False Then strfurtherExportCodeRapport = drSteuern.GetString(16) Else strfurtherExportCodeRapport = ""
                                If drSteuern.IsDBNull(17) = False Then cTotalMwst = drSteuern.GetString(17).ToUpper

                                ' The line amount depends on the code range. 100000–399999:
                                ' quantity * factor * rate. 400000–699999: quantity * factor.
                                ' 700000–700199: quantity. 700200–700499: minus quantity.
                                ' 800000–899999: minus quantity * factor. 900000–999999 and any
                                ' other code: zero.
                                Select Case lngLeistungenId
                                    ' Example: code 150000 with quantity 2, factor 1.5 and rate
                                    ' 120 gives 2 * 1.5 * 120 = 360.
                                    Case 100000 To 399999 'Aufwand
                                        dblLeistungenFibuKonto = dblRapporteAnzahl * dblLeistungenFaktor * dblAnsatzBetrag
                                    Case 400000 To 599999 'Aufwand
                                        dblLeistungenFibuKonto = dblRapporteAnzahl * dblLeistungenFaktor
                                    Case 600000 To 699999 'Anlagen
                                        dblLeistungenFibuKonto = dblRapporteAnzahl * dblLeistungenFaktor
                                    Case 700000 To 700199 'Stundenentschädigung
                                        dblLeistungenFibuKonto = dblRapporteAnzahl
                                    Case 700200 To 700499 'Unkostenspesen, Essensspesen, Pauschalspesen
                                        dblLeistungenFibuKonto = -dblRapporteAnzahl
                                    Case 800000 To 899999 'Ertrag
                                        dblLeistungenFibuKonto = -dblRapporteAnzahl * dblLeistungenFaktor
                                    Case 900000 To 999999 'Statistik
                                        dblLeistungenFibuKonto = 0
                                    Case Else
                                        dblLeistungenFibuKonto = 0
                                End Select

                                ' lngFirmaNoProjekt holds MWSTBerechnen; it is also 0 when that
                                ' column was null, because of the per-invoice reset. A value of 0
                                ' derives VAT using the rate and export code of the row's period.
                                ' Any other value books the net amount only, with export code 4
                                ' and rate 0.
                                If lngFirmaNoProjekt = "0" Then
                                    If lngMWSTFibuRapportTemp = 2 Then
                                        dblRapportMwstProz = dblMWSTSatz2
                                        strExportCodeRapport = strfurtherExportCodeRapport
                                    Else
                                        dblRapportMwstProz = dblMWSTSatzExklRapport
                                        strExportCodeRapport = strExportCodeRapportTemp
                                    End If
                                    ' InklExkl "I" means the line amount already contains VAT,
                                    ' which is extracted. Example: 108.10 at 8.1 gives 108.10 *
                                    ' 8.1 / 108.1 = 8.10 VAT and 100.00 net. Otherwise VAT is
                                    ' added on top, so 100.00 at 8.1 gives 8.10. cTotalMwst keeps
                                    ' its previous value when the column is null.
                                    If cTotalMwst = "I" Then
                                        dblMWSTBewegungRapport = dblLeistungenFibuKonto * dblRapportMwstProz / (100 + dblRapportMwstProz)
                                        dblLeistungenFibuKonto = dblLeistungenFibuKonto - dblMWSTBewegungRapport
                                    Else
                                        dblMWSTBewegungRapport = dblLeistungenFibuKonto * dblRapportMwstProz / 100
                                    End If
                                Else
                                    strExportCodeRapport = "4"
                                    dblRapportMwstProz = 0
                                    dblMWSTBewegungRapport = 0
                                End If

                                dblRapporteBetrag = dblRapporteBetrag + dblLeistungenFibuKonto
                                dblMWSTSumme = dblMWSTSumme + dblMWSTBewegungRapport

                            End While
                            drSteuern.Close()
                            cmd.Dispose()

                            ' After the last row, the open group is written the same way as at a
                            ' break. The one addition is that it absorbs the difference between
                            ' the invoice amount and the totals written so far. If this last
                            ' group's net amount is 0, the whole block is skipped and no
                            ' difference is applied.
                            If Math.Abs(dblRapporteBetrag) > 0 Then
                                dblRapporteBetrag = Math.Round(dblRapporteBetrag * 20) / 20
                                dblMWSTSumme = Math.Round(dblMWSTSumme * 20) / 20
                                dblRapporteBetrag = Math.Round(dblRapporteBetrag, 2)
                                dblMWSTSumme = Math.Round(dblMWSTSumme, 2)

                                If cFakturenArt = "2" Then
                                    dblRapporteBetrag = -dblRapporteBetrag
                                    dblMWSTSumme = -dblMWSTSumme
                                End If

                                dblTotalSumme = dblTotalSumme + dblRapporteBetrag
                                dblMwstSummeProtokoll = dblMwstSummeProtokoll + dblMWSTSumme

                                'Faktura umrechnen Rapporte können in  2 Positionen gerechnet sein: als MWST in Netto erfasst und als Umsatz bei der MWST berücksichtigt.
                                dblDifferenzMwstSumme = (PKKdblRechnungBetrag - dblTotalSumme - dblMwstSummeProtokoll)
                                dblRapporteBetrag = dblRapporteBetrag + dblDifferenzMwstSumme
                                dblKontoTotal = dblKontoTotal + dblRapporteBetrag + dblMWSTSumme

                                strRapBuchungstext = CStr(lngFibuKontoExport)

                                If lngLeistungenKostenstelle > 0 Then
                                    strKomKanton = CStr(lngLeistungenKostenstelle)
                                End If

                                ' Uses the same 26-line layout and account placement as the group
                                ' records inside the loop. lngFibuKontoAlt is the revenue account
                                ' of this last group.
                                If dblRapporteBetrag > 0 Then
                                    FibuDatei.WriteLine("0") 'Buchungstyp

                                    FibuDatei.WriteLine(CStr(PKKintFakturenNummer)) 'Belegnummer

                                    FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Datum der Buchung

                                    FibuDatei.WriteLine(CStr(PKKlngFibuKontoDebi)) 'Kontonummer (Debitorenkonto in der Fibu)

                                    FibuDatei.WriteLine(PKKstrKundenKurzname) 'Buchungstext Kunde

                                    FibuDatei.WriteLine("CHF") 'Basiswährung

                                    FibuDatei.WriteLine("1") 'Basiswährungskurs

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag Basiswährung im Sollkonto
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag Basiswährung im Sollkonto
                                    End If

                                    FibuDatei.WriteLine("") 'Anzeigewährung

                                    FibuDatei.WriteLine(CStr(lngFibuKontoAlt)) 'Gegenkonto (Konto indem verbucht werden soll)

                                    If PKKbolSammelbuchung = True Then
                                        FibuDatei.WriteLine("")
                                    Else
                                        FibuDatei.WriteLine("Sammelbuchung")
                                    End If

                                    FibuDatei.WriteLine("CHF")

                                    FibuDatei.WriteLine("1")

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag in der Anzeigewährung
                                        FibuDatei.WriteLine("") 'Buchungstext
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag in der Anzeigewährung
                                        FibuDatei.WriteLine(strExportCodeRapport & "{<} " & PKKstrKundenKurzname & " - MWST " & dblRapportMwstProz & "%{<} " & dblMWSTSumme & "{<}" & dblRapportMwstProz & "{>}") 'Buchungstext
                                    End If

                                    FibuDatei.WriteLine("CHF")

                                    FibuDatei.WriteLine("1")

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                    End If

                                    FibuDatei.WriteLine("") 'Kostenfeld 2 Bezeichnung

                                    FibuDatei.WriteLine("") 'Kostenfeld 2 Nummer

                                    FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Valutadatum

                                    FibuDatei.WriteLine("") 'Kostenfeld 3 Bezeichnung

                                    FibuDatei.WriteLine("") 'Kostenfeld 3 Nummer

                                    If PKKbolSammelbuchung = True Then
                                        FibuDatei.WriteLine("")
                                        FibuDatei.WriteLine("0")
                                    Else
                                        FibuDatei.WriteLine("S")
                                        lngFakturenId = LesenFakturenID(PKKintFakturenNummer)
                                        FibuDatei.WriteLine(CStr(lngFakturenId)) 'Schlüsselzeile
                                    End If

                                Else
                                    dblRapporteBetrag = Math.Abs(dblRapporteBetrag)
                                    dblMWSTSumme = Math.Abs(dblMWSTSumme)

                                    FibuDatei.WriteLine("0") 'Buchungstyp

                                    FibuDatei.WriteLine(CStr(PKKintFakturenNummer)) 'Belegnummer

                                    FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Datum der Buchung

                                    FibuDatei.WriteLine(CStr(lngFibuKontoAlt)) 'Kontonummer

                                    FibuDatei.WriteLine(PKKstrKundenKurzname) 'Buchungstext Kunde

                                    FibuDatei.WriteLine("CHF") 'Basiswährung

                                    FibuDatei.WriteLine("1") 'Basiswährungskurs

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag Basiswährung im Sollkonto
                                        FibuDatei.WriteLine("") 'Anzeigewährung
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag Basiswährung im Sollkonto
                                        FibuDatei.WriteLine(strExportCodeRapport & "{<} " & PKKstrKundenKurzname & " - MWST " & dblRapportMwstProz & "%{<} " & dblMWSTSumme & "{<}" & dblRapportMwstProz & "{>}") 'Buchungstext
                                    End If

                                    FibuDatei.WriteLine(CStr(PKKlngFibuKontoDebi)) 'Gegenkonto (Konto indem verbucht werden soll)

                                    If PKKbolSammelbuchung = True Then
                                        FibuDatei.WriteLine("")
                                    Else
                                        FibuDatei.WriteLine("Sammelbuchung")
                                    End If

                                    FibuDatei.WriteLine("CHF")

                                    FibuDatei.WriteLine("1")

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Betrag in der Anzeigewährung
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Betrag in der Anzeigewährung
                                    End If

                                    FibuDatei.WriteLine("")

                                    FibuDatei.WriteLine("CHF")

                                    FibuDatei.WriteLine("1")

                                    If bolSaldosatz = True Then
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag + dblMWSTSumme)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                    Else
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld1 zur Bestätigung des Buchungsbetrages
                                        FibuDatei.WriteLine(CStr(dblRapporteBetrag)) 'Total im Kontrollfeld2 zur Bestätigung des Buchungsbetrages
                                    End If

                                    FibuDatei.WriteLine("") 'Kostenfeld 2 Bezeichnung

                                    FibuDatei.WriteLine("") 'Kostenfeld 2 Nummer

                                    FibuDatei.WriteLine(DatumInJJJJMMTT(PKKdatFakturenDatum)) 'Valutadatum

                                    FibuDatei.WriteLine("") 'Kostenfeld 3 Bezeichnung

                                    FibuDatei.WriteLine("") 'Kostenfeld 3 Nummer

                                    If PKKbolSammelbuchung = True Then
                                        FibuDatei.WriteLine("")
                                        FibuDatei.WriteLine("0")
                                    Else
                                        FibuDatei.WriteLine("H")
                                        lngFakturenId = LesenFakturenID(PKKintFakturenNummer)
                                        FibuDatei.WriteLine(CStr(lngFakturenId)) 'Schlüsselzeile
                                    End If
                                End If
                            End If

                            ' Marks the invoice as booked, with the current user and today's date,
                            ' so that PopulateFakNr and the selection query skip it next time.
                            ' This invoice's records are already in the file at this point, so a
                            ' failing update leaves them there while its flag stays 0.
                            strSql = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@UpdatedBy", gUserId)
                            cmd.Parameters.AddWithValue("@UpdatedDate", CDate(strDatum))
                            cmd.Parameters.AddWithValue("@FakturenNummer", PKKintFakturenNummer)

                            Try
                                cmd.Connection = cn
                                cmd.CommandText = strSql
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                            Catch exc As Exception
                                MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo err_Ende
                            End Try
                            RichTextBox1.Text += "...OK" & vbLf
                        Catch exc As Exception
                            MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo err_Ende
                        End Try

                    Else

                        ' Zero-amount invoices are flagged just like exported ones, so they leave
                        ' the open list without any record in the file.
                        strSql = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@UpdatedBy", gUserId)
                        cmd.Parameters.AddWithValue("@UpdatedDate", CDate(strDatum))
                        cmd.Parameters.AddWithValue("@FakturenNummer", PKKintFakturenNummer)

                        Try
                            cmd.Connection = cn
                            cmd.CommandText = strSql
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                        Catch exc As Exception
                            MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo err_Ende
                        End Try

                        RichTextBox1.Text += "......Betrag Null, nicht transferiert " & PKKintFakturenNummer & vbLf

                    End If

                Next I

                ' On success the connection and the file are closed, and the method returns before
                ' the shared error label.
                RichTextBox1.Text += vbLf & "Transfer abgeschlossen" & vbLf

                cn.Close()

                intLinie = RichTextBox1.MaxLength
                RichTextBox1.Select(intLinie - 1, 1)

                FibuDatei.Close()

                Exit Sub

' Reached on a read error, on the 1000-invoice limit, or on a failed flag update. The file and the
' connection are closed, keeping whatever was written before the error.
err_Ende:
                RichTextBox1.Text += "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                FibuDatei.Close()
                cn.Close()

            Catch exc As Exception
                ' Catches failures outside the inner handlers, such as creating the StreamWriter
                ' or opening the connection. FibuDatei may still be Nothing at this point, which
                ' is why it is checked before closing.
                MsgBox("Fehler beim Export in Sage 200! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                If FibuDatei IsNot Nothing Then FibuDatei.Close()
                cn.Close()
                RichTextBox1.Text += vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
            End Try
            ' Runs only after err_Ende or the outer Catch, because the success path has already
            ' returned at Exit Sub.
            RichTextBox1.Text += vbLf & "Transfer abgeschlossen" & vbLf

            intLinie = RichTextBox1.MaxLength
            RichTextBox1.Select(intLinie - 1, 1)

        End If
    End Sub

    ''' <summary>
    ''' When the Von combo loses focus, blank text with items present, or text that matches no item,
    ''' is reported and reset to the first item, and focus returns. A valid choice has its text set
    ''' to the item's DisplayText. With no items, the text is left as it is.
    ''' </summary>
    Private Sub cmbVonFakNr_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVonFakNr.Leave
        If cmbVonFakNr.Text = "" Then
            If cmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                cmbVonFakNr.SelectedIndex = 0
                cmbVonFakNr.Focus()
                Exit Sub
            End If
        Else
            If cmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If cmbVonFakNr.Items.Count > 0 Then
                    cmbVonFakNr.SelectedIndex = 0
                    cmbVonFakNr.Focus()
                    Exit Sub
                End If
            Else
                cmbVonFakNr.Text = cmbVonFakNr.Items(cmbVonFakNr.SelectedIndex).DisplayText
                cmbVonFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same checks as the Von combo. A reset here also goes to the first item, which is
    ''' the lowest number, not the highest that PopulateFakNr preselects.
    ''' </summary>
    Private Sub cmbBisFakNr_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBisFakNr.Leave
        If cmbBisFakNr.Text = "" Then
            If cmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                cmbBisFakNr.SelectedIndex = 0
                cmbBisFakNr.Focus()
                Exit Sub
            End If
        Else
            If cmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If cmbBisFakNr.Items.Count > 0 Then
                    cmbBisFakNr.SelectedIndex = 0
                    cmbBisFakNr.Focus()
                    Exit Sub
                End If
            Else
                cmbBisFakNr.Text = cmbBisFakNr.Items(cmbBisFakNr.SelectedIndex).DisplayText
                cmbBisFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the debtor field and both combos: all text is selected when editing begins. The
    ''' call is late-bound through the Object sender, which needs Option Strict Off.
    ''' </summary>
    Private Sub cmbVonFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFibuKontoDebi.AfterEnterEditMode, cmbBisFakNr.AfterEnterEditMode, cmbVonFakNr.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Opens the selection dialog modally in invoice mode. strAuswahlFakturen is cleared first, so
    ''' cancelling drops a previous choice and returns to range mode. A non-empty choice disables
    ''' the range combos, because btnOK then uses only the list.
    ''' </summary>
    Private Sub btnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuswahl.Click
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        strAuswahlFakturen = ""
        Dim AuswahlFakturen As New FrmFakturenUeFakturen
        AuswahlFakturen.TopMost = True
        AuswahlFakturen.strRechnungenGewaehlt = ""
        AuswahlFakturen.bolRechnungen = True
        Cursor.Current = System.Windows.Forms.Cursors.Default
        If AuswahlFakturen.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAuswahlFakturen = AuswahlFakturen.strRechnungenGewaehlt
        End If
        If strAuswahlFakturen.Trim.Length > 0 Then
            cmbVonFakNr.Enabled = False
            cmbBisFakNr.Enabled = False
        Else
            cmbVonFakNr.Enabled = True
            cmbBisFakNr.Enabled = True
        End If
        AuswahlFakturen.Dispose()
    End Sub

    Private Sub btnOrdner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdner.Click
        Dim fdlg As New FolderBrowserDialog
        fdlg.RootFolder = Environment.SpecialFolder.Desktop

        If fdlg.ShowDialog = DialogResult.OK Then
            ' The trailing backslash lets btnOK and btnDatei append the file name label directly
            ' to the folder.
            txtOrdner.Text = fdlg.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Opens the current export file by passing the folder plus file name to Process.Start. A
    ''' missing file is only reported.
    ''' </summary>
    Private Sub btnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatei.Click
        Dim strDokPfad As String
        strDokPfad = txtOrdner.Text & lblDateiName.Text
        If File.Exists(strDokPfad) = True Then
            System.Diagnostics.Process.Start(strDokPfad)
        Else
            MsgBox("Datei " & strDokPfad & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If

    End Sub

End Class
