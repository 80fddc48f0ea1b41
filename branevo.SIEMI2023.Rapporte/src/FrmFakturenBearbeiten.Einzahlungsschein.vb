' Builds and prints one or more payment slips for an invoice, one pass of its loop per slip. Each
' pass finds the bank from the first six characters of the ESR number and confirms both bank and
' billing address against what the invoice already stores. It then loads invoice, bank, project
' and address data into two parallel arrays: strFelder holds field names and strInhalt their
' values, and later steps read some of those values back by position. Depending on the shared flag
' strQR, it builds either a Swiss QR-bill payload or a classic ESR coding line. It also fills a
' DataSet with the invoice's detail lines, then passes arrays and DataSet to
' ModuleTools.AuswertungLLGo with a chosen template, printer and tray. Several shared values are
' changed along the way, among them strQRESRNR, txtESR, strFakNr, intAdressenId, gDruckerSIEMI and
' strSaveVerzDateiLLPdf.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.IO
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleDatenbank
Imports System.Text
Imports branevo.SIEMI2023.Auswertungen.ModuleAuswertungen

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints UneAnzahl.Value slips for the invoice. intFNr supplies the number used in the main
    ''' query and the QR reference. bolMehrere makes the billing address come from the invoice
    ''' rather than from LbAdressen. bolDesign opens the template for design and skips the template
    ''' file check. bolEZ picks a slip template; when it is False, the PDF invoice template is used
    ''' instead. Every message box followed by Exit Sub ends the whole call, so any slips not yet
    ''' printed are dropped.
    ''' </summary>
    Private Sub BESRerstellen(ByVal intFNr As Integer, ByVal bolMehrere As Boolean, Optional ByVal bolDesign As Boolean = False,
                              Optional ByVal bolEZ As Boolean = True)

        Dim myReader As SqlDataReader

        Dim intAnzahlDatensaetze As Integer
        Dim intESRBank As Integer
        Dim intBankDB As Integer
        Dim strCommand As String
        Dim strESR As String
        Dim strIBAN As String
        Dim strAdressen As String
        Dim strIBANUID As String
        Dim strUIDNummer As String

        ' QR mode takes IBAN and UID from the bank number in strQRESRNR. That number is first cut
        ' to six characters, and the cut persists in the shared variable for later passes and
        ' later calls. Only in this branch does an empty UID from the bank fall back to the
        ' company-wide gUIDNummer.
        If strQR = "1" Then
            If strQRESRNR.Length > 6 Then
                strQRESRNR = Mid(strQRESRNR, 1, 6)
            End If
            strIBAN = ModuleTools.IBANlesen(strQRESRNR)
            strIBANUID = strIBAN
            strUIDNummer = ModuleTools.UIDlesen(strQRESRNR)
            If strUIDNummer.Length = 0 Then
                strUIDNummer = gUIDNummer
            End If
        Else
            ' Classic ESR mode reads UID and IBAN from txtESR and has no UID fallback, so a bank
            ' without a UID stops here at the check below.
            strUIDNummer = ModuleTools.UIDlesen(txtESR)
            strIBAN = ModuleTools.IBANlesen(txtESR)
            strIBANUID = strIBAN
        End If

        ' Nothing and an empty string both abort with the same message, before any connection is
        ' opened.
        If IsNothing(strUIDNummer) Then
            MsgBox("Bitte zuerst die UID-Nummer im Bankenstamm oder in den Firmadaten erfassen!", vbCritical, gSoftwareText)
            Exit Sub
        Else
            If strUIDNummer.Length = 0 Then
                MsgBox("Bitte zuerst die UID-Nummer im Bankenstamm oder in den Firmadaten erfassen!", vbCritical, gSoftwareText)
                Exit Sub
            End If
        End If

        If strIBAN.Length = 0 Then
            MsgBox("Bitte zuerst die IBAN Nummer in den Bankdaten erfassen!", vbCritical, gSoftwareText)
            Exit Sub
        End If
        ' The formatted UID is what later goes into the /30/ tag of the QR billing information.
        strUIDNummer = FormatUID(strUIDNummer)

        Dim myDataAdapter As SqlDataAdapter
        Dim strText As String
        Dim arrText As String()
        Dim strMWST As String

        Dim intWaehrungId As Integer
        Dim intBankId As Integer
        Dim strPostKonto1 As String
        Dim strIBAN1 As String
        Dim strLand As String
        Dim strLandCode As String
        Dim strFirmaLandCode As String
        Dim strBetrag As String

        Dim intAnzahl As Integer
        Dim datVon As Date
        Dim datBis As Date
        Dim datFaktura As Date
        Dim dblBruttoBetrag As Double
        Dim strQRCode As String

        Dim bolDirekt As Boolean

        ' strEZ comes from the shared intFakNr, not from the intFNr parameter. It is the invoice
        ' number text shown in eFakturenNummerEinleitung and eRechnungTitel.
        Dim strEZ As String = intFakNr
        Dim intEZ As Short

        ' One loop pass per slip. For example, UneAnzahl = 3 gives passes 1, 2 and 3, each with
        ' its own connection, arrays and print job. A value of 0 prints nothing.
        intAnzahl = UneAnzahl.Value
        For intEZ = 1 To intAnzahl

            ' Both arrays have 97 slots, 0 to 96. When the invoice query returns exactly one row,
            ' the last entry written, fKZeile10, lands on index 96.
            Const intAnzahlVerwenderteFelder As Integer = 96
            Dim strFelder(intAnzahlVerwenderteFelder) As String
            Dim strInhalt(intAnzahlVerwenderteFelder) As String
            Dim intFelderIndex As Short

            Dim SQLConn As SqlClient.SqlConnection
            SQLConn = New SqlClient.SqlConnection

            Dim sqlCmd2 As SqlCommand
            sqlCmd2 = New SqlCommand

            Dim myCommand0 As SqlCommand = New SqlCommand()

            Dim RechnungsCommand As SqlCommand
            RechnungsCommand = New SqlCommand

            Dim SQLReader As SqlClient.SqlDataReader

            Dim myDataSet As DataSet = New DataSet()
            Dim DataAdapter As SqlDataAdapter = New SqlDataAdapter()
            Dim a As Integer
            Dim dblMWSTB1 As Double
            Dim dblMWSTB2 As Double
            Dim dblMWSTB3 As Double
            Dim dblMWSTB6 As Double
            Dim dblMWSTB7 As Double
            Dim dblMWSTB9 As Double
            Dim dblBruttoBetrag1 As Double
            Dim strZahlung As String

            ' A fresh connection is opened on every pass. The exit paths before the detail query
            ' close it explicitly before leaving.
            SQLConn.ConnectionString = myConnectionString
            SQLConn.Open()

            ' intESRBank is reset each pass, so a bank found in an earlier pass cannot leak in.
            ' intBankDB is the bank already stored on the invoice, read for the later comparison.
            intESRBank = 0
            'Bank-ID aus Faktura lesen
            intBankDB = ModuleTools.LesenFakturenBankDBId(intFakNr)
            ' Bank-ID lesen nach ESR aus Eingabe der Rechnung
            strCommand = "SELECT BankID FROM dBank WHERE ESR = @ESR and FirmaId = @FirmaId "
            Try
                sqlCmd2.Connection = SQLConn
                sqlCmd2.CommandText = strCommand
                ' sqlCmd2 is reused for the main invoice query, and its parameter collection is
                ' not cleared in between. The @FirmaId added here is the value that query's
                ' FirmaLand subselect is bound to.
                sqlCmd2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If strQR = "1" Then
                    sqlCmd2.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = Mid(strQRESRNR, 1, 6)
                Else
                    sqlCmd2.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = Mid(txtESR, 1, 6)
                End If

                SQLReader = sqlCmd2.ExecuteReader()

                ' If several dBank rows match the six-character ESR prefix, the last one read
                ' wins. NULL BankIDs are skipped.
                While SQLReader.Read
                    If Not SQLReader.IsDBNull(0) Then
                        intESRBank = SQLReader.GetInt32(0)
                    End If
                End While
                sqlCmd2.Dispose()
                SQLReader.Close()

                ' Without a matching bank no slip can be built, so the pass closes its connection
                ' and the call ends.
                If intESRBank = 0 Then
                    MsgBox("Bank für Einzahlungsschein konnte nicht gelesen werden!", MsgBoxStyle.Exclamation, "SIEMI")
                    SQLConn.Close()
                    Exit Sub
                Else
                    ' Asks only when the invoice already has a bank (intBankDB > 0) and it differs
                    ' from the one found by ESR. Answering anything but Yes ends the call.
                    If intBankDB > 0 And Not intESRBank = intBankDB Then


                        strFrage = "Die vorhandene Bank auf dem EZ entspricht nicht der gewählten Bank in der Rechnungsvorlage." + vbLf +
                                "Wollen Sie trotzdem fortfahren und die Bank ersetzen?"

                        Antwort = CType(MsgBox(strFrage, vbYesNo, Nothing), MessageBoxButtons)
                        If Antwort <> vbYes Then
                            SQLConn.Close()
                            Exit Sub
                        End If
                    End If
                End If

                ' strFakNr is the text that is spliced into the main query's IN list and used in
                ' the QR reference and messages.
                strFakNr = intFNr
                ' With several invoices the address comes from the invoice itself. Otherwise
                ' LbAdressen's text is split on " >> ": a single part is used as the key, and for
                ' "A >> B" the second part "B" is used.
                If bolMehrere Then
                    strSuchschluessel = ModuleTools.AdressenLesenZuFakNr(intFakNr, "R")
                Else
                    arrText = Split(LbAdressen.Text, " >> ")
                    If arrText.Length > 0 Then
                        If arrText.Length = 1 Then
                            strSuchschluessel = arrText(0)
                        Else
                            strSuchschluessel = arrText(1)
                        End If

                    Else
                        strSuchschluessel = ModuleTools.AdressenLesenZuFakNr(intFakNr, "R")
                    End If
                End If
                intAdressenId = ModuleTools.AdressenIdLesen(strSuchschluessel)
                intAdressenIdDB = ModuleTools.LesenFakturenAdressenIdDB(intFakNr)
                ' Same confirmation pattern as for the bank: it applies only when the invoice
                ' already stores an address (intAdressenIdDB > 0) that differs from the chosen
                ' one.
                If intAdressenIdDB > 0 And Not intAdressenIdDB = intAdressenId Then
                    strFrage = "Die vorhandene Rechnungsadresse entspricht nicht der gewählten Adresse." + vbLf +
                                    "Wollen Sie trotzdem fortfahren?"
                    Antwort = CType(MsgBox(strFrage, vbYesNo, Nothing), MessageBoxButtons)
                    If Antwort <> vbYes Then
                        SQLConn.Close()
                        Exit Sub
                    End If
                End If
                ' Runs after both confirmations and before the main query. That query joins dBank
                ' through mRechnung.BankId, so it reads whatever the invoice row holds at that
                ' point.
                RechnungsAdresseInDBSchreiben(intAdressenId, intESRBank, strFakNr)

                ' Felder füllen

                intFelderIndex = 0
                ' Indices 0 to 2 are set before the query: two header lines and the amount. The
                ' database-driven fields follow from index 3.
                strFelder(intFelderIndex) = "strZeile1"
                strInhalt(intFelderIndex) = gFirmaName

                intFelderIndex = intFelderIndex + 1
                strFelder(intFelderIndex) = "strZeile2"
                strInhalt(intFelderIndex) = "Fakturen-Einzahlungsschein"

                intFelderIndex = intFelderIndex + 1
                strFelder(intFelderIndex) = "Betrag"

                ' With a single slip the amount comes from UneBetrag99. With several, every slip
                ' except the last uses UneBetrag and the last uses UneBetrag99. For example, with
                ' 3 slips, passes 1 and 2 use UneBetrag and pass 3 uses UneBetrag99.
                If intAnzahl = 1 Then
                    dblBetrag = UneBetrag99.Value
                Else
                    If intEZ < intAnzahl Then
                        dblBetrag = UneBetrag.Value
                    Else
                        dblBetrag = UneBetrag99.Value
                    End If
                End If
                ' BETRAG 
                'ESR umwandeln
                strBetrag = Mid(dblBetrag * 100 + 10000000000, 2, 10)
                strInhalt(intFelderIndex) = strBetrag

                ' Columns are read by position below, so this SELECT order fixes every index. For
                ' example, 12 is dBank.Konto, 14 dBank.ESR1, 26 mProjekte.ProjekteID, 42
                ' mAdressen.Hausnummer, 43 dBank.KundenHausnummer, 44 FakturenBetragFW and 45 the
                ' company's country (mFirma2012.Land, through the bank lookup's @FirmaId). Add new
                ' columns only at the end.
                strCommand = "Select mRechnung.FakturenBetrag, mRechnung.FakturenDatum, mRechnung.BankId as FakBankId,mRechnung.WaehrungId, "
                strCommand = strCommand & " dBank.Bank, dBank.BankPLZ, dBank.BankOrt, dBank.KundenName, "
                strCommand = strCommand & "dBank.KundenStrasse, dBank.KundenPLZ, dBank.KundenOrt,"
                strCommand = strCommand & "dBank.BankNummer, dBank.Konto, dBank.ESR, dBank.ESR1,"
                strCommand = strCommand & "mAdressen.Anrede, mAdressen.Name, mAdressen.VorName, mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Strasse, "
                strCommand = strCommand & "mAdressen.PostFach, mAdressen.PLZ, mAdressen.Ort, mAdressen.Land, mAdressen.SpracheId, mProjekte.ProjekteID, "
                strCommand = strCommand & "mProjekte.Bemerkungen1, mProjekte.Bemerkungen2, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, "
                strCommand = strCommand & "mRechnung.DatumVon, mRechnung.DatumBis, mRechnung.FakturenNummer, mRechnung.Kommentar, "
                strCommand = strCommand & "mRechnung.MWSTB1,mRechnung.MWSTB2,mRechnung.MWSTB3,mRechnung.MWSTB4,mRechnung.MWSTB6,mRechnung.MWSTB7,mRechnung.MWSTB9, mAdressen.Hausnummer, dBank.KundenHausnummer, "
                strCommand = strCommand & "mRechnung.FakturenBetragFW, (SELECT TOP 1 Land FROM mFirma2012 WHERE FirmaId = @FirmaId AND Version = 2023) AS FirmaLand "

                strCommand = strCommand & "from mRechnung "

                strCommand = strCommand & "INNER JOIN dBank ON dBank.BankId = mRechnung.BankId "
                strCommand = strCommand & "INNER JOIN mProjekte ON mProjekte.ProjekteID = mRechnung.ProjekteId "
                strCommand = strCommand & "INNER JOIN mAdressen ON mAdressen.AdressenId = "
                ' With a known address ID the join compares against that number as a literal, e.g.
                ' "mAdressen.AdressenId = 57". Otherwise it follows the project's own AdressenId
                ' column.
                strCommand = strCommand & IIf(intAdressenId > 0, intAdressenId, "mProjekte.AdressenId")
                ' strFakNr is inserted as text into the IN list. Only rows with FakturenArt '1' or
                ' '2' are read, so an invoice of another kind yields no row.
                strCommand = strCommand & " Where mRechnung.FakturenNummer in (" & strFakNr & ") and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2')"

                Try
                    ' These defaults hold whenever the query returns no row or a column is NULL.
                    ' strPostKonto1 and strIBAN1 keep their literal placeholders unless columns 14
                    ' and 12 supply a value.
                    intSpracheId = 0
                    intBankId = 0
                    intWaehrungId = 0
                    strLand = ""
                    strLandCode = ""
                    strFirmaLandCode = ""
                    strPostKonto1 = "+ 010005304>"
                    strIBAN1 = "00-000-0"

                    sqlCmd2.Connection = SQLConn
                    sqlCmd2.CommandText = strCommand

                    myReader = sqlCmd2.ExecuteReader()

                    ' Normally one row is expected. With exactly one row, this loop writes indices
                    ' 3 to 39: Name 4, Vorname 5, Strasse 8, PLZ 10, Ort 11, FirmaName 15,
                    ' FirmaStrasse 16, FirmaPLZ 17, FirmaOrt 18, Hausnummer 38, FirmaHausnummer
                    ' 39. The QR builder reads exactly these numbers, so inserting or removing a
                    ' field before index 40 shifts them.
                    While myReader.Read

                        If Not myReader.IsDBNull(3) Then
                            intWaehrungId = myReader.GetValue(3)
                        Else
                            intWaehrungId = 0
                        End If

                        ' A missing invoice date falls back to today. That date appears in the QR
                        ' message text "RNr. ... vom ...", and its /11/ tag is built from it.
                        If Not myReader.IsDBNull(1) Then
                            datFaktura = myReader.GetValue(1)
                        Else
                            datFaktura = Date.Today
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Anrede"
                        If Not myReader.IsDBNull(15) Then
                            strInhalt(intFelderIndex) = myReader.GetString(15)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Name"
                        If Not myReader.IsDBNull(16) Then
                            strInhalt(intFelderIndex) = myReader.GetString(16)
                        Else
                            ' Some NULL columns get visible placeholder texts instead of empty
                            ' strings, so a gap in the master data shows up on the printed slip.
                            strInhalt(intFelderIndex) = "Name leer"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Vorname"
                        If Not myReader.IsDBNull(17) Then
                            strInhalt(intFelderIndex) = myReader.GetString(17)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Zusatz1"
                        If Not myReader.IsDBNull(18) Then
                            strInhalt(intFelderIndex) = myReader.GetString(18)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Zusatz2"
                        If Not myReader.IsDBNull(19) Then
                            strInhalt(intFelderIndex) = myReader.GetString(19)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Strasse"
                        If Not myReader.IsDBNull(20) Then
                            strInhalt(intFelderIndex) = myReader.GetString(20)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Postfach"
                        If Not myReader.IsDBNull(21) Then
                            strInhalt(intFelderIndex) = myReader.GetString(21)
                        Else
                            strInhalt(intFelderIndex) = ""
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "PLZ"
                        If Not myReader.IsDBNull(22) Then
                            strInhalt(intFelderIndex) = myReader.GetString(22)
                        Else
                            strInhalt(intFelderIndex) = "ohne PLZ"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Ort"
                        If Not myReader.IsDBNull(23) Then
                            strInhalt(intFelderIndex) = myReader.GetString(23)
                        Else
                            strInhalt(intFelderIndex) = "ohne Ort"
                        End If

                        ' The raw country code is kept for later. It is turned into a country name
                        ' after the loop and also checked for the QR country fields.
                        If Not myReader.IsDBNull(24) Then
                            strLandCode = myReader.GetString(24)
                        Else
                            strLandCode = ""
                        End If

                        If Not myReader.IsDBNull(25) Then
                            intSpracheId = myReader.GetValue(25)
                        Else
                            intSpracheId = 0
                        End If

                        ' intBankId is filled from column 26, mProjekte.ProjekteID. It is the
                        ' number that goes into the last six digits of the payment reference and
                        ' into LesenPKNr.
                        If Not myReader.IsDBNull(26) Then
                            intBankId = myReader.GetValue(26)
                        Else
                            intBankId = 0
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Bank"
                        If Not myReader.IsDBNull(4) Then
                            strInhalt(intFelderIndex) = myReader.GetString(4)
                        Else
                            strInhalt(intFelderIndex) = "Bank xyz"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "BankPLZ"
                        If Not myReader.IsDBNull(5) Then
                            strInhalt(intFelderIndex) = myReader.GetString(5)
                        Else
                            strInhalt(intFelderIndex) = "PLZ Bank"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "BankOrt"
                        If Not myReader.IsDBNull(6) Then
                            strInhalt(intFelderIndex) = myReader.GetString(6)
                        Else
                            strInhalt(intFelderIndex) = "Ort Bank"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "FirmaName"
                        If Not myReader.IsDBNull(7) Then
                            strInhalt(intFelderIndex) = myReader.GetString(7)
                        Else
                            strInhalt(intFelderIndex) = "Name Firma"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "FirmaStrasse"
                        If Not myReader.IsDBNull(8) Then
                            strInhalt(intFelderIndex) = myReader.GetString(8)
                        Else
                            strInhalt(intFelderIndex) = "Strasse Firma"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "FirmaPLZ"
                        If Not myReader.IsDBNull(9) Then
                            strInhalt(intFelderIndex) = myReader.GetString(9)
                        Else
                            strInhalt(intFelderIndex) = "PLZ Firma"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "FirmaOrt"
                        If Not myReader.IsDBNull(10) Then
                            strInhalt(intFelderIndex) = myReader.GetString(10)
                        Else
                            strInhalt(intFelderIndex) = "Ort Firma"
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Postkonto"
                        If Not myReader.IsDBNull(12) Then
                            strInhalt(intFelderIndex) = myReader.GetString(12)
                        Else
                            strInhalt(intFelderIndex) = "Ort Firma"
                        End If

                        ' Column 14 (dBank.ESR1) feeds the tail of the classic coding line, and
                        ' column 12 (dBank.Konto) feeds the second Postkonto field. Each keeps its
                        ' initial value when its column is NULL.
                        If Not myReader.IsDBNull(14) Then
                            strPostKonto1 = myReader.GetString(14)
                        End If

                        If Not myReader.IsDBNull(12) Then
                            strIBAN1 = myReader.GetString(12)
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eProjektbemerkungen"
                        strInhalt(intFelderIndex) = ""
                        ' Project remarks are printed only when tProjektBemerkungen is exactly 1.
                        ' Remarks 1 and 2 are joined with a space.
                        If Not tProjektBemerkungen = 0 Then
                            If tProjektBemerkungen = 1 Then
                                If Not myReader.IsDBNull(27) Then
                                    strInhalt(intFelderIndex) = myReader.GetString(27)
                                End If
                                If Not myReader.IsDBNull(28) Then
                                    strInhalt(intFelderIndex) &= " " & myReader.GetString(28)
                                End If
                            End If
                        End If

                        ' The *_t / value pairs follow one rule: the label from the template text
                        ' and the database value are filled together, or both stay empty. For VB
                        ' strings, "= Nothing" is also true for "", so "Not x = Nothing" means
                        ' non-empty.
                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eProjekt_t"
                        strInhalt(intFelderIndex) = ""

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eProjekt"
                        strInhalt(intFelderIndex) = ""
                        If Not tProjekt = Nothing Then
                            ' An explicit tProjektBemText overrides the project code from column
                            ' 29. The code is used only when tProjekt is not blank.
                            If tProjektBemText IsNot Nothing And Not tProjektBemText Is "" Then
                                strInhalt(intFelderIndex - 1) = tProjekt
                                strInhalt(intFelderIndex) = tProjektBemText
                            Else
                                If tProjekt.Trim.Length > 0 And Not myReader.IsDBNull(29) Then
                                    strInhalt(intFelderIndex - 1) = tProjekt
                                    strInhalt(intFelderIndex) = myReader.GetString(29)
                                End If
                            End If
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eProjektNummer_t"
                        strInhalt(intFelderIndex) = ""

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eProjektNummer"
                        strInhalt(intFelderIndex) = ""
                        If Not tProjektNr = Nothing Then
                            If tProjektNr.Trim.Length > 0 And Not myReader.IsDBNull(30) Then
                                strInhalt(intFelderIndex - 1) = tProjektNr
                                strInhalt(intFelderIndex) = myReader.GetString(30)
                            End If
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eFakturenNummerEinleitung_t"
                        strInhalt(intFelderIndex) = ""

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eFakturenNummerEinleitung"
                        strInhalt(intFelderIndex) = strEZ
                        ' On a reminder (tMahnung = "1") the label appears only when
                        ' tMahnungRechnungsnummer is 1. Otherwise a non-blank tFakNr shows it. The
                        ' value field holds strEZ in every case.
                        If Not tMahnung = Nothing AndAlso tMahnung = "1" Then
                            If tMahnungRechnungsnummer = 1 Then
                                strInhalt(intFelderIndex - 1) = tFakNr
                                strInhalt(intFelderIndex) = strEZ
                            End If
                        Else
                            If Not tFakNr = Nothing Then
                                If tFakNr.Trim.Length > 0 Then
                                    strInhalt(intFelderIndex - 1) = tFakNr
                                    strInhalt(intFelderIndex) = strEZ
                                End If
                            End If
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eZeitbereich_t"
                        strInhalt(intFelderIndex) = ""

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eZeitbereich"
                        strInhalt(intFelderIndex) = ""
                        ' Missing period dates become 01.01.1900. datBis also selects the VAT
                        ' rates further down, and both dates feed the /31/ tag.
                        If Not myReader.IsDBNull(31) Then
                            datVon = myReader.GetValue(31)
                        Else
                            datVon = CDate("01.01.1900")
                        End If
                        If Not myReader.IsDBNull(32) Then
                            datBis = myReader.GetValue(32)
                        Else
                            datBis = CDate("01.01.1900")
                        End If
                        If Not tZeitBereich = Nothing Then
                            If tZeitBereich.Trim.Length > 0 Then
                                strInhalt(intFelderIndex - 1) = tZeitBereich
                                strInhalt(intFelderIndex) = datVon & " - " & datBis
                            End If
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eOrtDatum"
                        strInhalt(intFelderIndex) = ""
                        ' Built as optional tDatum prefix, then the invoice date, then either " /
                        ' " plus gKurzz when tUnserZeichen is "Mitarbeiter", or a space plus
                        ' tUnserZeichen. Example: "Datum 01.03.2024 / AB".
                        If Not myReader.IsDBNull(1) Then
                            If Not IsNothing(tDatum) Then
                                strInhalt(intFelderIndex) &= tDatum & " "
                            End If
                            strInhalt(intFelderIndex) &= myReader.GetValue(1)
                            If tUnserZeichen = "Mitarbeiter" Then
                                strInhalt(intFelderIndex) &= " / " & gKurzz
                            Else
                                strInhalt(intFelderIndex) &= " " & tUnserZeichen
                            End If
                        End If

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eRechnungskommentar_t"
                        strInhalt(intFelderIndex) = ""

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "eRechnungskommentar"
                        strInhalt(intFelderIndex) = ""
                        If Not tRechnungKommentar = Nothing Then
                            If tRechnungKommentar.Trim.Length > 0 AndAlso Not myReader.IsDBNull(34) Then
                                strInhalt(intFelderIndex - 1) = tRechnungKommentar
                                strInhalt(intFelderIndex) = myReader.GetString(34)
                            End If
                        End If


                        ' dblBruttoBetrag is the stored gross amount. It is compared with the
                        ' entered slip amount right after the loop.
                        If Not myReader.IsDBNull(0) Then
                            dblBruttoBetrag = myReader.GetValue(0)
                        Else
                            dblBruttoBetrag = 0
                        End If

                        If Not myReader.IsDBNull(44) Then
                            dblBruttoBetrag1 = myReader.GetValue(44)
                        End If

                        ' Column 45 is the company's country, used for the creditor in the QR
                        ' payload. The address country (column 24) is used for the debtor.
                        If Not myReader.IsDBNull(45) Then
                            strFirmaLandCode = myReader.GetString(45)
                        End If

                        If Not myReader.IsDBNull(35) Then
                            dblMWSTB1 = myReader.GetValue(35)
                        Else
                            dblMWSTB1 = 0
                        End If
                        If Not myReader.IsDBNull(36) Then
                            dblMWSTB2 = myReader.GetValue(36)
                        Else
                            dblMWSTB2 = 0
                        End If
                        If Not myReader.IsDBNull(37) Then
                            dblMWSTB3 = myReader.GetValue(37)
                        Else
                            dblMWSTB3 = 0
                        End If
                        If Not myReader.IsDBNull(39) Then
                            dblMWSTB6 = myReader.GetValue(39)
                        Else
                            dblMWSTB6 = 0
                        End If
                        If Not myReader.IsDBNull(40) Then
                            dblMWSTB7 = myReader.GetValue(40)
                        Else
                            dblMWSTB7 = 0
                        End If
                        If Not myReader.IsDBNull(41) Then
                            dblMWSTB9 = myReader.GetValue(41)
                        Else
                            dblMWSTB9 = 0
                        End If

                        ' strAdressen receives column 42, mAdressen.Hausnummer, and strMWST
                        ' receives column 43, dBank.KundenHausnummer. They fill the Hausnummer and
                        ' FirmaHausnummer fields below.
                        If Not myReader.IsDBNull(42) Then
                            strAdressen = myReader.GetString(42)
                        Else
                            strAdressen = ""
                        End If

                        If Not myReader.IsDBNull(43) Then
                            strMWST = myReader.GetString(43)
                        Else
                            strMWST = ""
                        End If

                        ' Field names map to columns as follows: MWST24 = MWSTB1, MWST35 = MWSTB2,
                        ' MWST6/7/9 = MWSTB6/7/9, MWSTAUS = MWSTB3. Column 38, MWSTB4, is not
                        ' read.
                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWST24"
                        strInhalt(intFelderIndex) = dblMWSTB1

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWST35"
                        strInhalt(intFelderIndex) = dblMWSTB2

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWST6"
                        strInhalt(intFelderIndex) = dblMWSTB6

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWST7"
                        strInhalt(intFelderIndex) = dblMWSTB7

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWST9"
                        strInhalt(intFelderIndex) = dblMWSTB9

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "MWSTAUS"
                        strInhalt(intFelderIndex) = dblMWSTB3

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "Hausnummer"
                        strInhalt(intFelderIndex) = strAdressen

                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "FirmaHausnummer"
                        strInhalt(intFelderIndex) = strMWST

                    End While

                    myReader.Close()

                    ' Only an informational message. Processing goes on with the entered amount
                    ' whenever it differs from the stored gross amount.
                    If Not dblBetrag = dblBruttoBetrag Then
                        MsgBox("Achtung, MWST auf QR-Rechnung nicht ausgewiesen!", vbInformation, gSoftware)
                    End If

                    ' A non-blank code is turned into a country name in the address's language
                    ' (intSpracheId). A blank code leaves Land empty.
                    If strLandCode.Trim.Length > 0 Then
                        strLand = LandLesen(strLandCode, intSpracheId)
                    Else
                        strLand = strLandCode
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "Land"
                    strInhalt(intFelderIndex) = strLand

                    strText = ""

                    ' The QR payload is a list of lines separated by LF. The header is "SPC",
                    ' version "0200" and coding type "1", followed by IBAN, creditor, ultimate
                    ' creditor, amount, currency, debtor, reference, message, trailer and billing
                    ' information in a fixed order.
                    If strQR = "1" Then
                        Dim strB As String
                        strB = vbLf
                        strQRCode = "SPC" & strB
                        strQRCode += "0200" & strB

                        strQRCode += "1" & strB


                        'IBAN für Zahlung aus der Schweiz lesen
                        strIBAN = strIBAN.Replace(" ", String.Empty)
                        ' Prüfen, ob IBAN 21 Zeichen lang ist

                        If Not strIBAN.Length = 21 Then
                            ' Spaces are removed first, so "CH93 0076 2011 6238 5295 7" counts as
                            ' 21 characters. Any other length stops the call.
                            MsgBox("Fehler in der IBAN Nummer!", vbCritical, gSoftwareText)
                            SQLConn.Close()
                            Exit Sub
                        End If

                        ' A foreign IBAN only triggers a warning, and the payload is still built
                        ' with it.
                        If Not (Mid(strIBAN, 1, 2) = "CH" Or Mid(strIBAN, 1, 2) = "LI") Then
                            MsgBox("Zahlungen aus dem Ausland können nicht über den Schweizer QR-Code beglichen werden. Bitte geben Sie auf der Rechnung die IBAN / SWIFT/BIC Nr. an!", vbCritical, gSoftwareText)
                        End If
                        strQRCode += strIBAN.Replace(" ", String.Empty) & strB


                        'Kreditor
                        strQRCode += "S" & strB
                        ' The creditor uses structured address type "S": name, street and house
                        ' number, then the postal code cut to 16 and the town cut to 35
                        ' characters.
                        strQRCode += strInhalt(15) & strB
                        strQRCode += strInhalt(16) & strB

                        strQRCode += strInhalt(39) & strB

                        strQRCode += Mid(strInhalt(17), 1, 16).Trim & strB

                        strQRCode += Mid(strInhalt(18), 1, 35).Trim & strB

                        ' strLandCode is the country of the mAdressen row, strFirmaLandCode the
                        ' company's. Anything that is not exactly two characters, empty included,
                        ' becomes CH. The company's code is written for the creditor here; the
                        ' address's for the debtor below, and it is also what the LandCode field
                        ' receives.
                        If strLandCode.Length <> 2 Then
                            strLandCode = "CH"
                            strLand = "Schweiz"
                        End If
                        If strFirmaLandCode.Length <> 2 Then
                            strFirmaLandCode = "CH"
                        End If


                        ' The seven empty lines that follow are the unused ultimate-creditor
                        ' block: address type plus six fields. Dropping one would shift every
                        ' later line of the payload.
                        strQRCode += strFirmaLandCode & strB

                        strQRCode += strB
                        strQRCode += strB
                        strQRCode += strB

                        strQRCode += strB
                        strQRCode += strB
                        strQRCode += strB

                        strQRCode += strB

                        'Betrag
                        If strQRNON = "1" Then

                            ' In NON mode the amount line stays empty so that it can be entered at
                            ' payment time. Otherwise the amount has two decimals, e.g. 1234.5
                            ' becomes "1234.50".
                            strQRCode += strB
                        Else
                            strQRCode += String.Format("{0:0.00}", dblBetrag) & strB
                        End If

                        'Währung CHF oder EUR

                        If intWaehrungId = 0 Then
                            ' Currency ID 0 means CHF here. Any currency other than CHF or EUR
                            ' stops the call, because the payload only allows these two.
                            strZahlung = "CHF"
                        Else
                            strZahlung = WaehrungLesen(intWaehrungId)
                        End If

                        If strZahlung = "CHF" Or strZahlung = "EUR" Then

                            strQRCode += strZahlung & strB
                        Else
                            MsgBox("Währung darf nur CHF oder EUR sein!", vbCritical, gSoftwareText)
                            SQLConn.Close()
                            Exit Sub
                        End If

                        If strQRNON = "1" Then

                            ' NON mode leaves the debtor block empty (seven lines), writes
                            ' reference type NON with an empty reference, then the message and the
                            ' "EPD" trailer. No billing information follows.
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += strB
                            strQRCode += "NON" & strB
                            strQRCode += strB

                            strQRCode += "RNr. " & strFakNr & " vom " & datFaktura & strB
                            strQRCode += "EPD"
                        Else

                            strQRCode += "S" & strB

                            ' The debtor name is "Vorname Name" cut to 70 characters when the
                            ' first name has more than one character. Otherwise it is the surname
                            ' alone, cut to 60.
                            If strInhalt(5).Length > 1 Then
                                strQRCode += Mid(strInhalt(5) & " " & strInhalt(4), 1, 70).Trim & strB
                            Else
                                strQRCode += Mid(strInhalt(4), 1, 60).Trim & strB
                            End If

                            strQRCode += Mid(strInhalt(8), 1, 70).Trim & strB
                            strQRCode += Mid(strInhalt(38), 1, 5) & strB
                            strQRCode += Mid(strInhalt(10), 1, 16).Trim & strB
                            strQRCode += Mid(strInhalt(11), 1, 35).Trim & strB


                            strQRCode += strLandCode & strB

                            'Referenz
                            strQRCode += "QRR" & strB

                            ' The bank number is padded with zeros to 12 characters, and the
                            ' padding persists in the shared strQRESRNR. Example: "123456" becomes
                            ' "123456000000".
                            If strQRESRNR.Length < 12 Then
                                Dim intNull As Int16

                                For intNull = 1 To 12 - strQRESRNR.Length

                                    strQRESRNR += "0"

                                Next
                            End If
                            ' The reference is 12 + 8 + 6 digits before StringMitPruefziffer runs.
                            ' Example: invoice 4711 gives Mid(100004711, 2, 8) = "00004711", and
                            ' project ID 26 gives Mid(1000026, 2, 6) = "000026". Invoice numbers
                            ' above eight digits or IDs above six would not fit these widths.
                            strESR = strQRESRNR.Trim & Mid(100000000 + CInt(strFakNr), 2, 8) & Mid(1000000 + intBankId, 2, 6)
                            strESR = StringMitPruefziffer(strESR)
                            strText = strESR

                            strQRCode += strESR & strB

                            'Mitteilungen
                            strQRCode += "RNr. " & strFakNr & " vom " & datFaktura & strB

                            strQRCode += "EPD" & strB

                            'Rechnungsparameter
                            strQRCode += "//S1"   ' Code für Rechnung "S1"
                            ' Billing information starts with "//S1" and then carries tagged
                            ' values: /10/ invoice number, /11/ invoice date, /20/ fixed text,
                            ' /30/ UID, /31/ period from-to, /32/ VAT rates, /40/ payment terms.
                            ' The date tags are built with DatumYYMMTT.
                            strQRCode += "/10/RE" & strFakNr
                            strQRCode += "/11/" & DatumYYMMTT(datFaktura)
                            strQRCode += "/20/SIEMI"
                            strQRCode += "/30/" & strUIDNummer
                            strQRCode += "/31/" & DatumYYMMTT(datVon) & DatumYYMMTT(datBis)
                            ' The /32/ value comes from MWST_Saetze_Lesen for this invoice and
                            ' amount.
                            strQRCode += "/32/" & MWST_Saetze_Lesen(strFakNr, dblBetrag)


                            ' Payment terms are written as "0:" plus a number of days. A tMahnTage
                            ' of zero (which equals Nothing) or NaN falls back to 30 days.
                            If Not tMahnTage = Nothing Then
                                If Not Single.IsNaN(tMahnTage) Then
                                    strQRCode += "/40/0:" & tMahnTage
                                Else
                                    strQRCode += "/40/0:30"
                                End If
                            Else
                                strQRCode += "/40/0:30"
                            End If
                        End If
                    Else
                        ' The classic slip has no QR payload. txtESR is trimmed and its IBAN read
                        ' again before the coding line is assembled.
                        strQRCode = ""

                        txtESR = txtESR.Trim
                        strIBAN = ModuleTools.IBANlesen(txtESR)
                        strIBANUID = strIBAN

                        ' The amount part is "01" followed by the ten amount digits, run through
                        ' StringMitPruefziffer. Example: "0000012345" becomes "010000012345"
                        ' before that call.
                        strBetrag = "01" & strBetrag
                        strBetrag = StringMitPruefziffer(strBetrag)
                        If txtESR.Length < 12 Then
                            Dim intNull As Int16

                            For intNull = 1 To 12 - txtESR.Length
                                txtESR = txtESR & "0"
                            Next
                        End If

                        ' Same 12 + 8 + 6 reference layout as in QR mode, but built on txtESR,
                        ' whose zero padding also persists.
                        strText = txtESR & Mid(100000000 + CInt(strFakNr), 2, 8) & Mid(1000000 + intBankId, 2, 6)
                        strText = StringMitPruefziffer(strText)
                        ' The coding line is the amount part, then ">", then the checked
                        ' reference, then strPostKonto1 from dBank.ESR1 or its initial value.
                        strText = strBetrag & ">" & strText & strPostKonto1
                    End If

                    ' ESR holds the QR reference in QRR mode, stays empty in NON mode, and holds
                    ' the full coding line on classic slips.
                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ESR"
                    strInhalt(intFelderIndex) = strText

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "IBAN"
                    strInhalt(intFelderIndex) = strIBANUID

                    ' A second entry named Postkonto follows the first one at index 19. Both are
                    ' derived from dBank.Konto when that column is set.
                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "Postkonto"
                    strInhalt(intFelderIndex) = strIBAN1

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eBetreff_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eBetreff"
                    strInhalt(intFelderIndex) = ""
                    ' Zusatz2 and e-mail are read for the billing address (intAdressenId). The
                    ' subject comes from the shared intAdressenIdProjekt.
                    Dim strAdressenZusatz2 As String
                    strAdressenZusatz2 = AdressenZusatz2Lesen(intAdressenId, "R")
                    Dim strBetreffProjekt As String
                    Dim strEMailAdresse As String
                    strBetreffProjekt = AdressenBetreffLesen(intAdressenIdProjekt, "B")
                    strEMailAdresse = AdressenEMailLesen(intAdressenId, "R")

                    If Not tBetreff = Nothing Then
                        ' The subject label and text are shown only when both the template label
                        ' and the project's subject are non-blank.
                        If tBetreff.Trim.Length > 0 And strBetreffProjekt.Trim.Length > 0 Then
                            strInhalt(intFelderIndex - 1) = tBetreff
                            strInhalt(intFelderIndex) = strBetreffProjekt
                        End If
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eMWSTNr_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eMWSTNr"
                    strInhalt(intFelderIndex) = ""
                    If Not tMWST = Nothing And Not tMWSTNr = Nothing Then
                        If tMWST.Trim.Length > 0 And tMWSTNr.Trim.Length > 0 Then
                            strInhalt(intFelderIndex - 1) = tMWST
                            strInhalt(intFelderIndex) = tMWSTNr
                        End If
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto1_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto1"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto2_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto2"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto3_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto3"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto4_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto4"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto5_t"
                    strInhalt(intFelderIndex) = ""

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ePCKonto5"
                    strInhalt(intFelderIndex) = ""
                    ' At this point intFelderIndex sits on ePCKonto5, so offsets -9 to 0 reach
                    ' ePCKonto1_t to ePCKonto5. Accounts 2 to 5 are filled only when account 1 is
                    ' set.
                    If Not tPCKonto1t = Nothing And Not tPCKonto1 = Nothing Then
                        If tPCKonto1.Trim.Length > 0 Then
                            strInhalt(intFelderIndex - 9) = tPCKonto1t
                            strInhalt(intFelderIndex - 8) = tPCKonto1
                            If Not tPCKonto2t = Nothing And Not tPCKonto2 = Nothing Then
                                If tPCKonto2.Trim.Length > 0 Then
                                    strInhalt(intFelderIndex - 7) = tPCKonto2t
                                    strInhalt(intFelderIndex - 6) = tPCKonto2
                                End If
                            End If
                            If Not tPCKonto3t = Nothing And Not tPCKonto3 = Nothing Then
                                If tPCKonto3.Trim.Length > 0 Then
                                    strInhalt(intFelderIndex - 5) = tPCKonto3t
                                    strInhalt(intFelderIndex - 4) = tPCKonto3
                                End If
                            End If
                            If Not tPCKonto4t = Nothing And Not tPCKonto4 = Nothing Then
                                If tPCKonto4.Trim.Length > 0 Then
                                    strInhalt(intFelderIndex - 3) = tPCKonto4t
                                    strInhalt(intFelderIndex - 2) = tPCKonto4
                                End If
                            End If
                            If Not tPCKonto5t = Nothing And Not tPCKonto5 = Nothing Then
                                If tPCKonto5.Trim.Length > 0 Then
                                    strInhalt(intFelderIndex - 1) = tPCKonto5t
                                    strInhalt(intFelderIndex) = tPCKonto5
                                End If
                            End If

                        End If
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eMail"
                    strInhalt(intFelderIndex) = strEMailAdresse

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eRechnungTitel"
                    strInhalt(intFelderIndex) = ""
                    ' The invoice number is appended to the title only when tFakNr is empty, and
                    ' on a reminder only if tMahnungRechnungsnummer is "1". When tFakNr is set,
                    ' the number has its own field, so the title stays bare.
                    If Not tRechnung = Nothing Then
                        If tFakNr = Nothing Then
                            If Not tMahnung = Nothing Then
                                If tMahnung = "1" Then
                                    If tMahnungRechnungsnummer = "1" Then
                                        strInhalt(intFelderIndex) = tRechnung & " " & strEZ
                                    Else
                                        strInhalt(intFelderIndex) = tRechnung
                                    End If
                                Else
                                    strInhalt(intFelderIndex) = tRechnung & " " & strEZ
                                End If
                            Else
                                strInhalt(intFelderIndex) = tRechnung & " " & strEZ
                            End If
                        Else
                            strInhalt(intFelderIndex) = tRechnung
                        End If
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "tMWST24"
                    ' VAT labels and rates use codes 2, 3, 6, 7 and 9. Rates are taken for the
                    ' period end datBis, which is 01.01.1900 when DatumBis is NULL.
                    strInhalt(intFelderIndex) = LesenMWSTText(2)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "tMWST35"
                    strInhalt(intFelderIndex) = LesenMWSTText(3)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "tMWST6"
                    strInhalt(intFelderIndex) = LesenMWSTText(6)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "tMWST7"
                    strInhalt(intFelderIndex) = LesenMWSTText(7)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "tMWST9"
                    strInhalt(intFelderIndex) = LesenMWSTText(9)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "MWST24Satz"
                    strInhalt(intFelderIndex) = LesenMWSTSatz(2, datBis)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "MWST35Satz"
                    strInhalt(intFelderIndex) = LesenMWSTSatz(3, datBis)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "MWST6Satz"
                    strInhalt(intFelderIndex) = LesenMWSTSatz(6, datBis)


                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "MWST7Satz"
                    strInhalt(intFelderIndex) = LesenMWSTSatz(7, datBis)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "MWST9Satz"
                    strInhalt(intFelderIndex) = LesenMWSTSatz(9, datBis)

                    ' Freizeilen auf der Rechnung einlesen
                    For a = 1 To 10
                        ' Always writes ten fZeile fields. Lines beyond UBound(tFuss1), and empty
                        ' lines, become empty strings, so the template always finds fZeile1 to
                        ' fZeile10.
                        If a <= UBound(tFuss1) Then
                            If Not tFuss1(a) = Nothing Then
                                intFelderIndex = intFelderIndex + 1
                                strFelder(intFelderIndex) = "fZeile" & a
                                strInhalt(intFelderIndex) = tFuss1(a)
                            Else
                                intFelderIndex = intFelderIndex + 1
                                strFelder(intFelderIndex) = "fZeile" & a
                                strInhalt(intFelderIndex) = ""
                            End If
                        Else
                            intFelderIndex = intFelderIndex + 1
                            strFelder(intFelderIndex) = "fZeile" & a
                            strInhalt(intFelderIndex) = ""
                        End If
                    Next

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "mitKommentar"
                    If CbMitKommentar.Checked Then
                        strInhalt(intFelderIndex) = "1"
                    Else
                        strInhalt(intFelderIndex) = "0"
                    End If

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "eDebitor"
                    ' The debtor field comes from LesenPKNr with the project ID held in intBankId.
                    strInhalt(intFelderIndex) = LesenPKNr(intBankId)



                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ESR_QR"
                    strInhalt(intFelderIndex) = strQRCode


                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "ESR_QR_UTF8"
                    ' The payload is stored twice, as is and converted by StringToUTF8, so the
                    ' template can use either form.
                    strInhalt(intFelderIndex) = StringToUTF8(strQRCode)

                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "Waehrung"

                    ' The printed currency falls back to gLeitWaehrung for ID 0, whereas the QR
                    ' payload writes CHF in that case.
                    If intWaehrungId = 0 Then
                        strInhalt(intFelderIndex) = gLeitWaehrung
                    Else
                        strInhalt(intFelderIndex) = ModuleTools.WaehrungLesen(intWaehrungId)
                    End If


                    intFelderIndex = intFelderIndex + 1
                    strFelder(intFelderIndex) = "AnzahlEintraege"
                    ' A placeholder only. The count of detail rows overwrites it later, which
                    ' works because intFelderIndex still points at this slot then.
                    strInhalt(intFelderIndex) = 0

                Catch ex As DataException
                    MsgBox("Fehler beim Einlesen des Rechnungsdetails :" & ex.Message)
                    SQLConn.Close()
                    Exit Sub
                End Try

                Dim strDatSet As String
                Dim strWhereH As String
                Dim strWhereS As String
                Dim TextDatum As Date

                myDataAdapter = New SqlDataAdapter()
                Dim myDataSet0 As DataSet = New DataSet


                TextDatum = ModuleTools.LesenDatumSatz2(3)

                Try
                    ' The detail lines come from one query when the per-day list is off or the
                    ' document is a reminder. Otherwise they come from two per-day queries whose
                    ' tables are merged.
                    If CbMitLstProTag.Checked = False Or tMahnung = "1" Then
                        strDatSet = SQLFakturaDetail("", strFakNr, TextDatum, intAdressenId, "")
                        sqlCmd2.Connection = SQLConn
                        sqlCmd2.CommandText = strDatSet
                        myDataAdapter.SelectCommand = sqlCmd2
                        myDataAdapter.Fill(myDataSet, "Auswertung")

                        SetWaehrungFaktor(myDataSet, strFakNr)
                    Else
                        If CbHonorarSpesen.Checked = False Then
                            ' Service codes are split into two groups. Example: code 450000 falls
                            ' under strWhereS while CbHonorarSpesen is unchecked, but under
                            ' strWhereH (100000 to 699999) once it is checked. Codes from 900000
                            ' join strWhereH only when CbMitNichtVerrLst is checked.
                            strWhereH = " ((mLeistungen.LeistungenCode>=100000 and  mLeistungen.LeistungenCode<400000) or (mLeistungen.LeistungenCode>=600000 and mLeistungen.LeistungenCode<700000) or (mLeistungen.LeistungenCode>=700100 and mLeistungen.LeistungenCode<700300)"
                            If CbMitNichtVerrLst.Checked = True Then
                                strWhereH &= " or (mLeistungen.LeistungenCode>=900000))"
                            Else
                                strWhereH &= ")"
                            End If
                            strWhereS = " ((mLeistungen.LeistungenCode>=400000 and  mLeistungen.LeistungenCode<=599999) or (mLeistungen.LeistungenCode>=800000 and mLeistungen.LeistungenCode<900000) or (mLeistungen.LeistungenCode>=700000 and mLeistungen.LeistungenCode<700100) or (mLeistungen.LeistungenCode>=700300 and mLeistungen.LeistungenCode<700500))"
                        Else
                            strWhereH = " ((mLeistungen.LeistungenCode>=100000 and  mLeistungen.LeistungenCode<=699999) or (mLeistungen.LeistungenCode>=700000 and mLeistungen.LeistungenCode<700300)"
                            If CbMitNichtVerrLst.Checked = True Then
                                strWhereH &= " or (mLeistungen.LeistungenCode>=900000))"
                            Else
                                strWhereH &= ")"
                            End If
                            strWhereS = " ((mLeistungen.LeistungenCode>=800000 and  mLeistungen.LeistungenCode<=899999) or (mLeistungen.LeistungenCode>=700300 and  mLeistungen.LeistungenCode<700500))"
                        End If

                        ' The first group fills myDataSet and the second fills myDataSet0. Merge
                        ' adds the second group's rows to the "Auswertung" table in myDataSet.
                        strDatSet = SQLFakturaDetail("proTag", strFakNr, TextDatum, intAdressenId, strWhereH)

                        sqlCmd2.Connection = SQLConn

                        sqlCmd2.CommandText = strDatSet
                        sqlCmd2.CommandType = CommandType.Text
                        myDataAdapter.SelectCommand = sqlCmd2
                        myDataAdapter.Fill(myDataSet, "Auswertung")

                        strDatSet = SQLFakturaDetail("proTag2", strFakNr, TextDatum, intAdressenId, strWhereS)

                        myCommand0.Connection = SQLConn
                        myCommand0.CommandText = strDatSet
                        myCommand0.ExecuteNonQuery()

                        myDataAdapter.SelectCommand = myCommand0
                        myDataAdapter.Fill(myDataSet0, "Auswertung")


                        myDataSet.Merge(myDataSet0)

                        SQLConn.Close()

                        SetWaehrungFaktor(myDataSet, strFakNr)
                    End If
                    myDataAdapter.Dispose()

                    sqlCmd2.Dispose()
                    myCommand0.Dispose()
                    RechnungsCommand.Dispose()

                    SQLConn.Close()
                Catch ex As DataException
                    MsgBox("Fehler beim Einlesen des Rechnungsdetails :" & ex.Message)
                    SQLConn.Close()
                    Exit Sub
                End Try

                ' The row count of the first table becomes AnzahlEintraege. An empty result gives
                ' 0 and ends the call below only when bolEZ is False.
                intAnzahlDatensaetze = myDataSet.Tables(0).Rows.Count
                'Zeilen dev Rechnung lesen
                strInhalt(intFelderIndex) = intAnzahlDatensaetze
                intFelderIndex = intFelderIndex + 1
                strFelder(intFelderIndex) = "LandCode"
                ' LandCode gets the code as normalised in QR mode (CH when it was not two
                ' characters). In classic mode it is the raw address country code.
                strInhalt(intFelderIndex) = strLandCode

                For a = 1 To 10
                    ' Header lines follow the same rule as the footer lines: exactly ten fKZeile
                    ' fields, with empty strings for missing entries.
                    If a <= UBound(tKopf) Then
                        If Not tKopf(a) = Nothing Then
                            intFelderIndex = intFelderIndex + 1
                            strFelder(intFelderIndex) = "fKZeile" & a
                            strInhalt(intFelderIndex) = tKopf(a)
                        Else
                            intFelderIndex = intFelderIndex + 1
                            strFelder(intFelderIndex) = "fKZeile" & a
                            strInhalt(intFelderIndex) = ""
                        End If
                    Else
                        intFelderIndex = intFelderIndex + 1
                        strFelder(intFelderIndex) = "fKZeile" & a
                        strInhalt(intFelderIndex) = ""
                    End If
                Next

                Dim strVorlage As String
                ' Slip mode uses the QR template or txtVorlage, depending on strQR. Otherwise the
                ' PDF invoice template is used and an invoice without detail rows stops the call.
                If bolEZ Then
                    If strQR = "1" Then
                        strVorlage = ModuleTools.GetAuswertung(strQRVorlage, True)
                    Else
                        strVorlage = ModuleTools.GetAuswertung(txtVorlage, True)
                    End If
                Else
                    strVorlage = ModuleTools.GetAuswertung(IniRechnungLLPdf, True)

                    If myDataSet.Tables(0).Rows.Count = 0 Then
                        MsgBox("Faktura-Nr. " & strFakNr & " nicht vorhanden¨", vbInformation, "SIEMI")
                        Exit Sub
                    End If

                End If

                ' The template file must exist unless the call opens the designer.
                If Not File.Exists(strVorlage) And Not bolDesign Then

                    MsgBox("Einzahlungsschein konnte nicht gelesen werden!", vbCritical, "SIEMI")
                    Exit Sub
                End If

                ' In slip mode the shared PDF target path is replaced by the slip path, and it
                ' keeps that value after this call.
                If bolEZ Then
                    strSaveVerzDateiLLPdf = strSaveVerzDateiEZPdf
                End If

                ' The shared printer is switched to the slip printer only for this print job and
                ' set back right after AuswertungLLGo returns.
                strDruckerSIEMI = gDruckerSIEMI
                gDruckerSIEMI = strDruckerEZ

                ' Direct printing follows CbDirektReport when URbReport is selected, otherwise
                ' CbEZDirekt.
                If URbReport.Checked = True Then
                    bolDirekt = CbDirektReport.Checked
                Else
                    bolDirekt = CbEZDirekt.Checked
                End If
                If strQR = "1" Then
                    ' QR slips print from strQRSchacht and classic slips from txtSchacht.
                    ' Everything else passed to the print call is the same.
                    ModuleTools.AuswertungLLGo(strVorlage, myDataSet, strFelder, strInhalt, bolDesign, bolDirekt, "List", Nothing, strSaveVerzDateiLLPdf,
                                        strQRSchacht)
                Else
                    ModuleTools.AuswertungLLGo(strVorlage, myDataSet, strFelder, strInhalt, bolDesign, bolDirekt, "List", Nothing, strSaveVerzDateiLLPdf, txtSchacht)
                End If

                gDruckerSIEMI = strDruckerSIEMI

            Catch ex As NotImplementedException
                ' This outer handler catches only NotImplementedException. It closes the
                ' connection and ends the call, skipping the remaining slips.
                MsgBox("Fehler beim Lesen der Bank für den Einzahlungsschein:" & ex.Message, vbCritical, "SIEMI")
                SQLConn.Close()
                Exit Sub
            End Try
        Next

    End Sub


End Class
