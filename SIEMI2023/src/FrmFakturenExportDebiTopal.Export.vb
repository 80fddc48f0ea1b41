' Transfers customer invoices from the SQL Server tables into a Topal accounting client as open
' items, one Topal invoice per invoice number. BtnOK_Click first builds a comma-separated list of
' invoice numbers, either from strAuswahlFakturen or from a range query. It then opens the Topal
' client if needed and checks the fiscal year, accounts, payment term and party accounts before
' asking the user to confirm. For each invoice it reads the header and debits the full amount on
' the project's FibuKonto. It then sums the report lines, grouped by account, VAT line and VAT
' code, into opposite-side postings, and puts any rounding remainder on the last group. After
' Topal saves the invoice, mRechnung.BuchungFibu is set to '1' so the range query no longer picks
' it up; TpManager, tpInvoice, tpParty, tpAccount and bolSaldosatz are held outside this method
' and shared with helpers such as KontiTesten and PKTesten.
Imports System.Data.SqlClient

Imports TopalClient
Imports TopalTypes
Imports TopalServerAPI

Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        ' One connection and one command are reused for every query in this method. Each later use
        ' sets Connection and CommandText again and clears Parameters, so the previous statement's
        ' values are not sent along with the next one.
        Dim mySqlConnection As New SqlClient.SqlConnection 'Spezialanforderung
        Dim mySqlCommand As New SqlClient.SqlCommand 'Spezialanforderung
        Dim mydate As String

        ' Today's date is stored as a string through Visual Basic's implicit conversion and turned
        ' back into a Date with CDate for the UpdatedDate column, so both conversions follow the
        ' current culture.
        mydate = Date.Today

        Dim vonFaktura, bisFaktura As Integer
        Dim strFaktura As String
        Dim strAus() As String
        Dim i, iAnz As Integer
        Dim rFaktura As Integer

        ' Despite its name, OldPerKto receives mProjekte.FibuKonto from the header query and
        ' supplies the account of the first, debit posting. It is declared outside the invoice
        ' loop and is not among the values cleared per invoice.
        Dim OldPerKto As String = ""
        ' Account of the report-line group currently being summed. It is set from the first row
        ' with a non-NULL FibuKonto and compared with each later row's account to detect a group
        ' change.
        Dim OldSammelPerKto As Integer
        Dim Sql As String
        Dim b As Boolean

        Dim FaktDatum As Date
        Dim tpDatumVon, tpDatumBis As Date

        Dim rPerKto As Integer 'Gibt das Personenkonto vom Rechnungskopf zurück
        Dim rPKBez As String 'Projektbezeichnung zum Buchungstext

        Dim rBetrag As Double
        Dim rBetragFW As Double
        Dim rMWSTB1 As Double
        Dim rMWSTB2 As Double
        Dim rMWSTB3 As Double

        Dim rFaktArt As Char

        Dim rProjektID As Integer
        Dim rESRKunde As Integer
        Dim rESR As String
        Dim rMWSTBerechnen As Integer
        Dim rVonDatumSatz2 As Date
        Dim rBisDatumSatz2 As Date
        Dim rMWSTB6 As Double
        Dim rMWSTB7 As Double
        Dim rMWSTB9 As Double

        Dim rRabatt As Double

        Dim errCode As Integer
        Dim AccountFID As Integer
        Dim SammelAccountFID As Integer
        Dim VatFID As Integer

        Dim rMenge As Double
        Dim rProMenge As Double
        Dim rMengeFaktor As Double
        Dim rBetragNetto As Double
        Dim rBetragZeile As Double
        Dim rMWSTBetrag As Double

        Dim rMWSTID As Integer
        Dim rMWSTCode As Integer
        Dim OldMWSTCode As Integer
        Dim rMWSTFaktor As Double
        Dim rMWSTFaktor2 As Double

        Dim rLeistungenKonto As Integer
        Dim rLeistungenCode As Integer
        Dim rKostenart As Integer
        Dim rKostenstelle As Integer
        Dim rWaehrungid As Integer 'Spezialanforderung
        Dim rWaehrungFaktor As Double

        ' Running totals of the rounded, signed group nets (SumMWSTBetrag) and group VAT
        ' (SumMWSTBetragSatz2). After the last group they are subtracted from the header amount to
        ' give the remainder mySaldo.
        Dim SumMWSTBetrag As Double
        Dim SumMWSTBetragSatz2 As Double
        Dim SumBetragBrutto As Double

        ' Foreign-currency counterparts of the totals above. They only grow when the line currency
        ' differs from the lead currency gLeitWaehrung; otherwise they stay 0.
        Dim SumMWSTBetragWfw As Double
        Dim SumMWSTBetragWfwSatz2 As Double
        Dim SumBetragBruttoWfw As Double 'Spezialanforderung

        '02.10.2009   MWST zu Buchungsstreifen im Leistungsjournal und überschriebene MWST in den Buchungsstreifen
        Dim rMWSTSatzTotal As String = ""      'Spezialanforderung
        ' rMWSTSatzProj keeps the main rate and rMWSTExportCodeSaldosatz the main export code of
        ' the current row. This lets rMWSTFaktor and rMWSTSatzTotal switch to second-rate values
        ' for one row and back to the main values for the next.
        Dim rMWSTSatzProj As Double
        Dim rMWSTExportCodeSaldosatz As String

        Dim rRapporteDatum As Date
        ' Contrary to the names, OldMWSTBetrag sums the net line amounts of the current group and
        ' OldMWSTBetragSatz2 sums their VAT. MWSTBetragWfw and MWSTBetragWfwSatz2 hold the same
        ' two values converted with the line's currency factor.
        Dim OldMWSTBetrag, OldMWSTBetragSatz2 As Double 'Spezialanforderung
        Dim MWSTBetragWfw, MWSTBetragWfwSatz2 As Double

        'Leistungen, die eine differente MWST aufweisen (z.B. Reisemehrspesen)
        Dim rMWSTZeile, OldMWSTZeile As Integer  'Spezialanforderung
        ' rMWSTExportCode_Ausnahme holds dMWST.ExportCode2, which replaces the main export code
        ' for lines dated inside the second-rate window. rInklExkl holds the upper-cased first
        ' character of dMWST.InklExkl, and only "I" makes the VAT be taken out of the line amount.
        Dim rMWSTExportCode_Ausnahme As String 'Spezialanforderung
        Dim rInklExkl As Char

        Dim sConnectionStrng As String
        ' The header amount minus all rounded group nets and VAT, rounded to two decimals. It is
        ' added to the last group so that the postings add up to the invoice total.
        Dim mySaldo As Double

        'Connections and Command objects
        Dim myReader As SqlClient.SqlDataReader

        ' The transfer needs either a From number other than "0" in the range combo or a non-empty
        ' list in strAuswahlFakturen. With neither, it stops before any database or Topal access.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & Chr(10) & Chr(10)
            Exit Sub
        End If

        'Fakturabereich in Integer wandeln
        Try
            ' A non-numeric range text makes both bounds 0. Without a selection list, the range
            ' query then matches only invoice number 0 and in practice stops at the empty-list
            ' check further down.
            vonFaktura = CInt(CmbVonFakNr.Text)
            bisFaktura = CInt(CmbBisFakNr.Text)
        Catch ex As InvalidCastException

            vonFaktura = 0
            bisFaktura = 0

        Catch ex As FormatException

            vonFaktura = 0
            bisFaktura = 0

        End Try

        RichTextBox1.Text = "Beginn Überprüfung der Leistungscode/Konti und " & gProjektBezeichnungMZ & Chr(10) & Chr(10)

        'Fakturen in Array einlesen
        If strAuswahlFakturen.Trim.Length > 0 Then
            ' A selection list is taken as it stands, so it must already be a comma-separated
            ' string of invoice numbers. The range query and its 1000-invoice limit do not apply
            ' in that case.
            strFaktura = strAuswahlFakturen
        Else

            ' Picks only invoices of type '1' or '2' with BuchungFibu = '0', belonging to company
            ' gFirma and to projects that are not locked, in ascending number order. Invoices
            ' flagged after a successful transfer therefore drop out of every later run.
            Sql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            Sql += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            Sql += " where mProjekte.FirmaId=@FirmaId_1 and mProjekte.Gesperrt = '0'"
            Sql += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            Sql += " and mRechnung.BuchungFibu = '0' "
            Sql += " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
            Sql += " order by FakturenNummer ASC "

            sConnectionStrng = myConnectionString

            mySqlConnection.ConnectionString = sConnectionStrng
            mySqlConnection.Open()

            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = Sql

                ' Both bounds are inclusive, so a range of 100 to 105 can yield up to six invoice
                ' numbers.
                mySqlCommand.Parameters.Add("@FirmaId_1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                mySqlCommand.Parameters.Add("@vonFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = vonFaktura
                mySqlCommand.Parameters.Add("@bisFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = bisFaktura

                myReader = mySqlCommand.ExecuteReader

                iAnz = 0
                strFaktura = ""

                ' Each non-NULL invoice number is appended with a trailing comma, so 101, 102 and
                ' 105 build "101,102,105," before the last comma is cut off below.
                Do While myReader.Read

                    If myReader.IsDBNull(0) = False Then
                        strFaktura = strFaktura & CStr(myReader.GetValue(0)) & ","
                        iAnz = iAnz + 1
                    End If
                    ' A range yielding more than 1000 invoices stops before anything is transferred;
                    ' the range must be narrowed.
                    If iAnz > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        myReader.Close()
                        mySqlConnection.Close()
                        Exit Sub
                    End If
                Loop

                myReader.Close()
                mySqlCommand.Dispose()
                mySqlConnection.Close()

                ' Mid keeps everything except the last character, turning "101,102,105," into
                ' "101,102,105". An empty result stays empty and is caught after the split.
                If strFaktura.Length > 0 Then
                    strFaktura = Mid(strFaktura, 1, strFaktura.Length - 1)
                End If

            Catch sqlEx As SqlException

                mySqlConnection.Close()
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
                Exit Sub

            Catch ex As DataException

                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                Exit Sub

            End Try

        End If

        ' Visual Basic's Split returns one empty element for an empty string, so iAnz is at least
        ' 1 here. The Trim check on strFaktura is what actually detects an empty list.
        strAus = Split(strFaktura, ",")
        iAnz = strAus.Length

        If iAnz = 0 OrElse strFaktura.Trim.Length = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        'Topal Mandant öffnen
        If Not bolTopalOpen Then

            ' TopalMandantOeffnen is only called while bolTopalOpen is false. A false result
            ' aborts the transfer before any check or posting.
            If Not TopalMandantOeffnen() Then

                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & Chr(10) & Chr(10)

                Exit Sub

            End If

        End If

        'Geschäftsjahr
        If TpManager.IsConnected Then

            'Look up the fiscal period
            Dim tpClient As IClient
            ' Walks the Topal client collection to find the entry whose ID equals the connected
            ' client. From that entry it takes DateFrom and DateUntil of the fiscal year whose
            ' name matches the TxTGJ text; if several names match, the last one wins.
            For fisloop As Integer = 0 To TpManager.Clients.Count - 1
                tpClient = TpManager.Clients.GetItem(fisloop)

                If tpClient.ID = TpManager.Client.ID Then
                    For ii As Integer = 0 To tpClient.FiscalYears.Count - 1
                        If tpClient.FiscalYears.Item(ii).name = TxTGJ.Text.Trim Then
                            tpDatumVon = tpClient.FiscalYears.Item(ii).DateFrom
                            tpDatumBis = tpClient.FiscalYears.Item(ii).DateUntil
                        End If
                    Next

                    Exit For
                End If
            Next

            ' If no fiscal year matched, both dates keep the default Date value and are equal, so
            ' the transfer stops here. A start year before 1900 is refused as well.
            If tpDatumVon = tpDatumBis Or Year(tpDatumVon) < 1900 Then
                MsgBox("Bitte zuerst das Geschäftsjahr " & TxTGJ.Value & " in der Buchhaltung eröffnen!", MsgBoxStyle.Information, "SIEMI")
                RichTextBox1.Text += "Bitte zuerst das Geschäftsjahr " & TxTGJ.Value & " in der Buchhaltung eröffnen!" & Chr(10) & Chr(10)
                Exit Sub
            End If

            RichTextBox1.Text += "Geschäftsjahr " & tpDatumVon & " - " & tpDatumBis & Chr(10) & Chr(10)

        End If

        'Konti und Steuerkürzel in der Buchhaltung überprüfen
        If Not KontiTesten(strFaktura) Then

            ' KontiTesten receives the whole comma list. A false result stops the transfer before
            ' anything is written to Topal or the database.
            RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & Chr(10) & Chr(10)

            Exit Sub

        End If


        ' TopalKto comes from TxtFibuKontoDebi and is only validated here. TopalKtoDiff is the
        ' optional account for the remainder; a value of 0 means no such account and skips its
        ' lookup.
        Dim TopalKto As Integer
        Dim TopalKtoDiff As Integer

        'Fibu Konto überprüfen

        '01 Debitoren Konto
        Try
            If IsNumeric(TxtFibuKontoDebi.Text) = True Then
                TopalKto = CInt(TxtFibuKontoDebi.Text)
            Else
                RichTextBox1.Text += "Fehler: Fibukonto Debitoren nicht vorhanden!" & Chr(10)
                Exit Sub
            End If

            ' An account counts as missing when FindAccount returns Nothing or an account with a
            ' negative ID. Both cases stop the transfer.
            tpAccount = TpManager.FindAccount(TopalKto)
            If Not IsNothing(tpAccount) Then
                If tpAccount.ID < 0 Then
                    RichTextBox1.Text += "Fehler: Fibukonto Debitoren " & TopalKto & " nicht vorhanden!" & Chr(10)
                    Exit Sub
                End If
            Else
                RichTextBox1.Text += "Fehler: Fibukonto Debitoren " & TopalKto & " nicht vorhanden!" & Chr(10)
                Exit Sub
            End If


        Catch exx As NotImplementedException
            RichTextBox1.Text += "Fehler bei der Überprüfung des Fibukontos Debitoren!" & Chr(10)
            Exit Sub
        End Try

        '02 Kto für Saldodifferenzen
        Try
            If IsNumeric(TxtFibuKontoDiff.Text) = True Then
                TopalKtoDiff = CInt(TxtFibuKontoDiff.Text)
            Else
                RichTextBox1.Text += "Fehler: Fibukonto für Differenzen nicht vorhanden!" & Chr(10)
                Exit Sub
            End If

            ' A difference account of 0 is accepted without a lookup. In that case the remainder
            ' later stays on the last group's own account.
            If TopalKtoDiff > 0 Then

                tpAccount = TpManager.FindAccount(TopalKtoDiff)
                If Not IsNothing(tpAccount) Then
                    If tpAccount.ID < 0 Then
                        RichTextBox1.Text += "Fehler: Fibukonto für Differenzen " & TopalKtoDiff & " nicht vorhanden!" & Chr(10)
                        Exit Sub
                    End If
                Else
                    RichTextBox1.Text += "Fehler: Fibukonto für Differenzen " & TopalKtoDiff & " nicht vorhanden!" & Chr(10)
                    Exit Sub
                End If

            End If

        Catch ex As NotImplementedException
            RichTextBox1.Text += "Fehler bei der Überprüfung des Fibukontos Debitoren!" & Chr(10)
            Exit Sub
        End Try

        'Zahlungsbedingung überprüfen
        Try
            'Zahlungsbedingung nicht erfasst
            If TxtZahlBed.Text.Trim.Length = 0 Then
                RichTextBox1.Text += "Zahlungsbedingung nicht erfasst!" & Chr(10)
                Exit Sub
            End If

            ' The payment term code is trimmed before the lookup. As with the accounts, Nothing or
            ' a negative ID counts as not found.
            tpPayTerm = TpManager.FindPayTerm(TxtZahlBed.Text.Trim)

            If tpPayTerm Is Nothing Then
                RichTextBox1.Text += "Fehler: Zahlungsbedingung " & TxtZahlBed.Text & " nicht vorhanden!" & Chr(10)
                Exit Sub
            Else
                If tpPayTerm.ID < 0 Then
                    RichTextBox1.Text += "Fehler: Zahlungsbedingung " & TxtZahlBed.Text & " nicht vorhanden!" & Chr(10)
                    Exit Sub
                End If
            End If

        Catch exc As NotImplementedException
            RichTextBox1.Text += "Fehler bei der Überprüfung der Zahlungsbedingungen!" & Chr(10)
            Exit Sub
        End Try

        'Personenkonti überprüfen (false bewirkt, dass nur die Personenkonti angezeigt werden bei denen es im Topal einen Saldo gibt
        If PKTesten(False, TxtFibuKontoDebi.Text) = False Then
            RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & Chr(10) & Chr(10)
            Exit Sub
        End If

        RichTextBox1.Text += "Beginn Transfer" & Chr(10) & Chr(10)

        ' bolSaldosatz is shared state. Below it decides whether a group posting carries the net
        ' amount with separate VAT fields (false) or the gross amount with VatPercent and
        ' VatAmount at 0 (true).
        If CBSaldosatz.Checked = True Then
            bolSaldosatz = True
        Else
            bolSaldosatz = False
        End If


        'Fakturabereich in Integer wandeln
        Try
            ' The bounds are parsed a second time only to build the confirmation text. The invoice
            ' list itself was already fixed in strAus.
            vonFaktura = CInt(CmbVonFakNr.Text)
            bisFaktura = CInt(CmbBisFakNr.Text)
        Catch ex As InvalidCastException

            vonFaktura = 0
            bisFaktura = 0

        Catch ex As FormatException

            vonFaktura = 0
            bisFaktura = 0

        End Try

        Dim sicher As String

        If strAuswahlFakturen.Trim.Length > 0 Then
            sicher = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Topal übergeben?"
        Else
            sicher = "Wollen Sie die Fakturen " & vonFaktura & " bis " & bisFaktura & " an Topal übergeben?"
        End If

        ' Any answer other than Yes cancels the transfer. Up to this point nothing has been
        ' written to Topal or to the database.
        If MsgBox(sicher, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            RichTextBox1.Text += "Transfer abgebrochen!" & Chr(10) & Chr(10)
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting

        Try

            sConnectionStrng = myConnectionString
            mySqlConnection.ConnectionString = sConnectionStrng
            ' From here on, SQL errors not caught by an inner Try end up in the outer Catch at the
            ' end of the method. That includes errors from Open and from the ExecuteReader calls
            ' placed just before their Try blocks.
            mySqlConnection.Open()

            Dim myReaderKopf As SqlClient.SqlDataReader

            For i = 0 To iAnz - 1

                b = False

                ' Each list entry is converted with CLng and stored in the Integer rFaktura. A
                ' non-numeric entry in a selection list raises a cast error here rather than a
                ' SqlException.
                rFaktura = CLng(strAus(i))

                RichTextBox1.Text += "Start Faktura-Nr. " & rFaktura


                'Variablen garantiert leeren
                rBetrag = 0
                rBetragFW = 0
                rMWSTB1 = 0
                rMWSTB2 = 0
                rMWSTB3 = 0
                rMWSTB6 = 0
                rMWSTB7 = 0
                rMWSTB9 = 0

                rWaehrungid = 0
                rESRKunde = 0
                rPerKto = 0

                rPKBez = ""

                rMWSTBerechnen = 0
                rProjektID = 0

                'Werte aus Rechnungskopf lesen
                Sql = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " &
                      " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, " &
                      "mRechnung.BankId,mProjekte.ProjekteCode, " &
                      "mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, " &
                      "mRechnung.FakturenArt, mProjekte.FibuKonto, mProjekte.ProjekteId, mRechnung.MWSTB6, mRechnung.MWSTB7, mRechnung.MWSTB9 " &
                      "From mRechnung INNER JOIN " &
                      "mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId " &
                      "where mRechnung.FakturenNummer = @FakturenNummer and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"

                ' The header query joins the invoice with its project and again accepts only types
                ' '1' and '2'. If no row comes back, the amounts keep the zero values set just
                ' above.
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = Sql
                mySqlCommand.Parameters.Clear()
                mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = rFaktura

                myReaderKopf = mySqlCommand.ExecuteReader

                Try
                    Do While myReaderKopf.Read()

                        ' A NULL invoice date falls back to today, which must then still lie
                        ' inside the chosen fiscal year.
                        If myReaderKopf.IsDBNull(0) = False Then
                            FaktDatum = myReaderKopf.GetDateTime(0)
                        Else
                            FaktDatum = Date.Today
                        End If


                        If myReaderKopf.IsDBNull(1) = False Then
                            rBetrag = myReaderKopf.GetDouble(1)

                        End If

                        If myReaderKopf.IsDBNull(2) = False Then
                            rBetragFW = myReaderKopf.GetDouble(2)
                        End If
                        If myReaderKopf.IsDBNull(3) = False Then
                            rMWSTB1 = myReaderKopf.GetDouble(3)
                        End If

                        If myReaderKopf.IsDBNull(4) = False Then
                            rMWSTB2 = myReaderKopf.GetDouble(4)
                        End If
                        If myReaderKopf.IsDBNull(5) = False Then
                            rMWSTB3 = myReaderKopf.GetDouble(5)
                        End If

                        If myReaderKopf.IsDBNull(6) = False Then
                            rWaehrungid = myReaderKopf.GetInt32(6)
                        End If

                        If myReaderKopf.IsDBNull(7) = False Then
                            ' BankId goes into rESRKunde. A value of 0 or less later means no
                            ' payslip reference is built.
                            rESRKunde = myReaderKopf.GetValue(7)
                        End If

                        ' The booking text starts from ProjekteCode cut to 30 characters, then
                        ' gets ProjekteNummer in parentheses and the invoice number. For example,
                        ' code "Umbau Nord", number "P-12" and invoice 4711 give "Umbau
                        ' Nord(P-12),4711"; without a code it becomes ",4711".
                        If myReaderKopf.IsDBNull(8) = False Then
                            rPKBez = myReaderKopf.GetString(8)
                            If rPKBez.Trim.Length > 30 Then
                                rPKBez = Mid(rPKBez, 1, 30)
                            End If
                        End If
                        If myReaderKopf.IsDBNull(9) = False Then
                            If rPKBez.Trim.Length > 0 Then
                                If myReaderKopf.GetString(9).Trim.Length > 0 Then
                                    rPKBez = rPKBez & "(" & myReaderKopf.GetString(9) & ")," & rFaktura
                                Else
                                    rPKBez = rPKBez & "," & rFaktura
                                End If
                            Else
                                rPKBez = rPKBez & "," & rFaktura
                            End If
                        Else
                            rPKBez = rPKBez & "," & rFaktura
                        End If

                        If rPKBez.Trim.Length = 0 Then
                            rPKBez = gProjektBezeichnungEZ & " nicht gefunden!"
                        End If

                        ' MWSTBerechnen is read as a string and converted implicitly to Integer. A
                        ' value of 0 later selects per-line VAT calculation; any other value
                        ' leaves line VAT at 0.
                        If myReaderKopf.IsDBNull(10) = False Then
                            rMWSTBerechnen = myReaderKopf.GetString(10)
                        End If

                        If myReaderKopf.IsDBNull(11) = False Then
                            rPerKto = myReaderKopf.GetValue(11)
                        End If

                        ' FakturenArt "2" later reverses the sign of every group amount. FibuKonto
                        ' (column 13) becomes the account of the debit posting.
                        If myReaderKopf.IsDBNull(12) = False Then
                            rFaktArt = myReaderKopf.GetString(12)
                        End If

                        If myReaderKopf.IsDBNull(13) = False Then
                            OldPerKto = myReaderKopf.GetInt32(13)
                        End If

                        If myReaderKopf.IsDBNull(14) = False Then
                            rProjektID = myReaderKopf.GetValue(14)
                        End If

                        If myReaderKopf.IsDBNull(15) = False Then
                            rMWSTB6 = myReaderKopf.GetDouble(15)
                        End If

                        If myReaderKopf.IsDBNull(16) = False Then
                            rMWSTB7 = myReaderKopf.GetDouble(16)
                        End If

                        If myReaderKopf.IsDBNull(17) = False Then
                            rMWSTB9 = myReaderKopf.GetDouble(17)
                        End If

                    Loop
                    myReaderKopf.Close()
                    mySqlCommand.Dispose()

                Catch sqlEx As SqlException
                    ' A header read error jumps to adios and ends the whole run, not just this
                    ' invoice.
                    MsgBox("Fehler beim Lesen des Rechnungskopfes! " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
                    GoTo adios
                End Try

                'Datum prüfen
                If FaktDatum < tpDatumVon Or FaktDatum > tpDatumBis Then
                    ' When TpManager was not connected, tpDatumVon and tpDatumBis were never set
                    ' and hold the default Date. Every invoice date then lies outside that range,
                    ' so the run stops at the first invoice. Both bounds are inclusive.
                    MsgBox("Das Fakturadatum der Faktura " & rFaktura & " liegt ausserhalb des Geschäftsjahres der gewählten Buchhaltung! ", MsgBoxStyle.Critical, "SIEMI")
                    RichTextBox1.Text += "...das Fakturadatum liegt ausserhalb des Geschäftsjahres der gewählten Buchhaltung! Der Transfer wird abgebrochen!" & Chr(10)
                    GoTo adios
                End If

                ' Amounts are rounded to two decimals with Math.Round's default round-half-to-even
                ' before the zero test and the postings.
                rBetrag = Math.Round(rBetrag, 2)
                rBetragFW = Math.Round(rBetragFW, 2)
                rMWSTB1 = Math.Round(rMWSTB1, 2)
                rMWSTB2 = Math.Round(rMWSTB2, 2)
                rMWSTB3 = Math.Round(rMWSTB3, 2)
                rMWSTB6 = Math.Round(rMWSTB6, 2)
                rMWSTB7 = Math.Round(rMWSTB7, 2)
                rMWSTB9 = Math.Round(rMWSTB9, 2)

                'Fakturabetrag ist in Nullen, rechnung nicht übertragen

                If Math.Abs(rBetrag) > 0.01 Then

                    ' CBfreieRgNr switches both the party and the invoice lookup to the "Free"
                    ' variants and later fills FreeInvoiceNum instead of InvoiceNum. A non-zero
                    ' error code only shows a message; processing continues with whatever tpParty
                    ' then holds.
                    If CBfreieRgNr.Checked = True Then
                        errCode = TpManager.FindFreeParty(rPerKto, tpParty)
                    Else
                        errCode = TpManager.FindParty(rPerKto, tpParty)
                    End If

                    If errCode <> 0 Then MsgBox(TpManager.GetErrorMessage(errCode))

                    errCode = TpManager.LoadParty(tpParty)
                    If errCode <> 0 Then MsgBox(TpManager.GetErrorMessage(errCode))

                    TpManager.LoadInvoices()

                    If CBfreieRgNr.Checked = True Then
                        errCode = TpManager.FindFreeInvoice(rFaktura, True, tpInvoice)
                    Else
                        errCode = TpManager.FindInvoice(rFaktura, True, tpInvoice)
                    End If

                    ' errCode 0 means Topal already has this invoice number, so it is logged and
                    ' skipped. BuchungFibu is not set in this branch, so the invoice remains
                    ' selectable in later runs.
                    If errCode = 0 Then
                        RichTextBox1.Text += "...nicht übertragen, da sie bereits in Topal vorhanden ist!" & Chr(10)
                    Else
                        If rESRKunde <= 0 Then
                            RichTextBox1.Text += "...der Rechnung wurde keine Bank zugewiesen (kein Einzahlungsschein erstellt), ESR wird nicht übertragen!" & Chr(10)
                            rESR = ""
                        Else
                            rESR = ESRKundeLesen(rESRKunde)
                            ' The reference is the bank's ESR value padded or cut to 12
                            ' characters, then the invoice number as 8 digits and the project ID
                            ' as 6 digits. For example, invoice 4711 gives Mid("100004711", 2, 8)
                            ' = "00004711" and project 42 gives "000042"; StringMitPruefziffer
                            ' then receives the 26-character string.
                            rESR = Mid(rESR & "000000000000", 1, 12)
                            rESR = rESR & Mid(100000000 + rFaktura, 2, 8) & Mid(1000000 + rProjektID, 2, 6)
                            rESR = StringMitPruefziffer(rESR)
                        End If


                        ' Both variants carry the same header data and differ only in the number
                        ' field. CDate(CStr(FaktDatum)) turns the date into text and back using
                        ' the current culture.
                        If CBfreieRgNr.Checked = True Then
                            tpInvoice = New Invoice With {.FreeInvoiceNum = rFaktura,
                                                          .InvoiceDate = CDate(CStr(FaktDatum)),
                                                          .PartyFID = tpParty.ID,
                                                          .PersonRole = TzPersonRole.prCustomer,
                                                          .Text = rPKBez,
                                                          .PayslipCode = rESR,
                                                          .Remarks = "",
                                                          .TotalAmount = rBetrag,
                                                          .TotalAmountFC = rBetragFW}

                        Else

                            tpInvoice = New Invoice With {.InvoiceNum = rFaktura,
                                                          .InvoiceDate = CDate(CStr(FaktDatum)),
                                                          .PartyFID = tpParty.ID,
                                                          .PersonRole = TzPersonRole.prCustomer,
                                                          .Text = rPKBez,
                                                          .PayslipCode = rESR,
                                                          .Remarks = "",
                                                          .TotalAmount = rBetrag,
                                                          .TotalAmountFC = rBetragFW}
                        End If

                        ' The transaction document receives the invoice number and invoice date in
                        ' addition to the fixed DocType "RR".
                        tpInvoice.Transaction.DocNum = rFaktura
                        tpInvoice.Transaction.DocType = "RR"
                        tpInvoice.Transaction.DocDate = FaktDatum

                        'OP-Übertragung starten
                        'Posting 1

                        rLeistungenKonto = CInt(OldPerKto)

                        ' Posting 1 debits the full header amount on the project's FibuKonto. If
                        ' FindAccountID returns a negative ID, b is set, and the detail postings,
                        ' the save and the BuchungFibu flag are all skipped for this invoice.
                        AccountFID = TpManager.FindAccountID(rLeistungenKonto)
                        If AccountFID < 0 Then
                            RichTextBox1.Text += ".." & "Fehler: Fibukonto Debitoren" & rLeistungenKonto & " nicht vorhanden!" & Chr(10)
                            b = True
                        Else
                            ' ExchangeRate is fixed at 1.0 in every posting. The foreign amount
                            ' comes directly from FakturenBetragFW rather than from a rate.
                            tpPosting1 = New Posting With {.AccountFID = AccountFID,
                                                           .Text = rPKBez,
                                                           .FreeCode = "Posting1",
                                                           .Amount = rBetrag,
                                                           .FcAmount = rBetragFW,
                                                           .ExchangeRate = 1.0,
                                                           .IsDebit = True}
                            Try
                                tpInvoice.Transaction.Postings.Add(tpPosting1)
                            Catch exp As NotImplementedException
                                RichTextBox1.Text += ".." & "Fehler: Transaction 1, Buchungstext " & rPKBez & " Betrag " & rBetrag & Chr(10)
                                b = True
                            End Try

                        End If

                        'Posting 2
                        'Buchungsstreifen auslesen

                        If b = False Then

                            ' Report lines are ordered by VAT code, then account, then report
                            ' date, so rows of one VAT code and account arrive together and can be
                            ' summed into one posting. A line whose service, project or VAT row is
                            ' missing is dropped by the inner joins.
                            Sql = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto," &
                                  " mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, " &
                                  "A.AnsatzBetrag, " &
                                  "A.MWSTId, A.WaehrungId, A.WaehrungFaktor, " &
                                  "dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, " &
                                  "A.RapporteDatum, A.ProAnzahl, A.Rabatt " &
                                  "FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid " &
                                  "Where A.FakturenNummer = @FakturenNummer" &
                                  " order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"

                            mySqlCommand.Connection = mySqlConnection
                            mySqlCommand.CommandText = Sql
                            mySqlCommand.Parameters.Clear()
                            mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = rFaktura

                            myReader = mySqlCommand.ExecuteReader

                            Try
                                ' Vorsorgliche MWST-Variable ausnullen
                                rMWSTCode = 0
                                OldMWSTCode = 0
                                rLeistungenKonto = 0
                                OldSammelPerKto = 0
                                rMWSTZeile = 0
                                OldMWSTZeile = 0
                                rBetragZeile = 0
                                OldMWSTBetrag = 0
                                OldMWSTBetragSatz2 = 0
                                SumMWSTBetrag = 0
                                SumMWSTBetragSatz2 = 0
                                SumBetragBrutto = 0
                                MWSTBetragWfw = 0
                                MWSTBetragWfwSatz2 = 0
                                SumMWSTBetragWfw = 0
                                SumMWSTBetragWfwSatz2 = 0
                                SumBetragBruttoWfw = 0

                                ' On each row the account, dates and VAT code are read first, then
                                ' compared with the current group. Only afterwards are the
                                ' remaining columns read, so during a flush rMWSTSatzTotal,
                                ' rMWSTFaktor and rWaehrungFaktor still hold the values of the
                                ' previous group's last row.
                                Do While myReader.Read()

                                    If myReader.IsDBNull(1) = False Then 'Leistungen Konto
                                        rLeistungenKonto = myReader.GetInt32(1)

                                        ' The first non-NULL account opens the first group, so the
                                        ' first row never triggers a flush.
                                        If OldSammelPerKto = 0 Then
                                            OldSammelPerKto = rLeistungenKonto
                                        End If

                                    End If

                                    ' The window dates and the report date fall back to the string
                                    ' "01.01.1900", converted through the current culture. When
                                    ' both window dates use this fallback, the window spans just
                                    ' that one day.
                                    If myReader.IsDBNull(13) = False Then

                                        Try
                                            rVonDatumSatz2 = myReader.GetDateTime(13)
                                        Catch ex As FormatException
                                            rVonDatumSatz2 = "01.01.1900"
                                        End Try

                                    Else
                                        rVonDatumSatz2 = "01.01.1900"
                                    End If

                                    If myReader.IsDBNull(14) = False Then

                                        Try
                                            rBisDatumSatz2 = myReader.GetDateTime(14)
                                        Catch ex As FormatException
                                            rBisDatumSatz2 = "01.01.1900"
                                        End Try

                                    Else
                                        rBisDatumSatz2 = "01.01.1900"
                                    End If

                                    If myReader.IsDBNull(18) = False Then

                                        Try
                                            rRapporteDatum = myReader.GetDateTime(18)
                                        Catch ex As FormatException
                                            rRapporteDatum = "01.01.1900"
                                        End Try

                                    Else
                                        rRapporteDatum = "01.01.1900"
                                    End If

                                    If myReader.IsDBNull(10) = False Then
                                        rMWSTCode = myReader.GetInt32(10)
                                    Else
                                        rMWSTCode = 0
                                    End If

                                    If rRapporteDatum >= rVonDatumSatz2 And rRapporteDatum <= rBisDatumSatz2 Then
                                        rMWSTZeile = 2
                                    Else
                                        rMWSTZeile = 1
                                    End If

                                    If OldMWSTZeile = 0 Then
                                        OldMWSTZeile = rMWSTZeile
                                    End If

                                    ' A VAT code of 0 counts as unset here and is replaced by the
                                    ' current row's code.
                                    If OldMWSTCode = 0 Then
                                        OldMWSTCode = rMWSTCode
                                    End If

                                    ' A group ends when the account, the VAT line or the VAT code
                                    ' changes. For example, rows (code 1, account 3400), (1, 3400)
                                    ' and (1, 3410) flush the first two rows before the third is
                                    ' added.
                                    If OldSammelPerKto <> rLeistungenKonto Or OldMWSTZeile <> rMWSTZeile Or OldMWSTCode <> rMWSTCode Then

                                        ' A group whose net sum is exactly 0 produces no posting.
                                        ' Its sums are still reset after this block.
                                        If Math.Abs(OldMWSTBetrag) > 0 Then

                                            ' Both sums are rounded to the nearest 0.05 and then
                                            ' to two decimals. For example, 12.34 × 20 = 246.8
                                            ' rounds to 247, and 247 / 20 = 12.35.
                                            OldMWSTBetrag = Math.Round(OldMWSTBetrag * 20) / 20
                                            OldMWSTBetragSatz2 = Math.Round(OldMWSTBetragSatz2 * 20) / 20

                                            OldMWSTBetrag = Math.Round(OldMWSTBetrag, 2)
                                            OldMWSTBetragSatz2 = Math.Round(OldMWSTBetragSatz2, 2)

                                            ' For FakturenArt "2" the group amounts change sign,
                                            ' which makes IsDebit below true for those postings.
                                            If rFaktArt = "2" Then
                                                OldMWSTBetrag = -OldMWSTBetrag
                                                OldMWSTBetragSatz2 = -OldMWSTBetragSatz2
                                            End If

                                            SumMWSTBetrag += OldMWSTBetrag
                                            SumMWSTBetragSatz2 += OldMWSTBetragSatz2

                                            SumBetragBrutto = SumBetragBrutto + OldMWSTBetrag + OldMWSTBetragSatz2

                                            ' The line's WaehrungId is compared with the ID of
                                            ' gLeitWaehrung. Only for another currency are the
                                            ' foreign amounts computed as amount × WaehrungFaktor,
                                            ' rounded to two decimals (e.g. 100.00 × 0.95 =
                                            ' 95.00); otherwise they stay 0.
                                            If rWaehrungid <> WaehrungIdLesen(gLeitWaehrung) Then

                                                MWSTBetragWfw = Math.Round(OldMWSTBetrag * rWaehrungFaktor, 2)
                                                MWSTBetragWfwSatz2 = Math.Round(OldMWSTBetragSatz2 * rWaehrungFaktor, 2)

                                                SumMWSTBetragWfw += MWSTBetragWfw
                                                SumMWSTBetragWfwSatz2 += MWSTBetragWfwSatz2

                                                SumBetragBruttoWfw = SumBetragBruttoWfw + MWSTBetragWfw + MWSTBetragWfwSatz2
                                            End If

                                            '02.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                            SammelAccountFID = TpManager.FindAccountID(OldSammelPerKto)
                                            ' The group's account is looked up in Topal. A
                                            ' negative ID jumps to adios and stops the whole run,
                                            ' leaving this invoice unsaved and unflagged.
                                            If SammelAccountFID < 0 Then
                                                RichTextBox1.Text += ".." & "Fehler: Fibukonto Debitoren" & OldSammelPerKto & " nicht vorhanden!" & Chr(10)
                                                GoTo adios
                                            End If

                                            ' rMWSTSatzTotal holds the export code of the group's
                                            ' last row. The text "ohne" means no VAT key (VatFID
                                            ' 0); any other code must exist in Topal, or the run
                                            ' stops.
                                            If rMWSTSatzTotal = "ohne" Then       'rMWSTSatzTotal ist Code Template aus der Buchhaltung
                                                VatFID = 0
                                            Else
                                                tpVat = TpManager.FindVAT(rMWSTSatzTotal)
                                                If tpVat Is Nothing Then
                                                    RichTextBox1.Text += ".." & "Fehler: MWST " & rMWSTSatzTotal & " in Topal nicht vorhanden!" & Chr(10)
                                                    GoTo adios
                                                End If
                                                If tpVat.ID < 0 Then
                                                    RichTextBox1.Text += ".." & "Fehler: MWST " & rMWSTSatzTotal & " in Topal nicht vorhanden!" & Chr(10)
                                                    GoTo adios
                                                End If

                                                VatFID = tpVat.ID

                                            End If

                                            ' Without Saldosatz, the posting amount is the
                                            ' absolute group net, and the VAT goes separately into
                                            ' VatAmount. For example, net 100.00 with VAT 7.70
                                            ' gives Amount 100.00 and VatAmount 7.70.
                                            If bolSaldosatz = False Then

                                                tpPosting2 = New Posting With {.AccountFID = SammelAccountFID,
                                                                               .Text = rPKBez,
                                                                               .FreeCode = "Posting2",
                                                                               .Amount = Math.Abs(OldMWSTBetrag),
                                                                               .FcAmount = Math.Abs(MWSTBetragWfw)}

                                                ' The VAT fields are filled only when a VAT key was
                                                ' found and MWSTBerechnen is 0. VatPercent is the
                                                ' rate of the group's last row, either Satz or
                                                ' Satz2. Otherwise only VatFID is set.
                                                If Math.Abs(VatFID) > 0 And rMWSTBerechnen = 0 Then     '02.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                                    tpPosting2.IsInclusive = True
                                                    tpPosting2.VatPercent = CDec(rMWSTFaktor)
                                                    tpPosting2.VatFID = VatFID
                                                    tpPosting2.VatAmount = Math.Abs(OldMWSTBetragSatz2)
                                                    tpPosting2.VatFcAmount = Math.Abs(MWSTBetragWfwSatz2)
                                                Else
                                                    tpPosting2.VatFID = VatFID
                                                    tpPosting2.IsInclusive = False  '10.12.2009 inclusive=0 als fixes Feld aber nicht belegt
                                                End If

                                                tpPosting2.ExchangeRate = 1.0

                                                ' The sign of the group net picks the side. A
                                                ' positive net is a credit against posting 1's
                                                ' debit, and a negative net, such as a group on a
                                                ' type "2" invoice, becomes a debit; the amounts
                                                ' themselves are always passed as absolute values.
                                                If OldMWSTBetrag < 0 Then
                                                    tpPosting2.IsDebit = True
                                                Else
                                                    tpPosting2.IsDebit = False
                                                End If

                                                Try
                                                    tpInvoice.Transaction.Postings.Add(tpPosting2)
                                                Catch exp As NotImplementedException
                                                    RichTextBox1.Text += ".." & "Fehler: Transaction 2, Buchungstext " & rPKBez & " Betrag " & rBetrag & Chr(10)
                                                    b = True
                                                End Try

                                            Else

                                                ' In Saldosatz mode, a posting with a VAT key
                                                ' carries the gross amount, net plus VAT (e.g.
                                                ' 100.00 + 7.70 = 107.70), with VatPercent and
                                                ' VatAmount set to 0.
                                                tpPosting2 = New Posting With {.AccountFID = SammelAccountFID,
                                                                               .Text = rPKBez,
                                                                               .FreeCode = "Posting2"}

                                                If Math.Abs(VatFID) > 0 And rMWSTBerechnen = 0 Then     '02.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                                    tpPosting2.IsInclusive = True
                                                    tpPosting2.Amount = Math.Abs(OldMWSTBetrag + OldMWSTBetragSatz2)
                                                    tpPosting2.FcAmount = Math.Abs(MWSTBetragWfw + MWSTBetragWfwSatz2)
                                                    tpPosting2.VatPercent = 0
                                                    tpPosting2.VatFID = VatFID
                                                    tpPosting2.VatAmount = 0.0
                                                Else
                                                    tpPosting2.Amount = Math.Abs(OldMWSTBetrag)
                                                    tpPosting2.FcAmount = Math.Abs(MWSTBetragWfw)

                                                    tpPosting2.IsInclusive = False '10.12.2009 inclusive=0 als fixes Feld aber nicht belegt
                                                End If


                                                tpPosting2.ExchangeRate = 1.0

                                                If OldMWSTBetrag < 0 Then
                                                    tpPosting2.IsDebit = True
                                                Else
                                                    tpPosting2.IsDebit = False
                                                End If

                                                Try
                                                    tpInvoice.Transaction.Postings.Add(tpPosting2)
                                                Catch exp As NotImplementedException
                                                    RichTextBox1.Text += ".." & "Fehler: Transaction 2, Buchungstext " & rPKBez & " Betrag " & rBetrag & Chr(10)
                                                    b = True
                                                End Try

                                            End If

                                        End If

                                        ' The sums and foreign amounts are reset after every group
                                        ' change, whether or not a posting was made. The current
                                        ' row's account, VAT line and code become the new group
                                        ' key.
                                        OldMWSTBetrag = 0 'Spezial
                                        OldMWSTBetragSatz2 = 0 'Spezial
                                        MWSTBetragWfw = 0 'Spezial
                                        MWSTBetragWfwSatz2 = 0 'Spezial

                                        OldSammelPerKto = rLeistungenKonto

                                        OldMWSTZeile = rMWSTZeile
                                        OldMWSTCode = rMWSTCode

                                    End If

                                    ' Values read from here on belong to the new group. NULL
                                    ' quantities and amounts become 0, while Kostenart,
                                    ' Kostenstelle and MWSTId keep the previous row's values when
                                    ' NULL.
                                    If myReader.IsDBNull(0) = False Then
                                        rLeistungenCode = myReader.GetInt32(0)
                                    Else
                                        rLeistungenCode = 0
                                    End If

                                    If myReader.IsDBNull(2) = False Then
                                        rKostenart = myReader.GetInt32(2)
                                    End If

                                    If myReader.IsDBNull(3) = False Then
                                        rKostenstelle = myReader.GetInt32(3)
                                    End If

                                    If myReader.IsDBNull(4) = False Then
                                        rMenge = myReader.GetDouble(4)
                                    Else
                                        rMenge = 0
                                    End If

                                    If myReader.IsDBNull(5) = False Then
                                        rMengeFaktor = myReader.GetDouble(5)
                                    Else
                                        rMengeFaktor = 0
                                    End If

                                    If myReader.IsDBNull(6) = False Then
                                        rBetragNetto = myReader.GetDouble(6)
                                    Else
                                        rBetragNetto = 0
                                    End If


                                    If myReader.IsDBNull(7) = False Then
                                        rMWSTID = myReader.GetInt32(7)
                                    End If

                                    If myReader.IsDBNull(8) = False Then
                                        rWaehrungid = myReader.GetInt32(8)
                                    Else
                                        rWaehrungid = 0
                                    End If
                                    If myReader.IsDBNull(9) = False Then
                                        rWaehrungFaktor = myReader.GetDouble(9)
                                    Else
                                        rWaehrungFaktor = 0
                                    End If

                                    If myReader.IsDBNull(10) = False Then
                                        rMWSTCode = myReader.GetInt32(10)
                                    Else
                                        rMWSTCode = 0
                                    End If

                                    'SteuerKV Hauptsatz
                                    If myReader.IsDBNull(11) = False Then
                                        ' Satz is kept twice because rMWSTFaktor may be
                                        ' overwritten with Satz2 further down, while rMWSTSatzProj
                                        ' keeps the main rate.
                                        rMWSTFaktor = myReader.GetDouble(11)
                                        rMWSTSatzProj = rMWSTFaktor
                                    Else
                                        rMWSTFaktor = 0
                                        rMWSTSatzProj = 0
                                    End If

                                    If myReader.IsDBNull(12) = False Then
                                        rMWSTFaktor2 = myReader.GetDouble(12)
                                    Else
                                        rMWSTFaktor2 = 0
                                    End If

                                    If myReader.IsDBNull(15) = False Then
                                        ' ExportCode is kept twice as well, because rMWSTSatzTotal
                                        ' is replaced by ExportCode2 for second-rate lines or by
                                        ' LesenMWSTExportCode when MWSTBerechnen is not 0.
                                        rMWSTSatzTotal = myReader.GetString(15)
                                        rMWSTExportCodeSaldosatz = rMWSTSatzTotal
                                    Else
                                        rMWSTSatzTotal = ""
                                        rMWSTExportCodeSaldosatz = ""
                                    End If

                                    If myReader.IsDBNull(16) = False Then
                                        rMWSTExportCode_Ausnahme = myReader.GetString(16)
                                    Else
                                        rMWSTExportCode_Ausnahme = ""
                                    End If

                                    ' Upper-casing makes "i" and "I" both mean inclusive. NULL
                                    ' becomes Chr(0), which takes the exclusive branch.
                                    If myReader.IsDBNull(17) = False Then
                                        rInklExkl = myReader.GetString(17).ToUpper
                                    Else
                                        rInklExkl = Chr(0)
                                    End If

                                    If myReader.IsDBNull(19) = False Then
                                        rProMenge = myReader.GetDouble(19)
                                    Else
                                        rProMenge = 0
                                    End If

                                    If myReader.IsDBNull(20) = False Then
                                        rRabatt = myReader.GetDouble(20)
                                    Else
                                        rRabatt = 0
                                    End If

                                    ' The line amount depends on the range of the service code:
                                    ' 100000–399999 use the rate (AnsatzBetrag), 400000–699999
                                    ' leave it out, 700000–700199 take Anzahl as a plus amount,
                                    ' 700200–700499 as a minus amount, 800000–899999 are negative,
                                    ' 900000–999999 and all other codes count 0.
                                    Select Case rLeistungenCode

                                        ' Example: Anzahl 2, LeistungenFaktor 1, AnsatzBetrag 120,
                                        ' ProAnzahl 1 and Rabatt 10 give 2 × 1 × 120 × 1 × 90 /
                                        ' 100 = 216.00.
                                        Case 100000 To 399999
                                            rBetragZeile = (rMenge * rMengeFaktor * rBetragNetto * rProMenge * (100 - rRabatt)) / 100

                                        ' Here Anzahl itself serves as the amount, so Anzahl 150,
                                        ' factor 1, ProAnzahl 1 and Rabatt 0 give 150.00.
                                        Case 400000 To 599999
                                            rBetragZeile = (rMenge * rMengeFaktor * rProMenge * (100 - rRabatt)) / 100

                                        Case 600000 To 699999
                                            rBetragZeile = (rMenge * rMengeFaktor * rProMenge * (100 - rRabatt)) / 100

                                        ' Anzahl is taken unchanged, with no factor, ProAnzahl or
                                        ' discount applied.
                                        Case 700000 To 700199
                                            rBetragZeile = rMenge

                                        Case 700200 To 700499
                                            rBetragZeile = -rMenge

                                        ' Same formula as the 400000 range but negated, so Anzahl
                                        ' 50, factor 1, ProAnzahl 1 and Rabatt 0 give -50.00.
                                        Case 800000 To 899999
                                            rBetragZeile = (-rMenge * rMengeFaktor * rProMenge * (100 - rRabatt)) / 100

                                        Case 900000 To 999999
                                            rBetragZeile = 0

                                        Case Else
                                            rBetragZeile = 0
                                    End Select

                                    If rMWSTBerechnen = 0 Then

                                        ' Second-rate lines take Satz2 and ExportCode2. All other
                                        ' lines restore the main rate and export code from
                                        ' rMWSTSatzProj and rMWSTExportCodeSaldosatz.
                                        If rMWSTZeile = 2 Then
                                            rMWSTFaktor = rMWSTFaktor2
                                            rMWSTSatzTotal = rMWSTExportCode_Ausnahme
                                        Else
                                            rMWSTFaktor = rMWSTSatzProj
                                            rMWSTSatzTotal = rMWSTExportCodeSaldosatz
                                        End If

                                        ' For inclusive prices the VAT is taken out and the line
                                        ' is reduced to net: 107.70 at 7.7 gives 107.70 × 7.7 /
                                        ' 107.7 = 7.70 VAT and 100.00 net. For exclusive prices
                                        ' the amount stays net and VAT is added on top, so 100.00
                                        ' at 7.7 gives 7.70.
                                        If rInklExkl = "I" Then 'vo 12.9.2018    -= Inclusive
                                            rMWSTBetrag = (rBetragZeile * rMWSTFaktor) / (100 + rMWSTFaktor)

                                            rBetragZeile = rBetragZeile - rMWSTBetrag
                                        Else
                                            rMWSTBetrag = (rBetragZeile * rMWSTFaktor) / 100

                                        End If

                                    Else
                                        ' When MWSTBerechnen is not 0, the export code comes from
                                        ' LesenMWSTExportCode for the report date and the line
                                        ' carries no VAT.
                                        rMWSTSatzTotal = LesenMWSTExportCode(rRapporteDatum, "8")
                                        rMWSTBetrag = 0

                                    End If

                                    'MWST-Beträge aufsummieren

                                    OldMWSTBetrag += rBetragZeile
                                    ' Unrounded line nets and VAT accumulate per group. Rounding
                                    ' only happens when the group is flushed.
                                    OldMWSTBetragSatz2 += rMWSTBetrag

                                Loop
                                myReader.Close()
                                mySqlCommand.Dispose()

                                'Letzte Buchungszeile
                                OldMWSTBetrag = Math.Round(OldMWSTBetrag * 20) / 20
                                ' The last group is closed here in the same way as inside the
                                ' loop, except that it is posted even when its sum is 0 and it
                                ' also absorbs the remainder mySaldo.
                                OldMWSTBetragSatz2 = Math.Round(OldMWSTBetragSatz2 * 20) / 20

                                OldMWSTBetrag = Math.Round(OldMWSTBetrag, 2)
                                OldMWSTBetragSatz2 = Math.Round(OldMWSTBetragSatz2, 2)

                                If rFaktArt = "2" Then
                                    OldMWSTBetrag = -OldMWSTBetrag
                                    OldMWSTBetragSatz2 = -OldMWSTBetragSatz2
                                End If

                                SumMWSTBetrag += OldMWSTBetrag
                                SumMWSTBetragSatz2 += OldMWSTBetragSatz2

                                ' Example: a header of 107.75 with group nets of 100.00 and VAT of
                                ' 7.70 leaves 0.05, which raises the last group's net to 100.05 so
                                ' the postings match the debit of posting 1.
                                mySaldo = Math.Round(rBetrag - SumMWSTBetrag - SumMWSTBetragSatz2, 2)
                                OldMWSTBetrag += mySaldo

                                SumBetragBrutto = SumBetragBrutto + OldMWSTBetrag + OldMWSTBetragSatz2

                                ' The foreign amounts of the last group are computed after the
                                ' remainder is added, using the currency factor of the last row
                                ' read.
                                If rWaehrungid <> WaehrungIdLesen(gLeitWaehrung) Then
                                    MWSTBetragWfw = Math.Round(OldMWSTBetrag * rWaehrungFaktor, 2)
                                    MWSTBetragWfwSatz2 = Math.Round(OldMWSTBetragSatz2 * rWaehrungFaktor, 2)

                                    SumMWSTBetragWfw += MWSTBetragWfw
                                    SumMWSTBetragWfwSatz2 += MWSTBetragWfwSatz2

                                    SumBetragBruttoWfw = SumBetragBruttoWfw + MWSTBetragWfw + MWSTBetragWfwSatz2
                                End If

                                'Differenz auf das Konto für Saldodifferenzen
                                If mySaldo = OldMWSTBetrag Then
                                    ' The remainder moves to the difference account only when the
                                    ' last group's net was 0 before it was added, so that mySaldo
                                    ' equals the whole net. An invoice without report lines is an
                                    ' example: its full amount, say 50.00, becomes mySaldo.
                                    ' Otherwise the remainder stays on the group's own account.
                                    If TopalKtoDiff > 0 Then
                                        rLeistungenKonto = TopalKtoDiff
                                    End If
                                End If

                                '20.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                SammelAccountFID = TpManager.FindAccountID(rLeistungenKonto)
                                ' rLeistungenKonto is now either the last row's account or the
                                ' difference account. A negative ID stops the run.
                                If SammelAccountFID < 0 Then
                                    RichTextBox1.Text += ".." & "Fehler: Fibukonto Debitoren" & rLeistungenKonto & " nicht vorhanden!" & Chr(10)
                                    GoTo adios
                                End If

                                If rMWSTSatzTotal = "ohne" Then       'rMWSTSatzTotal ist Code Template aus der Buchhaltung
                                    VatFID = 0
                                Else
                                    ' Unlike the lookup inside the loop, this one also catches
                                    ' NotImplementedException from FindVAT and stops the run with
                                    ' a message.
                                    Try
                                        tpVat = TpManager.FindVAT(rMWSTSatzTotal)

                                        If tpVat Is Nothing Then
                                            RichTextBox1.Text += ".." & "Fehler: MWST " & rMWSTSatzTotal & " in Topal nicht vorhanden!" & Chr(10)
                                            GoTo adios
                                        End If
                                        If tpVat.ID < 0 Then
                                            RichTextBox1.Text += ".." & "Fehler: MWST " & rMWSTSatzTotal & " in Topal nicht vorhanden!" & Chr(10)
                                            GoTo adios
                                        End If
                                        VatFID = tpVat.ID

                                    Catch excp As NotImplementedException
                                        MsgBox("Fehler im MWST-Schlüssel, bitte zuerst korrigieren: " & excp.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo adios
                                    End Try


                                End If

                                If bolSaldosatz = False Then
                                    tpPosting2 = New Posting With {.AccountFID = SammelAccountFID,
                                                                   .Text = rPKBez,
                                                                   .FreeCode = "Posting2",
                                                                   .Amount = Math.Abs(OldMWSTBetrag),
                                                                   .FcAmount = Math.Abs(MWSTBetragWfw)}

                                    If Math.Abs(VatFID) > 0 And rMWSTBerechnen = 0 Then     '20.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                        tpPosting2.IsInclusive = True
                                        tpPosting2.VatPercent = CDec(rMWSTFaktor)
                                        tpPosting2.VatFID = VatFID
                                        tpPosting2.VatAmount = Math.Abs(OldMWSTBetragSatz2)
                                        tpPosting2.VatFcAmount = Math.Abs(MWSTBetragWfwSatz2)
                                    Else
                                        tpPosting2.VatFID = VatFID
                                        tpPosting2.IsInclusive = False  '10.12.2009 inclusive=0 als fixes Feld aber nicht belegt
                                    End If

                                    tpPosting2.ExchangeRate = 1.0

                                    If OldMWSTBetrag < 0 Then
                                        tpPosting2.IsDebit = True
                                    Else
                                        tpPosting2.IsDebit = False
                                    End If

                                    Try
                                        tpInvoice.Transaction.Postings.Add(tpPosting2)
                                    Catch exp As NotImplementedException
                                        RichTextBox1.Text += ".." & "Fehler: Transaction 2 Schluss, Buchungstext " & rPKBez & " Betrag " & rBetrag & Chr(10)
                                        b = True
                                    End Try
                                Else

                                    tpPosting2 = New Posting With {.AccountFID = SammelAccountFID,
                                                                   .Text = rPKBez,
                                                                   .FreeCode = "Posting2"}

                                    If Math.Abs(VatFID) > 0 And rMWSTBerechnen = 0 Then     '20.10.2009 - MWST-Schlüssel, und Buchungstext nach Sammelkonto in rapportierter oder überschriebene MWST
                                        tpPosting2.IsInclusive = True
                                        tpPosting2.Amount = Math.Abs(OldMWSTBetrag + OldMWSTBetragSatz2)
                                        tpPosting2.FcAmount = Math.Abs(MWSTBetragWfw + MWSTBetragWfwSatz2)
                                        tpPosting2.VatPercent = 0
                                        tpPosting2.VatFID = VatFID
                                        tpPosting2.VatAmount = 0.0
                                    Else
                                        tpPosting2.VatFID = VatFID
                                        tpPosting2.Amount = Math.Abs(OldMWSTBetrag)
                                        tpPosting2.FcAmount = Math.Abs(MWSTBetragWfw)
                                        tpPosting2.IsInclusive = False '10.12.2009 inclusive=0 als fixes Feld aber nicht belegt
                                    End If


                                    tpPosting2.ExchangeRate = 1.0

                                    If OldMWSTBetrag < 0 Then
                                        tpPosting2.IsDebit = True
                                    Else
                                        tpPosting2.IsDebit = False
                                    End If

                                    Try
                                        tpInvoice.Transaction.Postings.Add(tpPosting2)
                                    Catch exp As NotImplementedException
                                        RichTextBox1.Text += ".." & "Fehler: Transaction 2 Schluss, Buchungstext " & rPKBez & " Betrag " & rBetrag & Chr(10)
                                        b = True
                                    End Try

                                End If

                                ' SaveInvoice writes the invoice with all its postings in one
                                ' call. A non-zero code logs the error and jumps to adios, so this
                                ' invoice is not flagged and the invoices after it are not
                                ' processed. The flag b is not consulted here; it only guarded the
                                ' detail block above.
                                errCode = TpManager.SaveInvoice(tpInvoice)
                                If errCode <> 0 Then
                                    b = True
                                    MsgBox("Fehler beim Schreiben der Buchung! " & vbCr & TpManager.GetErrorMessage(errCode), MsgBoxStyle.Critical, "SIEMI")
                                    RichTextBox1.Text += ".." & "Fehler" & Chr(10)
                                    GoTo adios
                                Else
                                    RichTextBox1.Text += ".." & "OK" & Chr(10)
                                End If

                                'Gebucht Flag setzen
                                Sql = "UPDATE mRechnung " &
                                      "Set BuchungFibu = '1', " &
                                      "UpdatedBy = @UpdatedBy, " &
                                      "UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"

                                ' The flag is set only after a successful save. If this update
                                ' fails, the invoice exists in Topal but stays at BuchungFibu =
                                ' '0', and a later run finds it through FindInvoice and skips it.
                                Try
                                    mySqlCommand.Connection = mySqlConnection
                                    mySqlCommand.CommandText = Sql
                                    mySqlCommand.Parameters.Clear()
                                    mySqlCommand.Parameters.AddWithValue("@UpdatedBy", gUserId)
                                    mySqlCommand.Parameters.AddWithValue("@UpdatedDate", CDate(mydate))
                                    mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = rFaktura
                                    mySqlCommand.ExecuteNonQuery()
                                    mySqlCommand.Dispose()

                                Catch sqlEx As SqlException

                                    MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")

                                    GoTo adios

                                End Try

                            Catch sqlEx As SqlException
                                MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo adios
                            End Try

                        End If

                    End If
                Else

                    'Gebucht flag setzen, Rechnung in Debi ist NUll, darf nicht nochmals kommen
                    Sql = "UPDATE mRechnung " &
                          "Set BuchungFibu = '1', " &
                          "UpdatedBy = @UpdatedBy, " &
                          "UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"

                    ' Invoices whose amount is at most 0.01 in either direction are only flagged,
                    ' never sent to Topal. So 0.01 counts as zero, while 0.02 is transferred.
                    Try
                        mySqlCommand.Connection = mySqlConnection
                        mySqlCommand.CommandText = Sql
                        mySqlCommand.Parameters.Clear()
                        mySqlCommand.Parameters.AddWithValue("@UpdatedBy", gUserId)
                        mySqlCommand.Parameters.AddWithValue("@UpdatedDate", CDate(mydate))
                        mySqlCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = rFaktura
                        mySqlCommand.ExecuteNonQuery()
                        mySqlCommand.Dispose()

                    Catch sqlEx As SqlException

                        MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")

                        GoTo adios

                    End Try

                    RichTextBox1.Text += "......Betrag Null, nicht transferiert " & rFaktura & Chr(10)

                End If

            Next

            ' Reached only after every invoice in strAus has been processed without a jump to
            ' adios.
            RichTextBox1.Text += Chr(10) & Chr(10) & "Transfer abgeschlossen" & Chr(10)

            mySqlConnection.Close()

            ' iAnz is reused here for the text box's MaxLength, which serves as the selection
            ' position.
            iAnz = RichTextBox1.MaxLength
            RichTextBox1.Select(iAnz - 1, 1)

            ' Only a fully successful run clears the selection list, re-enables both range combos
            ' and calls PopulateFakNr.
            strAuswahlFakturen = ""
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True

            PopulateFakNr()

            Exit Sub

' Every error inside the loop reaches this label by GoTo. It closes the connection and logs a
' warning, while invoices saved and flagged before the error keep that state; strAuswahlFakturen
' is left unchanged.
adios:
            mySqlConnection.Close()
            RichTextBox1.Text += Chr(10) & Chr(10) & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & Chr(10)

        Catch sqlEx As SqlException

            ' SQL errors that reach this point end the run with a message. Examples are errors
            ' from opening the connection or from an ExecuteReader call outside the inner Try
            ' blocks. Earlier invoices stay transferred and flagged.
            MsgBox("Fehler beim Erstellen der OP in Topal!", MsgBoxStyle.Critical, "SIEMI")

            RichTextBox1.Text += Chr(10) & Chr(10) & "ACHTUNG: Im Transfer sind Fehler beim Erstellen der OP in Topal aufgetreten!" & Chr(10)

        End Try

    End Sub

End Class
