' Imports payment notifications from a camt.054 XML file, which may arrive inside a ZIP, for the
' bank chosen in the combo box. Each transaction detail's creditor reference is matched to an
' invoice, and the payment is either previewed or booked as a row in mRechnung; a text log is
' written and opened at the end. Load restores the options and the folder from the registry and
' fills the bank list through PopulateBanken, and FormClosing saves them again. BtnOK_Click does
' the import: it reads the bank header data, unpacks a ZIP through DateienEntpacken (which checks
' entry paths with PfadInnerhalb), parses GrpHdr, Ntry and TxDtls, and takes each payment's text
' from BankTransactionCode. At the end of a booking run that was not cancelled, the payment file
' is renamed.
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Math
Imports branevo.SIEMI2023.Common
Imports System.Xml
Imports Dart.PowerTCP.Zip


Public Class FrmFakturenZahlungenESR

    ''' <summary>
    ''' Display text of the bank row whose BankFlag is "1", as built by PopulateBanken. It is empty
    ''' when no row is flagged. PopulateBanken resets it before each fill and copies it into the
    ''' combo text as the preselected bank.
    ''' </summary>
    Private strBankDefault As String

    ''' <summary>
    ''' Closing raises FormClosing, which saves the options, and FormClosed, which notifies the MDI
    ''' container.
    ''' </summary>
    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the preview and date-sort check boxes and the payment folder from the registry.
    ''' Without stored values it uses preview on, sorting off and the documents folder. It then
    ''' colours the form and fills the bank list.
    ''' </summary>
    Private Sub FrmFakturenZahlungenESR_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim rkb As RegistryKey
        ' Defaults used when no registry values exist: preview checked (1) and sorting by invoice
        ' number rather than by date (0).
        Dim intEintragText As Integer = 1
        Dim intEintragSort As Integer = 0
        Dim strSoftware As String = gSoftware
        Dim strRegPfad As String = gPfadReg

        ' Any error from here on jumps to L0 and applies the defaults. This includes a failing
        ' registry read or a value that CInt cannot convert, so a damaged registry entry does not
        ' stop the form from loading.
        On Error GoTo L0

        ' When FuncRegistry returns False for the SIEMI2023 name, the lookup below switches to the
        ' gSoftwareVV name and the gPfadRegVV path.
        If Not FuncRegistry("CurrentUser", "FaktruenZahlungenESR", "Vorschau", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strRegPfad = gPfadRegVV
        End If

        ' gstrHauptPfad is shared across the form. It is the fallback folder here, in FormClosing
        ' and in BtnDatei_Click, and it is the base of the Temp folder used by BtnOK_Click.
        gstrHauptPfad = LesenPfadDokumente()

        If FuncRegistry("CurrentUser", "FaktruenZahlungenESR", "Vorschau", strSoftware) Then
            rkb = Registry.CurrentUser.OpenSubKey(strRegPfad + "FaktruenZahlungenESR", True)

            On Error GoTo L0
            ' Vorschau and SortierungDatum hold 1 or 0, as written by FormClosing. Any other
            ' number leaves the matching check box unchecked below, because only 1 checks it.
            intEintragText = CInt(rkb.GetValue("Vorschau"))
            intEintragSort = CInt(rkb.GetValue("SortierungDatum"))

            TxtVerzeichnis.Text = CStr(rkb.GetValue("PfadDatei"))
            rkb = Nothing
        Else
' L0 is reached through the Else when the key is missing, and also by the error jump from inside
' the If branch, so these defaults cover both cases.
L0:
            intEintragText = 1
            intEintragSort = 0
            TxtVerzeichnis.Text = gstrHauptPfad
        End If

        ' The four entries of myArrColorBackColor are passed as alpha, red, green and blue, in the
        ' order Color.FromArgb expects them.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        If intEintragText = 1 Then
            CbVorschau.Checked = True
        Else
            CbVorschau.Checked = False
        End If

        If intEintragSort = 1 Then
            CbSortDat.Checked = True
        Else
            CbSortDat.Checked = False
        End If

        ' Filled last, so the bank combo and its default selection are ready before the user can
        ' press OK.
        PopulateBanken()

    End Sub

    ''' <summary>
    ''' Saves both check boxes as 1 or 0 and the folder text, so the next Load restores them. The
    ''' key is opened with write access, which SetValue requires.
    ''' </summary>
    Private Sub FrmFakturenZahlungenESR_FormClosing(sender As Object, e As EventArgs) Handles Me.FormClosing

        Dim rkb As RegistryKey

        rkb = Registry.CurrentUser.OpenSubKey(gPfadReg + "FaktruenZahlungenESR", True)

        If CbVorschau.Checked = True Then
            rkb.SetValue("Vorschau", 1)
        Else
            rkb.SetValue("Vorschau", 0)
        End If

        If CbSortDat.Checked = True Then
            rkb.SetValue("SortierungDatum", 1)
        Else
            rkb.SetValue("SortierungDatum", 0)
        End If

        ' Only a folder that exists at closing time is stored. A typed or deleted path is replaced
        ' by gstrHauptPfad.
        If Directory.Exists(TxtVerzeichnis.Text) Then
            rkb.SetValue("PfadDatei", TxtVerzeichnis.Text)
        Else
            rkb.SetValue("PfadDatei", gstrHauptPfad)
        End If

    End Sub

    ''' <summary>
    ''' Fills CmbBanken from dBank for the firm gFirma. Each item is BankCode, two spaces,
    ''' BankNummer, two spaces, Bank, and null parts are left out. For example, code 12 with number
    ''' 0815 and name Nord gives "12  0815  Nord". BtnOK_Click later parses the first three
    ''' characters of this text, so the code must stay first.
    ''' </summary>
    Private Sub PopulateBanken()

        Dim bankAbrufString, bankAusgabeString As String
        Dim sqlcnSteuern As New SqlConnection
        Dim sqlcdSteuern As New SqlCommand
        Dim sqldrSteuern As SqlDataReader

        CmbBanken.Items.Clear()
        CmbBanken.Text = ""
        strBankDefault = ""

        ' The firm id is sent as the @FirmaId parameter value rather than spliced into the SQL
        ' text.
        bankAbrufString = "SELECT BankCode,BankNummer, Bank, BankFlag from dBank where FirmaId = @FirmaId"

        sqlcnSteuern.ConnectionString = myConnectionString
        sqlcnSteuern.Open()

        Try
            sqlcdSteuern.Connection = sqlcnSteuern
            sqlcdSteuern.CommandText = bankAbrufString
            sqlcdSteuern.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            sqldrSteuern = sqlcdSteuern.ExecuteReader()

            While sqldrSteuern.Read()
                bankAusgabeString = ""
                ' Rows with a null BankCode are skipped entirely: they get no combo item and
                ' cannot become the default.
                If Not sqldrSteuern.IsDBNull(0) Then
                    ' The integer is converted implicitly to text without padding. Code 7 gives "7
                    ' 0815  Nord", whose first three characters "7  " are what BtnOK_Click reads.
                    bankAusgabeString = sqldrSteuern.GetInt32(0)
                    If Not sqldrSteuern.IsDBNull(1) Then
                        bankAusgabeString = bankAusgabeString + "  " + sqldrSteuern.GetString(1)
                    End If
                    If Not sqldrSteuern.IsDBNull(2) Then
                        bankAusgabeString = bankAusgabeString + "  " + sqldrSteuern.GetString(2)
                    End If

                    CmbBanken.Items.Add(bankAusgabeString)

                    If Not sqldrSteuern.IsDBNull(3) Then
                        ' A BankFlag of "1" marks the default bank. If several rows are flagged,
                        ' the last one read wins, because each one overwrites strBankDefault.
                        If sqldrSteuern.GetString(3) = "1" Then
                            strBankDefault = bankAusgabeString
                        End If
                    End If
                End If
            End While

            sqldrSteuern.Close()

        Catch excpt As DataException
            ' Only DataException is handled here. After it, the connection is still closed and the
            ' combo text is still set below.
            MsgBox(excpt.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlcnSteuern.Close()

        ' An empty default leaves the combo blank. CmbBanken_Leave answers that by asking for a
        ' bank and selecting the first item.
        CmbBanken.Text = strBankDefault

    End Sub

    ''' <summary>
    ''' Lets the user pick the folder that BtnDatei_Click opens first. A backslash is appended to
    ''' the chosen path, so C:\Zahlungen becomes C:\Zahlungen\.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BtnVerzeichnis.Click
        Dim folderBrowserDialog1 As FolderBrowserDialog
        Dim startIn As String

        Cursor.Current = Cursors.AppStarting

        folderBrowserDialog1 = New FolderBrowserDialog()
        startIn = TxtVerzeichnis.Text.Trim

        folderBrowserDialog1.SelectedPath = startIn

        If folderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TxtVerzeichnis.Text = folderBrowserDialog1.SelectedPath + "\"
        End If

    End Sub

    ''' <summary>
    ''' Opens a file dialog in the stored folder, or in gstrHauptPfad when that folder no longer
    ''' exists. The fallback is also written back to TxtVerzeichnis, so FormClosing stores an
    ''' existing folder.
    ''' </summary>
    Private Sub BtnDatei_Click(sender As Object, e As EventArgs) Handles BtnDatei.Click

        Dim openFileDialog1 As OpenFileDialog
        Dim startIn As String

        If Directory.Exists(TxtVerzeichnis.Text) Then
            startIn = TxtVerzeichnis.Text
        Else
            startIn = gstrHauptPfad
            TxtVerzeichnis.Text = startIn
        End If

        openFileDialog1 = New OpenFileDialog()

        openFileDialog1.InitialDirectory = startIn
        openFileDialog1.Multiselect = False
        ' DefaultExt only adds TXT to a name typed without an extension. ZIP and XML files can
        ' still be chosen, and BtnOK_Click decides by the last three characters which kind it got.
        openFileDialog1.DefaultExt = "TXT"
        ' CheckFileExists makes the dialog refuse names of files that do not exist.
        openFileDialog1.CheckFileExists = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TxtFileName.Text = openFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Runs the import. For each transaction detail it finds the invoice from the reference,
    ''' compares the amount with the open invoice amount, books it into mRechnung unless the run is
    ''' a preview or the payment is refused, and lists it in the log. The steps run in order: bank
    ''' data, file checks, optional unzip, header, entries with totals, transaction details, sorted
    ''' listing, total check, opening the log, renaming the file. One connection stays open for the
    ''' whole run.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Cursor.Current = Cursors.AppStarting

        ' intCommand selects which of the ten SqlCommand objects receives the next insert. It
        ' starts at 1 and only grows, as described where it is updated further down.
        Dim intCommand As Short = 1
        Dim intCountFaktura As Integer = 0
        Dim strTextZahlung As String
        Dim strBankMatch As String
        Dim intBankId As Integer
        Dim strSQL As String
        Dim dblBetrag As Double
        Dim dblMWSTBetrag200 As Double
        Dim dblMWSTBetrag380 As Double
        Dim dblMWSTBetrag250 As Double
        Dim dblMWSTBetrag320 As Double
        Dim dblMWSTBetrag330 As Double
        ' Captured once, so every row inserted in this run gets the same UpdatedDate.
        Dim datumToday As String = CStr(Now)
        Dim dr As SqlDataReader
        Dim strESR As String
        Dim strTransferNummer As String
        Dim strNew As String
        Dim boolNochNichtBezahlt As Boolean
        Dim boolMehrBezahlt As Boolean
        Dim boolZahlungBefehl As Boolean
        Dim stReturn As MsgBoxResult
        Dim dsList As DataSet = New DataSet()
        Dim strArrayText() As String
        Dim intFakturaNummerText As Integer
        Dim strTransferDatum As String
        Dim strTransferBetragESR As String
        Dim intTransferNummer As Integer
        Dim strArrayTransfer() As String
        Dim intProject As Integer
        Dim strProjektAnzeige As String
        Dim intWaehrungId As Integer
        Dim strCornerDatum As String
        Dim intCornerZaehler As Integer
        Dim strBook As String
        Dim strBookServicerRef As String

        Dim dblBetragOffen As Double

        Dim strFakturaNummVar As String
        Dim strFakturaDatumVar As String
        Dim strFakturaBetragVar As String
        Dim strProjekteIdVar As String
        Dim strMWSTBetrag200Var As String
        Dim strMWSTBetrag380Var As String
        Dim strMWSTBetrag250Var As String
        Dim strMWSTBetrag320Var As String
        Dim strMWSTBetrag330Var As String
        Dim strMWSTB7Var As String
        Dim strMWSTB9Var As String
        Dim strDatumVonVar As String
        Dim strDatumBisVar As String
        Dim strWaehrungIdVar As String
        Dim strFakturaBetragFWVar As String
        Dim strFakturaArtVar As String
        Dim strBankIdVar As String
        Dim strUpdatedByVar As String
        Dim strUpdatedDateVar As String
        Dim strFakturaTextVar As String

        Dim sqlcnRechnung As New SqlConnection

        Dim sqlcdRechnung As New SqlCommand
        Dim sqlcdRechnung1 As New SqlCommand
        Dim sqlcdRechnung2 As New SqlCommand
        Dim sqlcdRechnung3 As New SqlCommand
        Dim sqlcdRechnung4 As New SqlCommand
        Dim sqlcdRechnung5 As New SqlCommand
        Dim sqlcdRechnung6 As New SqlCommand
        Dim sqlcdRechnung7 As New SqlCommand
        Dim sqlcdRechnung8 As New SqlCommand
        Dim sqlcdRechnung9 As New SqlCommand

        ' intFehlTot counts overpayments the user declined to book. intTotTeilzahlungen counts
        ' transactions whose invoice was not found.
        Dim intFehlTot As Integer = 0

        Dim intTotTeilzahlungen As Integer = 0

        ' The bank is identified by the first three characters of the combo text, which
        ' PopulateBanken starts with the BankCode. For "12  0815  Nord" this passes "12 " to
        ' FncInteger. A code of four or more digits is cut to its first three.
        strBankMatch = Mid(CmbBanken.Text, 1, 3)
        strProjektAnzeige = ""
        strBook = ""
        strESR = ""
        strBookServicerRef = ""

        ' intBankId selects the dBank row for the log header below and is stored as BankId on
        ' every inserted row.
        intBankId = BankIdLesen(FncInteger(strBankMatch))

        sqlcnRechnung.ConnectionString = myConnectionString

        sqlcnRechnung.Open()

        ' Only ESR, Bank and BankNummer are used, and they appear in the log header. If several
        ' rows match, the values of the last row read remain.
        strSQL = "Select  ESR,ESR1,Bank,BankNummer From dBank where FirmaId=@FirmaId and BankId=@BankId"

        Try
            sqlcdRechnung.Connection = sqlcnRechnung
            sqlcdRechnung.CommandText = strSQL
            sqlcdRechnung.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sqlcdRechnung.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intBankId

            dr = sqlcdRechnung.ExecuteReader()

            While dr.Read()
                If dr("ESR") IsNot DBNull.Value Then
                    strESR = dr("ESR")
                End If
                If dr("Bank") IsNot DBNull.Value Then
                    strBook = dr("Bank")
                End If
                If dr("BankNummer") IsNot DBNull.Value Then
                    strBookServicerRef = dr("BankNummer")
                End If

            End While
            ' Nothing here clears the Parameters collection. @FirmaId and @BankId therefore stay
            ' on this command, which is reused as command 1 for inserts; their names do not clash
            ' with numbered insert names such as @BankId1.
            sqlcdRechnung.Dispose()
            dr.Close()
        Catch excpt As DataException
            MsgBox("Fehler beim Lesen der ESR Angaben der Bank: " + excpt.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        ' One currency id, that of gLeitWaehrung, is used for every inserted row, and
        ' FakturenBetragFW is written as 0.
        intWaehrungId = WaehrungIdLesen(gLeitWaehrung)

        Dim fileReader As String = TxtFileName.Text.Trim

        Dim fsHochladen As FileStream = Nothing
        Dim swHochladen As StreamWriter = Nothing

        Dim strZeile As String
        Dim strPath As String

        Dim datBookingDate As Date
        Dim strValueDate As String
        Dim strDomain As String = ""
        Dim strFamily As String = ""
        Dim strSubFamily As String = ""


        ' Both early exits close the connection opened above, since it is not held in a Using
        ' block.
        If TxtFileName.Text.Trim.Length = 0 Then
            MsgBox("Datei für die gewählte Bank nicht gefunden : " + CmbBanken.Text, MsgBoxStyle.Exclamation, "SIEMI")
            sqlcnRechnung.Close()
            Exit Sub
        End If

        ' A name typed into TxtFileName that points to no file is caught here, before any file
        ' work starts.
        If Not File.Exists(TxtFileName.Text) Then
            MsgBox("Zahlungsdatei nicht vorhanden! Bitte eine gültige Zahlungsdatei wählen.", MsgBoxStyle.Exclamation, "SIEMI")
            sqlcnRechnung.Close()
            Exit Sub
        End If

        If File.Exists(fileReader) Then
            ' The file type is decided by the last three characters, ignoring case. For
            ' C:\In\zahl.zip, of length 14, Mid from position 12 gives "zip". A ZIP is unpacked
            ' into Temp, and fileReader is replaced by the path DateienEntpacken returns.
            If Mid(fileReader, fileReader.Length - 2).ToUpper = "ZIP" Then
                ' The Temp folder is created on demand under gstrHauptPfad and holds both the
                ' unpacked files and the log.
                If Not Directory.Exists(gstrHauptPfad + "Temp") Then
                    Directory.CreateDirectory(gstrHauptPfad + "Temp")
                End If

                fileReader = DateienEntpacken(fileReader, gstrHauptPfad + "Temp")
            End If

            ' If DateienEntpacken refused the archive, it returned the ZIP path itself. That path
            ' fails this test and leads to the message that the file must end in XML.
            If Mid(fileReader, fileReader.Length - 2).ToUpper = "XML" Then

                Try
                    If Not Directory.Exists(gstrHauptPfad + "Temp") Then
                        Directory.CreateDirectory(gstrHauptPfad + "Temp")
                    End If

                    ' The log is kept at Temp\logESR.txt under gstrHauptPfad; the IO and XML error
                    ' handler below opens the same path.
                    strPath = gstrHauptPfad + "Temp\logESR.txt"

                    ' Deleting first is needed because FileMode.OpenOrCreate does not truncate an
                    ' existing file. Without it, a shorter log would keep the tail of the previous
                    ' one.
                    If File.Exists(strPath) Then
                        File.Delete(strPath)
                    End If
                    fsHochladen = New FileStream(strPath, FileMode.OpenOrCreate, FileAccess.Write)

                    ' Encoding.Default is the system ANSI code page on .NET Framework.
                    swHochladen = New StreamWriter(fsHochladen, System.Text.Encoding.Default)

                    ' The header line records whether this run was a preview or a booking.
                    If CbVorschau.Checked Then
                        strNew = "Vorschau ESR-Datei (camt.054)"
                        swHochladen.WriteLine(strNew)
                        strNew = "-----------------------------"
                        swHochladen.WriteLine(strNew)
                    Else
                        strNew = "Protokoll ESR-Datei (camt.054)"
                        swHochladen.WriteLine(strNew)
                        strNew = "------------------------------"
                        swHochladen.WriteLine(strNew)
                    End If

                    strNew = "Bank " + strBookServicerRef + " " + strBook
                    swHochladen.WriteLine(strNew)

                    strNew = "ESR " + strESR
                    swHochladen.WriteLine(strNew)
                    strNew = ""
                    swHochladen.WriteLine(strNew)

                    strNew = "Datei " + TxtFileName.Text + " einlesen"
                    swHochladen.WriteLine(strNew)
                    strNew = ""
                    swHochladen.WriteLine(strNew)
                    strNew = ""

                    strZeile = ""
                    Dim oXmlDoc As New XmlDocument()
                    ' With no resolver, Load does not fetch external DTDs or entities that the
                    ' file references.
                    oXmlDoc.XmlResolver = Nothing
                    ' fileReader now names either the chosen XML file or the first entry unpacked
                    ' from the ZIP.
                    oXmlDoc.Load(fileReader)
                    Dim xmlRoot As XmlElement = oXmlDoc.DocumentElement

                    Dim datCreDtTm As Date

                    ' GrpHdr supplies the message reference and the creation time for the log
                    ' header. Each line is padded with spaces and cut by Mid to 80 characters.
                    For Each elmGrpHdr As XmlNode In xmlRoot.GetElementsByTagName("GrpHdr")

                        If Not IsDBNull(elmGrpHdr.Item("MsgId")) Then
                            strZeile = "Referenz       " + elmGrpHdr.Item("MsgId").InnerXml.ToString + "                                                                                "
                            strNew = Mid(strZeile, 1, 80)

                            swHochladen.WriteLine(strNew)
                        End If
                        If Not IsDBNull(elmGrpHdr.Item("CreDtTm")) Then
                            ' The text is converted to Date implicitly. Text that is not a
                            ' recognisable date throws InvalidCastException, which the IO and XML
                            ' handler below does not catch.
                            datCreDtTm = elmGrpHdr.Item("CreDtTm").InnerXml.ToString
                            strZeile = "Erstellung     " + datCreDtTm
                            strNew = Mid(strZeile, 1, 80)

                            swHochladen.WriteLine(strNew)
                        End If
                    Next
                    strNew = ""
                    swHochladen.WriteLine(strNew)

                    ' First pass over the booking entries (Ntry). Each entry writes its value date
                    ' and amount to the log, and the numeric amounts add up to dblTotDbtr.
                    Dim Niveau10 As XmlNodeList = xmlRoot.GetElementsByTagName("Ntry")
                    Dim elmNtry As XmlNode
                    Dim dblAmt As Double = 0
                    Dim dblTotDbtr As Double = 0

                    For Each elmNtry In Niveau10
                        If Not IsDBNull(elmNtry.Item("ValDt").InnerText.ToString) Then
                            strValueDate = elmNtry.Item("ValDt").InnerText.ToString
                            ' IsDate guards CDate, so an unparseable value date prints a question
                            ' mark instead of failing.
                            If IsDate(strValueDate) Then
                                strZeile = "Valutadatum       " + CDate(strValueDate)
                            Else
                                strZeile = "Valutadatum       ?"
                            End If
                        End If

                        If IsNumeric(elmNtry.Item("Amt").InnerXml.ToString) Then
                            dblAmt = elmNtry.Item("Amt").InnerXml.ToString
                            dblTotDbtr = dblTotDbtr + dblAmt
                        End If
                        strTransferBetragESR = FormatBetrag(dblAmt, 10)

                        strZeile = strZeile + "    Betrag      " + strTransferBetragESR
                        strNew = Mid(strZeile, 1, 80)

                        swHochladen.WriteLine(strNew)

                    Next
                    ' dblTotDbtr is kept for the check at the end, where it is compared with the
                    ' sum of the transaction detail amounts.
                    strTransferBetragESR = FormatBetrag(dblTotDbtr, 10)
                    strZeile = "Total Zahlungen                             " + strTransferBetragESR

                    strNew = strZeile

                    swHochladen.WriteLine(strNew)
                    strNew = ""
                    swHochladen.WriteLine(strNew)

                    ' Second pass over every transaction detail (TxDtls) in the file, whichever
                    ' entry it belongs to. intCornerZaehler numbers them from 1 and feeds both the
                    ' parameter names and the log messages.
                    Dim Niveau20 As XmlNodeList = xmlRoot.GetElementsByTagName("TxDtls")
                    Dim elmTxDtls As XmlNode
                    Dim elmSpl As XmlNode
                    Dim strAmt As String = ""
                    Dim dblTotCdtrRef As Double = 0
                    Dim strCdtrRef As String = ""

                    For Each elmTxDtls In Niveau20
                        intCornerZaehler += 1
                        strCdtrRef = ""

                        ' In camt.054 a TxDtls sits inside NtryDtls inside Ntry, so the
                        ' grandparent is the booking entry. The first child of its ValDt element
                        ' supplies the date used as this transaction's booking date.
                        elmSpl = elmTxDtls.ParentNode.ParentNode

                        For w As Short = 0 To elmSpl.ChildNodes.Count - 1
                            If elmSpl.ChildNodes.Item(w).Name = "ValDt" Then
                                strValueDate = elmSpl.ChildNodes.Item(w).ChildNodes(0).InnerXml.ToString
                            End If
                        Next

                        ' The detail amount is read as text. It is added to dblTotCdtrRef, rounded
                        ' to cents, whether or not an invoice is found, so unmatched payments
                        ' still count in the final total check.
                        strAmt = elmTxDtls.Item("Amt").InnerXml.ToString

                        If IsNumeric(strAmt) Then
                            dblTotCdtrRef = dblTotCdtrRef + Round(CDbl(strAmt), 2)
                        End If

                        Dim node As XmlNode

                        ' Walks RmtInf, then each Strd, then each CdtrRefInf, then Ref. When
                        ' several Ref elements exist, the last one read is used. Without RmtInf
                        ' the reference stays empty.
                        If elmTxDtls.Item("RmtInf") IsNot Nothing Then
                        For i As Short = 0 To elmTxDtls.Item("RmtInf").ChildNodes.Count - 1
                            If elmTxDtls.Item("RmtInf").ChildNodes(i).Name = "Strd" Then
                                node = elmTxDtls.Item("RmtInf").ChildNodes(i)

                                For x As Short = 0 To elmTxDtls.Item("RmtInf").ChildNodes.Item(i).ChildNodes.Count - 1
                                    If elmTxDtls.Item("RmtInf").ChildNodes(i).ChildNodes.Item(x).Name = "CdtrRefInf" Then

                                        node = elmTxDtls.Item("RmtInf").ChildNodes(i).ChildNodes(x)

                                        For y As Short = 0 To elmTxDtls.Item("RmtInf").ChildNodes.Item(i).ChildNodes.Item(x).ChildNodes.Count - 1
                                            If elmTxDtls.Item("RmtInf").ChildNodes.Item(i).ChildNodes.Item(x).ChildNodes(y).Name = "Ref" Then
                                                strCdtrRef = elmTxDtls.Item("RmtInf").ChildNodes.Item(i).ChildNodes.Item(x).ChildNodes(y).InnerXml.ToString
                                            End If
                                        Next

                                    End If

                                Next

                            End If
                        Next
                        End If

                        'Lesen BkTxCd
                        If Not IsDBNull(elmTxDtls.Item("BkTxCd")) Then
                            ' Reads the bank transaction code from BkTxCd/Domn. Domn/Cd gives the
                            ' domain, Domn/Fmly/Cd the family and Domn/Fmly/SubFmlyCd the
                            ' sub-family; BankTransactionCode turns the three into the payment
                            ' text.
                            If Not IsNothing(elmTxDtls.Item("BkTxCd")) Then
                                For x As Short = 0 To elmTxDtls.Item("BkTxCd").ChildNodes.Count - 1
                                    If elmTxDtls.Item("BkTxCd").ChildNodes.Item(x).Name = "Domn" Then

                                        For y As Short = 0 To elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes.Count - 1
                                            If elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).Name = "Cd" Then
                                                strDomain = elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).InnerXml.ToString

                                            ElseIf elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).Name = "Fmly" Then

                                                For z As Short = 0 To elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).ChildNodes.Count - 1
                                                    If elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).ChildNodes(z).Name = "Cd" Then
                                                        strFamily = elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).ChildNodes(z).InnerXml.ToString

                                                    ElseIf elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).ChildNodes(z).Name = "SubFmlyCd" Then
                                                        strSubFamily = elmTxDtls.Item("BkTxCd").ChildNodes(x).ChildNodes(y).ChildNodes(z).InnerXml.ToString

                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        End If

                        ' From here on, a non-numeric amount is handled as a payment of 0.
                        If IsNumeric(strAmt) Then
                            dblAmt = strAmt
                        Else
                            dblAmt = 0
                        End If

                        strTransferBetragESR = FormatBetrag(dblAmt, 10)

                        ' A missing or unparseable value date becomes 01.01.1900, so the date
                        ' conversions for the insert do not fail; the row is then booked with that
                        ' date.
                        If Not IsDate(strValueDate) Then
                            datBookingDate = CDate("01.01.1900")
                        Else
                            datBookingDate = CDate(strValueDate)
                        End If

                        strTransferDatum = DatumString(datBookingDate)
                        ' strCornerDatum keeps the date as text for the log. It is converted back
                        ' with CDate for each date parameter of the insert.
                        strCornerDatum = datBookingDate
                        ' The payment-slip reference is read by position. Characters 21 to 26 give
                        ' the project id for the check below, and characters 13 to 20 give the
                        ' invoice number; later characters are not read. Example:
                        ' 000000000000000123450004217 gives invoice 12345 and project 421. Either
                        ' conversion throws if its positions are empty or not numeric. An empty
                        ' reference leaves both at 0.
                        intFakturaNummerText = 0
                        intTransferNummer = 0
                        If strCdtrRef <> "" Then
                            intFakturaNummerText = Mid(strCdtrRef, 21, 6)
                            intTransferNummer = Mid(strCdtrRef, 13, 8)
                        End If
                        ' Adding 100000000 zero-pads the invoice number to a fixed width. 12345
                        ' gives "100012345", whose characters 2 to 9, "00012345", serve in the log
                        ' and as a sort key, so text order matches numeric order.
                        strTransferNummer = CStr(100000000 + intTransferNummer)
                        ' This value appears only in the project mismatch warning below. The
                        ' listing line uses the project code read through intProject.
                        strProjektAnzeige = LesenProjektZuFakturaNr(CStr(intTransferNummer))

                        ' Only transactions whose invoice exists are booked and listed; the rest
                        ' go to the Else branch and are reported there by number.
                        If RechnungsDetailVorhanden(intTransferNummer) Then
                            ' RechnungsDetailLesen returns a semicolon-separated string, of which
                            ' the first seven fields are read: project id, invoice amount, and
                            ' five amounts that are prorated below. The string must have at least
                            ' seven fields, and non-numeric fields count as 0.
                            strArrayTransfer = Split(RechnungsDetailLesen(intTransferNummer), ";")
                            If IsNumeric(strArrayTransfer(0)) Then
                                intProject = CInt(strArrayTransfer(0))
                            Else
                                intProject = 0
                            End If

                            If IsNumeric(strArrayTransfer(1)) Then
                                dblBetrag = CDbl(strArrayTransfer(1))
                            Else
                                dblBetrag = 0
                            End If
                            If IsNumeric(strArrayTransfer(2)) Then
                                dblMWSTBetrag200 = CDbl(strArrayTransfer(2))
                            Else
                                dblMWSTBetrag200 = 0
                            End If
                            If IsNumeric(strArrayTransfer(3)) Then
                                dblMWSTBetrag380 = CDbl(strArrayTransfer(3))
                            Else
                                dblMWSTBetrag380 = 0
                            End If
                            If IsNumeric(strArrayTransfer(4)) Then
                                dblMWSTBetrag250 = CDbl(strArrayTransfer(4))
                            Else
                                dblMWSTBetrag250 = 0
                            End If
                            If IsNumeric(strArrayTransfer(5)) Then
                                dblMWSTBetrag320 = CDbl(strArrayTransfer(5))
                            Else
                                dblMWSTBetrag320 = 0
                            End If
                            If IsNumeric(strArrayTransfer(6)) Then
                                dblMWSTBetrag330 = CDbl(strArrayTransfer(6))
                            Else
                                dblMWSTBetrag330 = 0
                            End If

                            ' The digits taken from the reference are compared with the invoice's
                            ' project. A difference only writes a warning; the payment is still
                            ' booked under intProject.
                            If intFakturaNummerText <> intProject Then
                                strNew = ">> Bitte " + gProjektBezeichnungEZ + " " + strProjektAnzeige + " kontrollieren (ProjekteId ESR falsch)!"
                                swHochladen.WriteLine(strNew)
                            End If

                            strTextZahlung = BankTransactionCode(strDomain, strFamily, strSubFamily)

                            ' Each of the five amounts is scaled by the share of the invoice this
                            ' payment covers, then rounded to 0.05 by multiplying by 20, rounding
                            ' and dividing. Example: a payment of 333.33 on an invoice of 1000
                            ' with an amount of 81 gives 26.99973; times 20 is 539.9946, rounded
                            ' 540, divided by 20 is 27.00. A zero invoice amount skips the
                            ' division and yields 0 for all five.
                            If Abs(dblBetrag) > 0 Then
                                dblMWSTBetrag200 = dblAmt * dblMWSTBetrag200 / dblBetrag
                                dblMWSTBetrag380 = dblAmt * dblMWSTBetrag380 / dblBetrag
                                dblMWSTBetrag250 = dblAmt * dblMWSTBetrag250 / dblBetrag
                                dblMWSTBetrag320 = dblAmt * dblMWSTBetrag320 / dblBetrag
                                dblMWSTBetrag330 = dblAmt * dblMWSTBetrag330 / dblBetrag
                            Else
                                dblMWSTBetrag200 = 0
                                dblMWSTBetrag380 = 0
                                dblMWSTBetrag250 = 0
                                dblMWSTBetrag320 = 0
                                dblMWSTBetrag330 = 0
                            End If
                            dblMWSTBetrag200 = Round((dblMWSTBetrag200 * 20), 0) / 20
                            dblMWSTBetrag380 = Round((dblMWSTBetrag380 * 20), 0) / 20
                            dblMWSTBetrag250 = Round((dblMWSTBetrag250 * 20), 0) / 20
                            dblMWSTBetrag320 = Round((dblMWSTBetrag320 * 20), 0) / 20
                            dblMWSTBetrag330 = Round((dblMWSTBetrag330 * 20), 0) / 20

                            ' Every parameter name carries the transaction counter, e.g.
                            ' @FakturenNummer7 for the seventh TxDtls. Parameters added for
                            ' earlier inserts stay on the same command, so names must not repeat.
                            strFakturaNummVar = "@FakturenNummer" + CStr(intCornerZaehler)
                            strFakturaDatumVar = "@FakturenDatum" + CStr(intCornerZaehler)
                            strFakturaBetragVar = "@FakturenBetrag" + CStr(intCornerZaehler)
                            strProjekteIdVar = "@ProjekteId" + CStr(intCornerZaehler)
                            strMWSTBetrag200Var = "@MWSTB1" + CStr(intCornerZaehler)
                            strMWSTBetrag380Var = "@MWSTB2" + CStr(intCornerZaehler)
                            strMWSTBetrag250Var = "@MWSTB3" + CStr(intCornerZaehler)
                            strMWSTBetrag320Var = "@MWSTB4" + CStr(intCornerZaehler)
                            strMWSTBetrag330Var = "@MWSTB6" + CStr(intCornerZaehler)
                            strMWSTB7Var = "@MWSTB7" + CStr(intCornerZaehler)
                            strMWSTB9Var = "@MWSTB9" + CStr(intCornerZaehler)
                            strDatumVonVar = "@DatumVon" + CStr(intCornerZaehler)
                            strDatumBisVar = "@DatumBis" + CStr(intCornerZaehler)
                            strWaehrungIdVar = "@WaehrungId" + CStr(intCornerZaehler)
                            strFakturaBetragFWVar = "@FakturenBetragFW" + CStr(intCornerZaehler)
                            strFakturaArtVar = "@FakturenArt" + CStr(intCornerZaehler)
                            strBankIdVar = "@BankId" + CStr(intCornerZaehler)
                            strUpdatedByVar = "@UpdatedBy" + CStr(intCornerZaehler)
                            strUpdatedDateVar = "@UpdatedDate" + CStr(intCornerZaehler)
                            strFakturaTextVar = "@FakturenText" + CStr(intCornerZaehler)
                            ' The open amount is rounded to cents before the comparison, so a
                            ' stored amount with trailing float digits still equals a payment
                            ' given to cents.
                            dblBetragOffen = Round(FakturenBetragLesenOffen(intTransferNummer), 2)

                            boolNochNichtBezahlt = False
                            boolMehrBezahlt = False
                            ' The payment is compared with the open amount, rounded to cents,
                            ' before it is booked. An equal payment counts as fully paid. Any
                            ' smaller payment is booked and marked as partial with "**".
                            If dblAmt > dblBetragOffen Then
                                ' For an invoice that is already settled (open amount 0 or less),
                                ' or for an overpayment, a preview only informs with OK, while a
                                ' booking run asks Yes, No or Cancel.
                                If dblBetragOffen <= 0 Then
                                    If CbVorschau.Checked Then
                                        stReturn = MsgBox("Die Faktura-Nr. " + CStr(intTransferNummer) + " ist bereits ausgeglichen !", vbOKOnly, "SIEMI")
                                    Else
                                        stReturn = MsgBox("Die Faktura-Nr. " + CStr(intTransferNummer) + " ist bereits ausgeglichen !" + vbCr + "Soll die Zahlung trotzdem eingelesen werden?", vbYesNoCancel, "SIEMI")
                                    End If
                                Else
                                    If CbVorschau.Checked Then
                                        stReturn = MsgBox("Die Zahlung ist höher als der offene Betrag der Faktura-Nr. " + CStr(intTransferNummer) + "!", vbOKOnly, "SIEMI")
                                    Else
                                        stReturn = MsgBox("Die Zahlung ist höher als der offene Betrag der Faktura-Nr. " + CStr(intTransferNummer) + "!" + vbCr + "Soll die Zahlung trotzdem eingelesen werden?", vbYesNoCancel, "SIEMI")
                                    End If
                                End If

                                ' Cancel sets boolZahlungBefehl, which nothing in the loop resets,
                                ' so no later transaction in this file is booked and the file is
                                ' not renamed. No refuses only this transaction. Yes books it as
                                ' usual.
                                If stReturn = vbCancel Then
                                    boolZahlungBefehl = True
                                ElseIf stReturn = vbNo Then
                                    intFehlTot = intFehlTot + 1
                                    boolMehrBezahlt = True
                                End If
                            ElseIf dblAmt < dblBetragOffen Then
                                boolNochNichtBezahlt = True
                            End If

                            ' Nothing is written in a preview, after a Cancel, or for a declined
                            ' overpayment. Partial payments are written.
                            If CbVorschau.Checked = False And boolZahlungBefehl = False And boolMehrBezahlt = False Then
                                ' Each insert adds one row to mRechnung. FakturenArt is "3", the
                                ' value date fills FakturenDatum, DatumVon and DatumBis, and
                                ' FakturenText holds the BankTransactionCode text after FncText.
                                strSQL = "Insert Into mRechnung (FakturenNummer, FakturenDatum, FakturenBetrag, ProjekteId, MWSTB1, MWSTB2, MWSTB3, MWSTB4, MWSTB6, MWSTB7, MWSTB9, DatumVon, DatumBis, WaehrungId, FakturenBetragFW, FakturenArt, BankId, UpdatedBy, UpdatedDate, FakturenText)"
                                strSQL = strSQL + " Values(" + strFakturaNummVar + "," + strFakturaDatumVar + "," + strFakturaBetragVar + "," + strProjekteIdVar + "," + strMWSTBetrag200Var + "," + strMWSTBetrag380Var + "," + strMWSTBetrag250Var + "," + strMWSTBetrag320Var + "," + strMWSTBetrag330Var + "," + strMWSTB7Var + "," + strMWSTB9Var + "," + strDatumVonVar + "," + strDatumBisVar + "," + strWaehrungIdVar + "," + strFakturaBetragFWVar + "," + strFakturaArtVar + "," + strBankIdVar + "," + strUpdatedByVar + "," + strUpdatedDateVar + "," + strFakturaTextVar + ")"

                                Try
                                    ' The ten cases differ only in the SqlCommand object they
                                    ' fill. All share sqlcnRechnung and run without a transaction,
                                    ' so rows inserted before a failure stay in the table.
                                    Select Case intCommand
                                        Case 1
                                            sqlcdRechnung.Connection = sqlcnRechnung
                                            sqlcdRechnung.CommandText = strSQL
                                            sqlcdRechnung.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            ' The five prorated amounts go to MWSTB1, MWSTB2,
                                            ' MWSTB6, MWSTB7 and MWSTB9 in that order, while
                                            ' MWSTB3 and MWSTB4 receive 0. Every case repeats the
                                            ' same mapping.
                                            sqlcdRechnung.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)

                                            sqlcdRechnung.ExecuteNonQuery()
                                            sqlcdRechnung.Dispose()
                                        Case 2
                                            sqlcdRechnung1.Connection = sqlcnRechnung
                                            sqlcdRechnung1.CommandText = strSQL
                                            sqlcdRechnung1.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung1.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung1.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung1.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung1.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung1.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung1.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung1.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung1.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung1.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung1.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung1.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung1.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung1.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung1.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung1.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung1.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung1.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung1.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung1.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung1.ExecuteNonQuery()
                                            sqlcdRechnung1.Dispose()
                                        Case 3
                                            sqlcdRechnung2.Connection = sqlcnRechnung
                                            sqlcdRechnung2.CommandText = strSQL
                                            sqlcdRechnung2.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung2.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung2.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung2.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung2.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung2.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung2.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung2.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung2.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung2.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung2.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung2.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung2.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung2.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung2.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung2.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung2.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung2.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung2.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung2.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung2.ExecuteNonQuery()
                                            sqlcdRechnung2.Dispose()
                                        Case 4
                                            sqlcdRechnung3.Connection = sqlcnRechnung
                                            sqlcdRechnung3.CommandText = strSQL
                                            sqlcdRechnung3.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung3.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung3.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung3.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung3.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung3.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung3.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung3.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung3.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung3.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung3.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung3.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung3.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung3.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung3.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung3.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung3.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung3.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung3.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung3.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung3.ExecuteNonQuery()
                                            sqlcdRechnung3.Dispose()
                                        Case 5
                                            sqlcdRechnung4.Connection = sqlcnRechnung
                                            sqlcdRechnung4.CommandText = strSQL
                                            sqlcdRechnung4.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung4.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung4.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung4.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung4.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung4.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung4.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung4.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung4.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung4.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung4.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung4.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung4.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung4.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung4.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung4.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung4.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung4.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung4.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung4.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung4.ExecuteNonQuery()
                                            sqlcdRechnung4.Dispose()
                                        Case 6
                                            sqlcdRechnung5.Connection = sqlcnRechnung
                                            sqlcdRechnung5.CommandText = strSQL
                                            sqlcdRechnung5.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung5.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung5.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung5.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung5.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung5.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung5.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung5.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung5.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung5.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung5.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung5.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung5.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung5.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung5.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung5.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung5.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung5.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung5.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung5.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung5.ExecuteNonQuery()
                                            sqlcdRechnung5.Dispose()
                                        Case 7
                                            sqlcdRechnung6.Connection = sqlcnRechnung
                                            sqlcdRechnung6.CommandText = strSQL
                                            sqlcdRechnung6.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung6.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung6.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung6.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung6.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung6.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung6.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung6.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung6.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung6.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung6.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung6.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung6.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung6.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung6.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung6.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung6.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung6.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung6.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung6.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung6.ExecuteNonQuery()
                                            sqlcdRechnung6.Dispose()
                                        Case 8
                                            sqlcdRechnung7.Connection = sqlcnRechnung
                                            sqlcdRechnung7.CommandText = strSQL
                                            sqlcdRechnung7.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung7.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung7.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung7.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung7.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung7.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung7.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung7.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung7.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung7.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung7.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung7.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung7.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung7.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung7.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung7.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung7.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung7.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung7.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung7.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung7.ExecuteNonQuery()
                                            sqlcdRechnung7.Dispose()
                                        Case 9
                                            sqlcdRechnung8.Connection = sqlcnRechnung
                                            sqlcdRechnung8.CommandText = strSQL
                                            sqlcdRechnung8.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung8.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung8.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung8.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung8.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung8.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung8.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung8.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung8.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung8.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung8.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung8.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung8.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung8.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung8.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung8.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung8.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung8.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung8.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung8.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung8.ExecuteNonQuery()
                                            sqlcdRechnung8.Dispose()
                                        Case 10
                                            sqlcdRechnung9.Connection = sqlcnRechnung
                                            sqlcdRechnung9.CommandText = strSQL
                                            sqlcdRechnung9.Parameters.Add(strFakturaNummVar, SqlDbType.Int, 4, "FakturenNummer").Value = intTransferNummer
                                            sqlcdRechnung9.Parameters.Add(strFakturaDatumVar, SqlDbType.DateTime, 8, "FakturenDatum").Value = CDate(strCornerDatum)
                                            sqlcdRechnung9.Parameters.Add(strFakturaBetragVar, SqlDbType.Float, 8, "FakturenBetrag").Value = dblAmt
                                            sqlcdRechnung9.Parameters.Add(strProjekteIdVar, SqlDbType.Int, 4, "ProjekteId").Value = intProject
                                            sqlcdRechnung9.Parameters.Add(strMWSTBetrag200Var, SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTBetrag200
                                            sqlcdRechnung9.Parameters.Add(strMWSTBetrag380Var, SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTBetrag380
                                            sqlcdRechnung9.Parameters.Add(strMWSTBetrag250Var, SqlDbType.Float, 8, "MWSTB3").Value = 0
                                            sqlcdRechnung9.Parameters.Add(strMWSTBetrag320Var, SqlDbType.Float, 8, "MWSTB4").Value = 0
                                            sqlcdRechnung9.Parameters.Add(strMWSTBetrag330Var, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSTBetrag250
                                            sqlcdRechnung9.Parameters.Add(strMWSTB7Var, SqlDbType.Float, 8, "MWSTB7").Value = dblMWSTBetrag320
                                            sqlcdRechnung9.Parameters.Add(strMWSTB9Var, SqlDbType.Float, 8, "MWSTB9").Value = dblMWSTBetrag330
                                            sqlcdRechnung9.Parameters.Add(strDatumVonVar, SqlDbType.DateTime, 8, "DatumVon").Value = CDate(strCornerDatum)
                                            sqlcdRechnung9.Parameters.Add(strDatumBisVar, SqlDbType.DateTime, 8, "DatumBis").Value = CDate(strCornerDatum)
                                            sqlcdRechnung9.Parameters.Add(strWaehrungIdVar, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                                            sqlcdRechnung9.Parameters.Add(strFakturaBetragFWVar, SqlDbType.Float, 8, "FakturenBetragFW").Value = 0
                                            sqlcdRechnung9.Parameters.Add(strFakturaArtVar, SqlDbType.VarChar, 1, "FakturenArt").Value = "3"
                                            sqlcdRechnung9.Parameters.Add(strBankIdVar, SqlDbType.Int, 4, "BankId").Value = intBankId
                                            sqlcdRechnung9.Parameters.Add(strUpdatedByVar, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcdRechnung9.Parameters.Add(strUpdatedDateVar, SqlDbType.DateTime, 8, "UpdatedDate").Value = datumToday
                                            sqlcdRechnung9.Parameters.Add(strFakturaTextVar, SqlDbType.VarChar, 50, "FakturenText").Value = FncText(strTextZahlung)
                                            sqlcdRechnung9.ExecuteNonQuery()
                                            sqlcdRechnung9.Dispose()
                                    End Select
                                Catch excpt As Exception When TypeOf excpt Is DataException OrElse TypeOf excpt Is SqlException
                                    MsgBox("Fehler beim Schreiben in Rechnung: " + excpt.Message, MsgBoxStyle.Critical, "SIEMI")
                                    sqlcnRechnung.Close()

                                    swHochladen.Close()

                                    fsHochladen.Close()
                                    Exit Sub
                                End Try
                            End If

                            ' The listing shows the project code padded or cut to 40 characters,
                            ' or a not-found note when the invoice detail has no project.
                            If intProject > 0 Then
                                strProjektAnzeige = ProjekteCodeLesenVonId(intProject)
                                strProjektAnzeige = Mid(strProjektAnzeige + "                                                  ", 1, 40)
                            Else
                                strProjektAnzeige = gProjektBezeichnungEZ + " nicht gefunden!"
                            End If

                            strTransferBetragESR = FormatBetrag(dblAmt, 10)

                            intCountFaktura = intCountFaktura + 1

                            ' strArrayText grows by one entry per matched transaction. Each entry
                            ' starts with a sort key chosen by CbSortDat, either the DatumString
                            ' date or the eight-digit invoice number, followed by a space.
                            ReDim Preserve strArrayText(intCountFaktura - 1)

                            If CbSortDat.Checked = True Then
                                strArrayText(intCountFaktura - 1) = strTransferDatum + " "

                            Else
                                strArrayText(intCountFaktura - 1) = Mid(strTransferNummer, 2, 8) + " "
                            End If

                            ' Markers after the amount: "* " for a declined overpayment and for
                            ' every transaction after a Cancel, "**" for a partial payment, and
                            ' two spaces for a payment that settles the invoice.
                            If boolMehrBezahlt = True Or boolZahlungBefehl = True Then
                                strArrayText(intCountFaktura - 1) = strArrayText(intCountFaktura - 1) + Mid(strTransferNummer, 2, 8) + " " + strProjektAnzeige + " " + Mid(strCornerDatum + " ", 1, 10) + " CHF " + strTransferBetragESR + "* " + strTextZahlung
                            ElseIf boolNochNichtBezahlt = True Then
                                strArrayText(intCountFaktura - 1) = strArrayText(intCountFaktura - 1) + Mid(strTransferNummer, 2, 8) + " " + strProjektAnzeige + " " + Mid(strCornerDatum + " ", 1, 10) + " CHF " + strTransferBetragESR + "**" + strTextZahlung
                            Else
                                strArrayText(intCountFaktura - 1) = strArrayText(intCountFaktura - 1) + Mid(strTransferNummer, 2, 8) + " " + strProjektAnzeige + " " + Mid(strCornerDatum + " ", 1, 10) + " CHF " + strTransferBetragESR + "  " + strTextZahlung
                            End If

                            ' Until cleared, each command keeps every parameter added to it, twenty
                            ' per insert, because the names carry the transaction counter.
                            ' intCommand moves on once the counter passes intCommand * 100, which
                            ' caps a command at about 101 inserts. Command 1 serves counters 1 to
                            ' 101, about 2020 parameters, below SQL Server's limit of 2100
                            ' parameters per request. The check runs only after a matched
                            ' transaction, so unmatched transactions in between never advance
                            ' intCommand.
                            If intCornerZaehler > intCommand * 100 Then
                                intCommand = intCommand + 1
                            End If
                            ' Past the tenth command, the last one is cleared and reused.
                            If intCommand > 10 Then
                                intCommand = 10
                                sqlcdRechnung9.Parameters.Clear()
                            End If
                            intTransferNummer = 0
                        Else

                            ' A transaction without a reference arrives here with invoice number 0
                            ' and is reported by its position intCornerZaehler. A nonzero number
                            ' is reported together with its amount.
                            If intTransferNummer > 0 Then
                                strNew = "Faktura-Nr. " + CStr(intTransferNummer) + " nicht vorhanden! Betrag CHF " + strAmt
                            Else
                                strNew = "Fehler in Transfer Nr. " + CStr(intCornerZaehler)
                            End If

                            swHochladen.WriteLine(strNew)
                            ' Counts transactions without an invoice; the rename step below checks
                            ' this count.
                            intTotTeilzahlungen = intTotTeilzahlungen + 1
                        End If
                    Next
                    strNew = ""
                    swHochladen.WriteLine(strNew)

                    ' strArrayText stays Nothing when no transaction matched an invoice, which
                    ' leads to the no-payments message.
                    If Not IsNothing(strArrayText) Then
                        If strArrayText.Length > 0 Then
                            ' Sorting the keyed entries orders the listing by date or by invoice
                            ' number. Mid from position 10 then drops the key, which is eight
                            ' characters plus a space, so "00012345 00012345 ..." is printed from
                            ' the second number on.
                            Array.Sort(strArrayText)

                            For strIndex As Integer = 0 To intCountFaktura - 1
                                ' In VB a string compared with Nothing also equals "", so empty
                                ' entries are skipped as well.
                                If strArrayText(strIndex) <> Nothing Then
                                    strNew = Mid(strArrayText(strIndex), 10, Len(strArrayText(strIndex)) - 9)

                                    swHochladen.WriteLine(strNew)
                                End If
                            Next
                        Else
                            strNew = "Keine Zahlungen für die gewählte Bank vorhanden!"
                            swHochladen.WriteLine(strNew)
                        End If
                    Else

                        strNew = "Keine Zahlungen für die gewählte Bank vorhanden!"
                        swHochladen.WriteLine(strNew)
                    End If

                    ' The file counts as complete when the sum of the transaction details equals
                    ' the sum of the booking entries, both rounded to cents. Otherwise the detail
                    ' total and an error note are written.
                    If Round(dblTotCdtrRef, 2) = Round(dblTotDbtr, 2) Then
                        If CbVorschau.Checked = True Then
                            strZeile = "Daten in Vorschau für Transfer bereit!"
                        Else
                            strZeile = "Transfer OK!"
                        End If

                        strNew = Mid(strZeile, 1, 80)
                        swHochladen.WriteLine(strNew)
                    Else
                        strTransferBetragESR = FormatBetrag(dblTotCdtrRef, 10)
                        strZeile = "Total Teilzahlungen " + strTransferBetragESR

                        strNew = Mid(strZeile, 1, 80)
                        swHochladen.WriteLine(strNew)

                        strZeile = "(Fehler: Teilzahlungen stimmen nicht mit Buchungstotal überein!)"

                        strNew = Mid(strZeile, 1, 80)
                        swHochladen.WriteLine(strNew)
                    End If

                    swHochladen.Close()
                    swHochladen.Dispose()

                    ' Process.Start on a .txt path opens the log with the program the system
                    ' associates with that extension.
                    Process.Start(strPath)

                    ' The payment file is renamed only after a booking run that was not cancelled,
                    ' so a preview leaves it in place for the real import.
                    If intTotTeilzahlungen <> 1000 And CbVorschau.Checked = False And boolZahlungBefehl = False Then
                        Try
                            Dim strDateiQS As String = TxtFileName.Text
                            Dim strDateiZS As String

                            ' The new name appends _eingelesen_am_ and today's date as CStr
                            ' formats it, then .zip or .xml, so zahl.xml becomes
                            ' zahl.xml_eingelesen_am_ plus the date plus .xml. While that name
                            ' exists, "n" is appended, giving names ending in .xmln.
                            strDateiZS = strDateiQS + "_eingelesen_am_" + CStr(Today)

                            If Mid(strDateiQS, strDateiQS.Length - 2).ToUpper = "ZIP" Then
                                strDateiZS = strDateiZS + ".zip"
                            Else
                                strDateiZS = strDateiZS + ".xml"
                            End If

                            While File.Exists(strDateiZS)
                                strDateiZS = strDateiZS + "n"
                            End While

                            If Not File.Exists(strDateiZS) Then
                                ' Copy followed by delete does the move. The renamed file is the
                                ' one chosen in TxtFileName, not the unpacked Temp copy.
                                File.Copy(strDateiQS, strDateiZS)

                                File.Delete(strDateiQS)
                            Else
                                MsgBox("Zahlungsdatei " + strDateiQS + " kann nicht umbenannt werden!", MsgBoxStyle.Critical, "SIEMI")
                            End If
                        Catch excpt As FileNotFoundException
                            ' A missing source file during the copy is reported here. Rows already
                            ' booked in this run stay in mRechnung.
                            MsgBox("Fehler beim Umkopieren der Zahlungsdatei" + excpt.Message, MsgBoxStyle.Critical, "SIEMI")
                        End Try
                    End If

                Catch excpt As Exception When TypeOf excpt Is IOException OrElse TypeOf excpt Is XmlException
                    ' IO and XML errors abort the run. The commands are disposed and the log
                    ' written so far is opened for inspection; rows already inserted stay.
                    sqlcdRechnung.Dispose()
                    sqlcdRechnung1.Dispose()
                    sqlcdRechnung2.Dispose()
                    sqlcdRechnung3.Dispose()
                    sqlcdRechnung4.Dispose()
                    sqlcdRechnung5.Dispose()
                    sqlcdRechnung6.Dispose()
                    sqlcdRechnung7.Dispose()
                    sqlcdRechnung8.Dispose()
                    sqlcdRechnung9.Dispose()
                    MsgBox("Fehler beim Einlesen der Zahlungen" + excpt.Message, MsgBoxStyle.Critical, "SIEMI")
                    Process.Start(gstrHauptPfad + "Temp\logESR.txt")
                Finally
                    ' Runs on every path out of the Try, including the database-error exit above.
                    swHochladen.Close()
                    swHochladen.Dispose()
                    dsList.Clear()
                    dsList.Dispose()
                End Try
            Else
                ' Reached for files that are neither XML nor a ZIP whose first entry is an XML
                ' file.
                MsgBox("Die camt.054 Datei muss die Endung XML haben!")
            End If

        Else
            MsgBox("Datei " + TxtFileName.Text + " kann nicht gelesen werden!")
        End If
        ' Reached after the XML import, the wrong-extension message and the unreadable-file
        ' message. The database-error exit closes the connection itself.
        sqlcnRechnung.Close()

    End Sub

    ''' <summary>
    ''' Selects the whole text when the combo enters edit mode, so typing replaces the current bank.
    ''' The call is late-bound on sender.
    ''' </summary>
    Private Sub CmbBanken_AfterEnterEditMode(sender As Object, e As EventArgs) Handles CmbBanken.AfterEnterEditMode
        sender.selectall
    End Sub

    ''' <summary>
    ''' Requires a valid bank when focus leaves the combo. Blank text with items present selects the
    ''' first item and takes focus back. Text that matches no item keeps focus. A match is replaced
    ''' by the item's full display text, so BtnOK_Click reads the BankCode from the start of a known
    ''' entry.
    ''' </summary>
    Private Sub CmbBanken_Leave(sender As Object, e As EventArgs) Handles CmbBanken.Leave

        If CmbBanken.Text = "" Then
            If CmbBanken.Items.Count > 0 Then
                MsgBox("Bitte Bank wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBanken.SelectedIndex = 0
                CmbBanken.Focus()
            End If
        Else
            If (CmbBanken.SelectedIndex < 0) Then
                MsgBox("Bank nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBanken.Focus()
                Exit Sub
            End If
            CmbBanken.Text = CmbBanken.Items(CmbBanken.SelectedIndex).DisplayText
            CmbBanken.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Turns the camt.054 bank transaction code into the payment text stored in FakturenText and
    ''' shown in the log. Only domain PMNT is mapped, with families ICDT and RCDT; for example PMNT,
    ''' RCDT, VCOM gives "Zahlungseingang ESR". Unknown parts give texts ending in D, F or SF,
    ''' naming the level that did not match.
    ''' </summary>
    Private Function BankTransactionCode(strDomain As String, strFamily As String, strSubFamily As String) As String

        Dim textZahlungsart As String = "not defined"

        If strDomain = "PMNT" Then

            Select Case strFamily
                Case "ICDT"
                    Select Case strSubFamily
                        Case "AUTT"
                            textZahlungsart = "Zahlung"
                        Case "DMCT"
                            textZahlungsart = "Zahlung Inland"
                        Case "VCOM"
                            textZahlungsart = "ESR-Zahlung"
                        Case "XBCT"
                            textZahlungsart = "Zahlung Ausland"
                        Case Else
                            textZahlungsart = "nicht definiert SF"
                    End Select
                Case "RCDT"
                    Select Case strSubFamily
                        Case "AUTT"
                            textZahlungsart = "Zahlung"
                        Case "XBCT"
                            textZahlungsart = "Zahlungseingang Ausland"
                        Case "DMCT"
                            textZahlungsart = "Zahlungseingang"
                        Case "VCOM"
                            textZahlungsart = "Zahlungseingang ESR"
                        Case "FICT"
                            textZahlungsart = "Zahlungseingang FI2FI"
                        Case "BOOK"
                            textZahlungsart = "Kontoübertrag"
                        Case "ATXN"
                            textZahlungsart = "Interbank"
                        Case Else
                            textZahlungsart = "nicht definiert SF"
                    End Select
                Case Else
                    textZahlungsart = "nicht definiert F"
            End Select
        Else
            textZahlungsart = "nicht definiert D"
        End If

        Return textZahlungsart
    End Function

    ''' <summary>
    ''' After the form closes, the window title is passed to MdiFensterDarstellen of the IFormAction
    ''' found from the MDI parent. A NotImplementedException from it is shown as information.
    ''' </summary>
    Private Sub FrmFakturenZahlungenESR_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch excpt As NotImplementedException
            MsgBox(excpt.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. For a control with a parent, the parent's result
    ''' replaces any match at this level, so only the top of the chain decides: it is returned when
    ''' it implements IFormAction, and otherwise the result is Nothing.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim MDIParent As IFormAction = Nothing
        If (TypeOf ctrl Is IFormAction) Then
            MDIParent = CType(ctrl, IFormAction)
        End If
        If (ctrl.Parent IsNot Nothing) Then MDIParent = GetMIDParent(ctrl.Parent)
        Return MDIParent
    End Function

    ''' <summary>
    ''' Unpacks a ZIP payment file into strVerz and returns the path of its first entry there. If
    ''' any entry name would resolve outside the target folders, nothing is unpacked and strDatei is
    ''' returned unchanged. Archive1 is opened three times: to check the names, after Unzip to list
    ''' them, and for QuickUnzip into strVerz. Clear between the steps empties its entry list.
    ''' </summary>
    Private Function DateienEntpacken(strDatei As String, strVerz As String) As String

        Dim strArrayDateien(0) As String
        Dim strFileDat As String
        Dim datEintrag As ArchiveItem
        Dim n As Short = 0


        Archive1.Clear()

        Archive1.PreservePath = True
        Archive1.Overwrite = Overwrite.Always
        Archive1.DefaultEncryption = Dart.PowerTCP.Zip.Encryption.ZipCrypto

        Dim strUngueltig As String = Nothing
        ' Opening without extracting lists the entry names, so every name is checked before
        ' anything is written.
        Archive1.Open(strDatei)
        For Each datEintrag In Archive1
            ' Each entry name is checked against strVerz and against DestinationDirectory, the
            ' folders the extraction calls below may write into. The first failing name stops the
            ' scan and is reported.
            If Not PfadInnerhalb(strVerz, datEintrag.Name) OrElse Not PfadInnerhalb(Archive1.DestinationDirectory, datEintrag.Name) Then
                strUngueltig = datEintrag.Name
                Exit For
            End If
        Next
        Archive1.Clear()

        If strUngueltig IsNot Nothing Then
            MsgBox("Die ZIP Datei enthält einen ungültigen Pfad: " + strUngueltig, MsgBoxStyle.Critical, gSoftware)
            Return strDatei
        End If

        ' Unzip runs only after every entry name passed the check.
        Archive1.Unzip(strDatei)
        Archive1.Clear()
        Archive1.Open(strDatei)

        For Each datEintrag In Archive1

            ' Every entry name is collected, but only the first becomes the returned file. For an
            ' empty archive, strArrayDateien(0) stays Nothing, and the result is strVerz followed
            ' by a backslash, which then fails the XML test in BtnOK_Click.
            ReDim Preserve strArrayDateien(n)

            datEintrag.Password = ""
            Archive1.DefaultEncryption = datEintrag.Encryption

            strArrayDateien(n) = datEintrag.Name

            n = n + 1

        Next
        Archive1.Clear()

        strFileDat = strVerz + "\" + strArrayDateien(0)

        ' QuickUnzip extracts into strVerz, the folder whose path is returned.
        Archive1.QuickUnzip(strDatei, strVerz)
        Archive1.Clear()
        MsgBox("Die ZIP Datei wurde entpackt nach " + strVerz, MsgBoxStyle.Information, gSoftware)

        Return strFileDat

    End Function

    ''' <summary>
    ''' Returns True when strName, combined with strBasis, resolves to a path inside strBasis,
    ''' ignoring case. The base is made absolute and given exactly one trailing separator, so
    ''' C:\Temp does not accept C:\Temp2\a.xml. Example: with base C:\Temp, "sub\a.xml" gives
    ''' C:\Temp\sub\a.xml and is accepted, while "..\a.xml" gives C:\a.xml and is refused. An empty
    ''' base means the current directory. Any exception, such as invalid path characters, returns
    ''' False.
    ''' </summary>
    Private Function PfadInnerhalb(strBasis As String, strName As String) As Boolean
        Try
            Dim strBasisVoll As String = Path.GetFullPath(If(String.IsNullOrEmpty(strBasis), ".", strBasis)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
            Dim strVoll As String = Path.GetFullPath(Path.Combine(strBasisVoll, strName))
            Return strVoll.StartsWith(strBasisVoll, StringComparison.OrdinalIgnoreCase)
        Catch excpt As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows an error box when the unzip operation reports an exception in its end event.
    ''' </summary>
    Private Sub Archive1_EndUnzip(sender As Object, e As EndEventArgs) Handles Archive1.EndUnzip
        Dim caption As String = "Error"

        Try
            If e.Exception IsNot Nothing Then
                MessageBox.Show(Me, e.Exception.Message, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch excpt As NotImplementedException
        End Try

    End Sub

    Private Sub Archive1_Exception(sender As Object, e As ExceptionEventArgs) Handles Archive1.Exception
    End Sub

    Private Sub Archive1_Progress(sender As Object, e As ProgressEventArgs) Handles Archive1.Progress

        Try
            Select Case (e.Status)
                Case Status.File
                Case Status.Finish
            End Select

        Catch excpt As NotImplementedException
            MsgBox("Fehler beim Entpacken", MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
