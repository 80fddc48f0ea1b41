' Posts the revenue lines of one invoice as a single voucher into the SesamFibuSDK financial
' accounting. It also offers small helpers: date formatting, VAT rate and text lookups in dMWST,
' and appending one Word document to another. ErtraegeBuchenSage logs into the mandant and reads
' the invoice's report rows sorted by account. It groups consecutive rows by account, period flag
' and VAT code, and posts each group with BuchenSt on one voucher, then adds a counter-posting on
' the debtor account. The voucher is inserted only after every posting returned 0, and only then
' is the invoice row in mRechnung flagged. The dMWST readers each open their own connection from
' MyConnectionString and fall back to defaults when no row is found.
Imports System.Data.SqlClient
Imports System.IO

Imports combit.ListLabel31
Imports Infragistics.Win.UltraWinGrid

Imports SesamFibuSDK

Imports System.Security.Cryptography

Partial Public Module ModuleTools

    ''' <summary>
    ''' Returns True only when login, every group posting, the counter-posting, the voucher insert
    ''' and the mRechnung update all succeed. Each failure shows a message box and sets the result
    ''' to False, and later blocks test that value instead of returning early. _strFakturenArt "2"
    ''' flips the sign of every group. Any _strAusland other than "0" books without VAT under tax
    ''' key AUSL0, and "1" also forces the currency amounts to be computed.
    ''' </summary>
    Public Function ErtraegeBuchenSage(ByVal _strPW As String, ByVal _intFakNr As Integer, ByVal _dtBuchDatum As Date, ByVal _strBuchungsText As String, ByVal _intFibuKontoDebi As Integer, ByVal _dblZahlungsBetrag As Double, ByVal _strFakturenArt As Char, ByVal _strAusland As Char, ByVal _bolSaldosatz As Boolean, Optional _strProGru As String = "") As Boolean

        ' One mandant object serves the whole call: it creates the voucher and tax key objects,
        ' checks accounts and supplies the free voucher number.
        Dim objMandantNeu As SesamFibuSDK.OMandant = New SesamFibuSDK.OMandant
        Dim objBelegNeu As SesamFibuSDK.OBeleg
        Dim objSteuerNeu As SesamFibuSDK.OSteuer


        Dim strSQL As String

        Dim mySqlCnx As SqlConnection = New SqlConnection
        Dim mySqlCmd As SqlCommand = New SqlCommand
        Dim myReader As SqlDataReader

        Dim dtLeistungsDatum As Date

        Dim intAusland As Integer
        Dim intLastAusland As Integer
        Dim intLastFibuKontoNr As Integer
        Dim intFibuKontoNr As Integer
        Dim intKostenstelleNr As Integer

        Dim intMwstCode As Integer
        Dim intLastSteuercode As Integer

        Dim dblAnzahl As Double
        Dim intLeistungsCode As Integer

        Dim dblMenge As Double

        Dim dblBuchBetrag As Double
        Dim dblBuchMehrwertsteuer As Double

        ' dblGesamtBrutto adds up the rounded, signed VAT of every posted group, while
        ' dblGesamtNetto and dblGesamtMehrwertsteuer hold only the group still being summed.
        Dim dblGesamtBrutto As Double
        Dim dblGesamtNetto As Double
        Dim dblGesamtMehrwertsteuer As Double

        ' Adds up the rounded, signed nets of every posted group; the final block compares it plus
        ' dblGesamtBrutto with the payment amount.
        Dim dblGesamtBruttoSumme As Double

        ' Currency counterparts: each group's net and VAT times the currency factor, rounded to 2
        ' places; dblHaeferlSumme is their signed total used for the counter-posting.
        Dim dblHaeferlBrutto As Double
        Dim dblHaeferlNetto As Double
        Dim dblHaeferlMehrwertsteuer As Double
        Dim dblHaeferlMehrwertsteuerSumme As Double
        Dim dblHaeferlSumme As Double

        Dim dteLeistungenDatumVon As Date
        Dim dteLeistungenDatumBis As Date

        ' Name of the tax key looked up in the Fibu; it ends up as ExportCode, ExportCode2 or
        ' AUSL0 depending on the row and the invoice.
        Dim strMWSTCodeText As String = ""
        Dim strLastMWSTCodeText As String = ""
        Dim strMWSTCodeText2 As String = ""
        Dim dblMWSTSatz As Double
        Dim dblFibuSteuerSatz As Double
        Dim dblFibuMWSTSaldoSatz As Double
        ' cFaktorsatz "I" means the amount already includes VAT, dblFaktorsatz is the currency
        ' factor, dblFaktorSteuer holds ProAnzahl and dblProzentanteil the Rabatt percentage.
        Dim cFaktorsatz As Char
        Dim dblFaktor As Double
        Dim dblFaktorsatz As Double
        Dim dblFaktorSteuer As Double
        Dim dblProzentanteil As Double
        Dim dblRoundDiff As Double
        Dim blnDebit As Boolean
        Dim blnBuchZwischensumme As Boolean
        Dim strKontoNummer As String
        Dim strKostenstelleNr As String
        Dim intInt As Integer
        Dim lngErrCode As Integer
        ' Current time converted to text at the start of the call; it is later passed as the
        ' DateTime UpdatedDate parameter, so the stamp marks the start of the call.
        Dim strDatum As String = DateTime.Now
        ' Gross target for the whole invoice; the last group's net is adjusted so that all posted
        ' nets plus VAT meet it.
        Dim _dblBruttoBetrag As Double = _dblZahlungsBetrag
        ' Signed sum of net plus VAT over all posted groups; it becomes the counter-entry on the
        ' debtor account.
        Dim _dblRechnungSumme As Double


        ErtraegeBuchenSage = True

        'Fibu Mandant anmelden
        Try
            ' Login returns 0 on success, and any other code aborts before the database is
            ' touched. Only NotImplementedException is caught here, so other SDK exceptions reach
            ' the caller.
            lngErrCode = objMandantNeu.Login(2, gMandantBuchhaltung, _strPW)
            If lngErrCode <> 0 Then
                MsgBox("Infoniqa ONE 50 Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                ErtraegeBuchenSage = False
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Infoniqa ONE 50 Mandanten!", MsgBoxStyle.Critical, "SIEMI")
            ErtraegeBuchenSage = False
        End Try

        ' The outer Try/Finally closes the connection on every path. Only SqlException is caught
        ' and reported; other exceptions pass to the caller after the close.
        If ErtraegeBuchenSage Then
            Try
            ' Verbindung zur Datenbank aufbauen
            ' --------------------------------------------------------------
            mySqlCnx.ConnectionString = myConnectionString
            mySqlCnx.Open()

            ' Befehlsstruktur für einzelne Leistungen aufbauen
            ' --------------------------------------------------------------
            strSQL = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, " & _
                       "mLeistungen.Kostenstelle, " & _
                       "A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, A.MWSTId, A.WaehrungId, A.WaehrungFaktor, " & _
                       "dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, " & _
                       "dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum, A.ProAnzahl, A.Rabatt " & _
                       "FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN " & _
                       "mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN " & _
                       "dMWST ON A.MwstId = dMWST.Mwstid " & _
                       "Where A.FakturenNummer = @FakturenNummer " & _
                       "order by mLeistungen.FibuKonto DESC, A.Rapportedatum ASC"


            ' SQL Kommando erstellen
            mySqlCmd.Connection = mySqlCnx
            ' Column indices used below: 0 LeistungenCode, 1 FibuKonto, 2 Kostenart, 3
            ' Kostenstelle, 4 Anzahl, 5 LeistungenFaktor, 6 AnsatzBetrag, 7 MWSTId, 8 WaehrungId,
            ' 9 WaehrungFaktor, 10 MWSTCode, 11 Satz, 12 Satz2, 13 vonDatumSatz2, 14
            ' BisDatumSatz2, 15 ExportCode, 16 ExportCode2, 17 InklExkl, 18 RapporteDatum, 19
            ' ProAnzahl, 20 Rabatt. Sorting by FibuKonto keeps one account's rows together, which
            ' the group-change test relies on.
            mySqlCmd.CommandText = strSQL

            mySqlCmd.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = _intFakNr

            ' The reader stays open until the loop ends; the same command object is reused
            ' afterwards for the UPDATE.
            myReader = mySqlCmd.ExecuteReader

            Try
                ' - Variablen für Datenreader --------------------------------------------------------------------

                ' Leistungsdaten
                intMwstCode = 0
                ' Zero in the intLast variables means no group yet; the first row copies its own
                ' values into them, so it never triggers a posting.
                intLastSteuercode = 0
                intFibuKontoNr = 0
                intLastFibuKontoNr = 0
                intAusland = 0
                intLastAusland = 0

                dblBuchBetrag = 0
                dblGesamtNetto = 0
                dblGesamtMehrwertsteuer = 0
                dblGesamtBruttoSumme = 0
                dblGesamtBrutto = 0
                _dblRechnungSumme = 0
                dblProzentanteil = 0
                dblFaktorSteuer = 0

                dblHaeferlNetto = 0
                dblHaeferlMehrwertsteuer = 0
                dblHaeferlBrutto = 0
                dblHaeferlMehrwertsteuerSumme = 0
                dblHaeferlSumme = 0

                blnBuchZwischensumme = False

                ' All groups and the counter-posting go onto this one voucher; the flag set next
                ' keeps the loop from creating another.
                objBelegNeu = objMandantNeu.NeuBeleg()
                objSteuerNeu = objMandantNeu.NeuSteuer()
                blnBuchZwischensumme = True

                ' Lesen der Datensätze (einzelne Positionen)
                intAusland = 0
                intLastAusland = 0

                ' Read runs first on every test, so after a failed posting one more row is
                ' consumed before the flag ends the loop.
                Do While myReader.Read() And ErtraegeBuchenSage
                    If Not blnBuchZwischensumme Then
                        objBelegNeu = objMandantNeu.NeuBeleg()
                        objSteuerNeu = objMandantNeu.NeuSteuer()
                        blnBuchZwischensumme = True
                    End If

                    ' Leistungsart (RapporteArt)
                    '---------------------------
                    If myReader.IsDBNull(1) = False Then
                        ' With product group "F" every row posts to the same fixed account, so
                        ' groups then split only on period flag and VAT code.
                        If _strProGru = "F" Then
                            ' Spezielle Konstante für Fortbildung, keine Umsatzleistung 
                            intFibuKontoNr = 3401
                        Else
                            intFibuKontoNr = myReader.GetInt32(1)
                        End If
                        If intLastFibuKontoNr = 0 Then
                            intLastFibuKontoNr = intFibuKontoNr
                        End If
                    End If

                    ' Vertragszeitraum von
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(13) = False Then
                        Try
                            ' A null or unreadable date falls back to a fixed placeholder; with
                            ' both Satz2 bounds at the placeholder, only a service on that exact
                            ' day counts as inside the period.
                            dteLeistungenDatumVon = myReader.GetDateTime(13)
                        Catch ex As FormatException
                            dteLeistungenDatumVon = "01.01.1900"
                        End Try
                    Else
                        dteLeistungenDatumVon = "01.01.1900"
                    End If

                    ' Vertragszeitraum bis
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(14) = False Then
                        Try
                            dteLeistungenDatumBis = myReader.GetDateTime(14)
                        Catch ex As FormatException
                            dteLeistungenDatumBis = "01.01.1900"
                        End Try
                    Else
                        dteLeistungenDatumBis = "01.01.1900"
                    End If

                    ' Leistungsdatum (RapportDatum)
                    ' --------------------------------------------------------------
                    ' Festlegen ob Inland, oder Ausland
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(18) = False Then
                        Try
                            dtLeistungsDatum = myReader.GetDateTime(18)
                        Catch ex As FormatException
                            dtLeistungsDatum = "01.01.1900"
                        End Try
                    Else
                        dtLeistungsDatum = "01.01.1900"
                    End If
                    ' --------------------------------------------------------------

                    If myReader.IsDBNull(10) = False Then
                        intMwstCode = myReader.GetInt32(10)
                    Else
                        intMwstCode = 0
                    End If

                    ' Prüfen, ob Leistung im Vertragszeitraum ausgeführt wurde
                    If dtLeistungsDatum >= dteLeistungenDatumVon And dtLeistungsDatum <= dteLeistungenDatumBis Then
                        ' 2 means the service date lies inside the Satz2 period, 1 means outside;
                        ' for domestic invoices 2 selects Satz2 and ExportCode2 further down.
                        ' Example: period from day 1 to day 31 and a service on day 15 gives 2.
                        intAusland = 2
                    Else
                        intAusland = 1
                    End If

                    ' ------------------------------------------------------------------------------------

                    ' Falls Konto-Änderung hier buchen, Konto und Kostenstelle pro Gruppe
                    '---------------------------------------------------------------------
                    If intLastAusland = 0 Then
                        intLastAusland = intAusland
                    End If

                    If intLastSteuercode = 0 Then
                        intLastSteuercode = intMwstCode
                    End If

                    ' A group closes when account, period flag or VAT code differs from the
                    ' previous row. This flush runs before the row's remaining columns are read.
                    ' The rate, currency factor, cost centre, service code and tax key text used
                    ' in the posting therefore still belong to the group being closed. Alternating
                    ' codes within one account produce several postings for that account.
                    If intFibuKontoNr <> intLastFibuKontoNr Or intAusland <> intLastAusland Or _
                        intMwstCode <> intLastSteuercode Then

                        ' Brutto, netto und steuer auf buchungsbeträge berechnen
                        ' -------------------------------------------------------
                        If Math.Abs(dblGesamtNetto) > 0.01 Then
                            ' 28.03.2018 - Euro-Rundung
                            dblGesamtNetto = Math.Round(dblGesamtNetto * 20) / 20
                            ' Both amounts are rounded to the nearest 0.05: 12.37 × 20 = 247.4 →
                            ' 247 → 12.35. Math.Round sends a midpoint to the even value, so 0.125
                            ' × 20 = 2.5 → 2 → 0.10.
                            dblGesamtMehrwertsteuer = Math.Round(dblGesamtMehrwertsteuer * 20) / 20

                            ' Invoice type "2" posts with inverted sign, so a group whose sum was
                            ' positive becomes a credit below.
                            If CStr(_strFakturenArt) = "2" Then
                                dblGesamtNetto = -dblGesamtNetto
                                dblGesamtMehrwertsteuer = -dblGesamtMehrwertsteuer
                            End If

                            dblGesamtBruttoSumme = dblGesamtBruttoSumme + dblGesamtNetto
                            dblGesamtBrutto = dblGesamtBrutto + dblGesamtMehrwertsteuer

                            ' 18.09.2018
                            _dblRechnungSumme += dblGesamtNetto + dblGesamtMehrwertsteuer

                            ' Debit oder Kredit
                            If dblGesamtNetto > 0.01 Then
                                ' A positive net posts as debit. Zero or negative posts as credit,
                                ' with both amounts made positive, because the side goes to
                                ' BuchenSt as a flag and the amounts as magnitudes.
                                blnDebit = True
                            Else
                                dblGesamtNetto = Math.Abs(dblGesamtNetto)
                                dblGesamtMehrwertsteuer = Math.Abs(dblGesamtMehrwertsteuer)
                                blnDebit = False
                            End If

                            ' Fremdwährung
                            If dblFaktorsatz <> 1 Or CStr(_strAusland) = "1" Then
                                ' Currency amounts are computed only when the factor differs from
                                ' 1 or the invoice is foreign; otherwise the Haeferl variables
                                ' keep the values of an earlier group, or 0. Example: net 100.00 ×
                                ' factor 0.95 = 95.00, which adds +95.00 to dblHaeferlSumme for a
                                ' debit group and −95.00 for a credit.
                                dblHaeferlNetto = Math.Round(dblGesamtNetto * dblFaktorsatz, 2)
                                dblHaeferlMehrwertsteuer = Math.Round(dblGesamtMehrwertsteuer * dblFaktorsatz, 2)

                                dblHaeferlBrutto = dblHaeferlBrutto + dblHaeferlNetto
                                dblHaeferlMehrwertsteuerSumme = dblHaeferlMehrwertsteuerSumme + dblHaeferlMehrwertsteuer

                                '18.09.2018
                                dblHaeferlSumme += If(blnDebit, 1, -1) * (dblHaeferlNetto + dblHaeferlMehrwertsteuer)
                            End If

                            ' Steuerschlüssel lesen
                            ' ----------------------------------------------------
                            intInt = CType(objMandantNeu.NeuKonto(), SesamFibuSDK.OKonto).Lesen(CStr(intLastFibuKontoNr))
                            ' Lesen returns 0 when the account exists in the Fibu. On failure the
                            ' message shows the account and the last read service code, and all
                            ' further postings stop.
                            If Not intInt = 0 Then
                                MsgBox("Fibukonto kann nicht gelesen werden! (" & intInt & ")", MsgBoxStyle.Critical, "SIEMI")
                                MsgBox("Fibukonto: " & intLastFibuKontoNr & " Leistungscode: " & intLeistungsCode, MsgBoxStyle.Critical, "SIEMI")
                                ErtraegeBuchenSage = False
                                strKostenstelleNr = ""
                                strKontoNummer = ""
                            Else
                                ' Account and cost centre numbers convert to text implicitly; a
                                ' cost centre of 0 or less posts without one.
                                strKontoNummer = intLastFibuKontoNr
                                If intKostenstelleNr > 0 Then
                                    strKostenstelleNr = intKostenstelleNr
                                Else
                                    strKostenstelleNr = ""
                                End If

                                ' Loads the tax key named by the group's code text into
                                ' objSteuerNeu, which BuchenSt then uses for the VAT part.
                                intInt = objSteuerNeu.Lesen(strMWSTCodeText)
                                If Not intInt = 0 Then
                                    MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & intInt & ") - " & strMWSTCodeText, MsgBoxStyle.Critical, "SIEMI")
                                    ErtraegeBuchenSage = False
                                End If
                            End If

                            ' Einzelbuchungen durchführen 
                            ' -------------------------------------------------------
                            If ErtraegeBuchenSage Then

                                ' In Saldosatz mode the group posts net plus VAT as one gross
                                ' amount with a VAT amount of 0; otherwise net and VAT are passed
                                ' separately. Example: net 100.00 and VAT 7.70 post 107.70 and 0
                                ' in Saldosatz mode, and 100.00 and 7.70 otherwise.
                                If _bolSaldosatz Then
                                    intInt = objBelegNeu.BuchenSt(_dtBuchDatum, blnDebit, strKontoNummer, strKostenstelleNr, _strBuchungsText, dblGesamtNetto + dblGesamtMehrwertsteuer, dblHaeferlNetto + dblHaeferlMehrwertsteuer, 0, objSteuerNeu)
                                    If Not intInt = 0 Then
                                        MsgBox("Fehler in den Einzelbuchungen Saldosatz: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                                        ErtraegeBuchenSage = False
                                    End If
                                Else
                                    intInt = objBelegNeu.BuchenSt(_dtBuchDatum, blnDebit, strKontoNummer, strKostenstelleNr, _strBuchungsText, dblGesamtNetto, dblHaeferlNetto, dblGesamtMehrwertsteuer, objSteuerNeu)
                                    If Not intInt = 0 Then
                                        MsgBox("Fehler in den Einzelbuchungen: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                                        ErtraegeBuchenSage = False
                                    End If
                                End If

                            Else
                                ' keine Buchung durchführen
                            End If

                        End If

                        ' Gruppenwerte für Netto und Steuer rücksetzen,
                        ' letztes Konto, Ausland und Steuercode auf aktuelle setzen
                        dblGesamtNetto = 0
                        ' The reset runs after every group change, also when the group was not
                        ' posted because its absolute net was 0.01 or less, so such small amounts
                        ' do not reach the Fibu.
                        dblGesamtMehrwertsteuer = 0
                        intLastFibuKontoNr = intFibuKontoNr
                        intLastAusland = intAusland
                        intLastSteuercode = intMwstCode

                    End If

                    ' Leistungscode lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(0) = False Then
                        ' This and the following variables are not reset per row, so a null column
                        ' keeps the previous row's value.
                        intLeistungsCode = myReader.GetInt32(0)
                    End If

                    '==========================================================================================
                    ' (Deckungs)Kostenart lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(2) = False Then
                        myReader.GetInt32(2)
                    End If

                    ' Kostenstellen lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(3) = False Then
                        intKostenstelleNr = myReader.GetInt32(3)
                    End If

                    ' Menge lesen (Anzahl)
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(4) = False Then
                        dblAnzahl = myReader.GetDouble(4)
                    End If

                    ' Leistungsfaktor lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(5) = False Then
                        dblFaktor = myReader.GetDouble(5)
                    End If

                    ' Ansatzbetrag lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(6) = False Then
                        ' dblMenge receives the AnsatzBetrag column, which only the 100000-399999
                        ' formula uses.
                        dblMenge = myReader.GetDouble(6)
                    End If

                    ' Steuersatz lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(7) = False Then
                        myReader.GetInt32(7)
                    End If

                    ' Währung lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(8) = False Then
                        myReader.GetInt32(8)
                    End If

                    ' Waehrungsfaktor
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(9) = False Then
                        ' Currency factor of this row; it is applied to the group when the next
                        ' group change or the end of the loop posts it.
                        dblFaktorsatz = myReader.GetDouble(9)
                    End If

                    ' MWSTCode
                    If myReader.IsDBNull(10) = False Then
                        intMwstCode = myReader.GetInt32(10)
                    Else
                        intMwstCode = 0
                    End If

                    ' dblFibuSteuerSatz lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(11) = False Then
                        ' Satz becomes the default rate; Satz2 replaces it for domestic rows
                        ' inside the Satz2 period.
                        dblFibuSteuerSatz = myReader.GetDouble(11)
                        dblMWSTSatz = dblFibuSteuerSatz
                    End If

                    ' dblFibuMWSTSaldoSatz lesen
                    ' --------------------------------------------------------------
                    If myReader.IsDBNull(12) = False Then
                        dblFibuMWSTSaldoSatz = myReader.GetDouble(12)
                    End If

                    ' strBezeichnung lesen
                    ' ------------------------------------------------------------------------------------
                    If myReader.IsDBNull(15) = False Then
                        ' strLastMWSTCodeText keeps ExportCode. It is restored when a later row
                        ' falls outside the Satz2 period after strMWSTCodeText was overwritten
                        ' with ExportCode2.
                        strMWSTCodeText = myReader.GetString(15).Trim()
                        strLastMWSTCodeText = strMWSTCodeText
                    End If

                    ' strBezeichnung2 lesen
                    ' ----------------------------------------------------------------------------------
                    If myReader.IsDBNull(16) = False Then
                        strMWSTCodeText2 = myReader.GetString(16).Trim()
                    End If

                    ' Inkl.- bzw. Exkl.-Satz lesen
                    ' ------------------------------------------------------------------------------------
                    If myReader.IsDBNull(17) = False Then
                        ' Upper-casing and converting to Char keeps only the first character of
                        ' InklExkl, so any value starting with "i" counts as inclusive.
                        cFaktorsatz = CType(myReader.GetString(17).ToUpper, Char)
                    End If

                    If myReader.IsDBNull(19) = False Then
                        dblFaktorSteuer = myReader.GetDouble(19)
                    End If

                    If myReader.IsDBNull(20) = False Then
                        dblProzentanteil = myReader.GetDouble(20)
                    End If

                    ' Amount per service code range. Example for 100000-399999: Anzahl 2 × Faktor
                    ' 1 × AnsatzBetrag 50 × ProAnzahl 1 × (100 − Rabatt 10)/100 = 90. Codes
                    ' 700000-700199 take Anzahl itself as the amount, and 700200-700499 take it
                    ' negated. A code outside these ranges gives 0.
                    Select Case intLeistungsCode
                        Case 100000 To 399999
                            ' Betrag errechnen
                            dblBuchBetrag = dblAnzahl * dblFaktor * dblMenge * dblFaktorSteuer * (100 - dblProzentanteil) / 100
                        ' The 400000-699999 ranges leave AnsatzBetrag out: Anzahl 3 × Faktor 1 ×
                        ' ProAnzahl 1 × (100 − 0)/100 = 3.
                        Case 400000 To 599999
                            ' Betrag errechnen
                            dblBuchBetrag = dblAnzahl * dblFaktor * dblFaktorSteuer * (100 - dblProzentanteil) / 100
                        Case 600000 To 699999
                            ' Betrag errechnen
                            dblBuchBetrag = dblAnzahl * dblFaktor * dblFaktorSteuer * (100 - dblProzentanteil) / 100
                        Case 700000 To 700199
                            ' Strafe
                            dblBuchBetrag = dblAnzahl
                        Case 700200 To 700499
                            ' Rabatt
                            dblBuchBetrag = -dblAnzahl
                        ' Uses the same formula as 400000-699999 but negated, so it reduces the
                        ' group total.
                        Case 800000 To 899999
                            ' Ausfall
                            dblBuchBetrag = -dblAnzahl * dblFaktor * dblFaktorSteuer * (100 - dblProzentanteil) / 100
                        Case 900000 To 999999
                            ' Rundung
                            dblBuchBetrag = 0
                        Case Else
                            dblBuchBetrag = 0
                    End Select


                    ' Steuerbeträge errechnen
                    ' ----------------------------
                    ' Inlandserträge
                    ' ----------------------------
                    If CStr(_strAusland) = "0" Then
                        'Steuersatz festlegen 
                        If intAusland = 2 Then
                            ' Domestic only: inside the Satz2 period the second rate and
                            ' ExportCode2 apply, otherwise the normal rate and ExportCode.
                            dblMWSTSatz = dblFibuMWSTSaldoSatz
                            strMWSTCodeText = strMWSTCodeText2
                        Else
                            dblMWSTSatz = dblFibuSteuerSatz
                            strMWSTCodeText = strLastMWSTCodeText
                        End If

                        ' Inclusive amounts are split: 107.70 at 7.7 gives VAT 107.70 × 7.7 /
                        ' 107.7 = 7.70 and net 100.00. Exclusive amounts add VAT on top: 100.00 at
                        ' 7.7 gives 7.70.
                        If cFaktorsatz = "I" Then
                            dblBuchMehrwertsteuer = dblBuchBetrag * dblMWSTSatz / (100 + dblMWSTSatz)
                            dblBuchBetrag += -dblBuchMehrwertsteuer
                        Else
                            dblBuchMehrwertsteuer = dblBuchBetrag * dblMWSTSatz / 100
                        End If
                    Else
                        ' Non-domestic invoices compute no VAT and use the tax key AUSL0.
                        strMWSTCodeText = "AUSL0"
                        dblBuchMehrwertsteuer = 0
                    End If

                    ' Gruppenwerte Summieren 
                    ' ----------------------
                    dblGesamtNetto = dblGesamtNetto + dblBuchBetrag
                    ' Unrounded row values are summed; rounding to 0.05 happens once per group
                    ' when it is posted.
                    dblGesamtMehrwertsteuer = dblGesamtMehrwertsteuer + dblBuchMehrwertsteuer

                Loop

                ' Letzte Gruppensummen buchen 
                myReader.Close()
                ' The reader must be closed before the same connection runs the UPDATE below.
                mySqlCmd.Dispose()

                ' Posts the last open group. Unlike the flush inside the loop, any non-zero net
                ' qualifies here, and intFibuKontoNr already equals the last group's account.
                If Math.Abs(dblGesamtNetto) > 0 Then
                    ' 28.03.2018 - Euro-Rundung
                    dblGesamtNetto = Math.Round(dblGesamtNetto * 20) / 20
                    dblGesamtMehrwertsteuer = Math.Round(dblGesamtMehrwertsteuer * 20) / 20

                    If CStr(_strFakturenArt) = "2" Then
                        dblGesamtNetto = -dblGesamtNetto
                        dblGesamtMehrwertsteuer = -dblGesamtMehrwertsteuer
                    End If

                    dblGesamtBruttoSumme = dblGesamtBruttoSumme + dblGesamtNetto
                    dblGesamtBrutto = dblGesamtBrutto + dblGesamtMehrwertsteuer

                    ' 25.09.2018
                    dblRoundDiff = _dblBruttoBetrag - dblGesamtBruttoSumme - dblGesamtBrutto
                    dblGesamtNetto = dblGesamtNetto + dblRoundDiff
                    _dblRechnungSumme += dblGesamtNetto + dblGesamtMehrwertsteuer

                    ' Debit oder Kredit
                    If dblGesamtNetto > 0.01 Then
                        blnDebit = True
                    Else
                        dblGesamtNetto = Math.Abs(dblGesamtNetto)
                        dblGesamtMehrwertsteuer = Math.Abs(dblGesamtMehrwertsteuer)
                        blnDebit = False
                    End If

                    ' Fremdwährung
                    If dblFaktorsatz <> 1 Or CStr(_strAusland) = "1" Then
                        ' Same currency handling as in the loop, but the net already includes the
                        ' rounding difference.
                        dblHaeferlNetto = Math.Round(dblGesamtNetto * dblFaktorsatz, 2)
                        dblHaeferlMehrwertsteuer = Math.Round(dblGesamtMehrwertsteuer * dblFaktorsatz, 2)

                        dblHaeferlBrutto = dblHaeferlBrutto + dblHaeferlNetto
                        dblHaeferlMehrwertsteuerSumme = dblHaeferlMehrwertsteuerSumme + dblHaeferlMehrwertsteuer
                        dblHaeferlSumme += If(blnDebit, 1, -1) * (dblHaeferlNetto + dblHaeferlMehrwertsteuer)
                    End If

                    ' Ermitteln der Kontonummer mit der die Umsätze gebucht wurden
                    ' -------------------------------------------------------------------------------
                    intInt = CType(objMandantNeu.NeuKonto(), SesamFibuSDK.OKonto).Lesen(CStr(intFibuKontoNr))
                    ' Same account and tax key checks as in the loop, here for the last group.
                    If Not intInt = 0 Then
                        MsgBox("Fibukonto kann nicht gelesen werden! (" & intInt & ")", MsgBoxStyle.Critical, "SIEMI")
                        MsgBox("Fibukonto: " & intFibuKontoNr & " Leistungscode: " & intLeistungsCode, MsgBoxStyle.Critical, "SIEMI")
                        strKontoNummer = ""
                        strKostenstelleNr = ""

                        ErtraegeBuchenSage = False
                    Else
                        strKontoNummer = intFibuKontoNr
                        If intKostenstelleNr > 0 Then
                            strKostenstelleNr = intKostenstelleNr
                        Else
                            strKostenstelleNr = ""
                        End If

                        intInt = objSteuerNeu.Lesen(strMWSTCodeText)
                        If Not intInt = 0 Then
                            MsgBox("Steuerschlüssel in Infoniqa ONE 50 nicht vorhanden! (" & intInt & ")", MsgBoxStyle.Critical, "SIEMI")
                            ErtraegeBuchenSage = False
                        End If
                    End If


                    ' Einzelbuchungen durchführen 
                    ' -------------------------------------------------------
                    If ErtraegeBuchenSage Then

                        If _bolSaldosatz Then
                            intInt = objBelegNeu.BuchenSt(_dtBuchDatum, blnDebit, strKontoNummer, strKostenstelleNr, _strBuchungsText, dblGesamtNetto + dblGesamtMehrwertsteuer, dblHaeferlNetto + dblHaeferlMehrwertsteuer, 0, objSteuerNeu)
                            If Not intInt = 0 Then
                                MsgBox("Fehler in den Einzelbuchungen Saldosatz: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                                ErtraegeBuchenSage = False
                            End If
                        Else
                            intInt = objBelegNeu.BuchenSt(_dtBuchDatum, blnDebit, strKontoNummer, strKostenstelleNr, _strBuchungsText, dblGesamtNetto, dblHaeferlNetto, dblGesamtMehrwertsteuer, objSteuerNeu)
                            If Not intInt = 0 Then
                                MsgBox("Fehler in den Einzelbuchungen: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                                ErtraegeBuchenSage = False
                            End If
                        End If

                    Else
                        ' keine Buchung durchführen
                    End If

                End If

                ' Haeferlbetrag und 100% Betrag

                ' 18.09.2018
                ' Zwischensumme für nicht gebuchte Beträge auf Fibukonto
                ' 1. Gegenbuchung für "leere" Gruppen (Umlagen)
                ' 2. Gegenbuchung von Rabatten ....
                If ErtraegeBuchenSage And Math.Abs(_dblRechnungSumme) > 0 Then
                    ' Gegenbuchung für Brutto
                    If _dblRechnungSumme > 0 Then
                        ' The counter-entry takes the opposite side of the summed postings: a
                        ' positive total goes to credit, a negative one to debit as magnitudes.
                        ' Example: groups +107.70 and −10.00 give 97.70, posted as credit on the
                        ' debtor account.
                        blnDebit = False
                    Else
                        blnDebit = True
                        _dblRechnungSumme = Math.Abs(_dblRechnungSumme)
                        dblHaeferlSumme = Math.Abs(dblHaeferlSumme)
                    End If
                    ' The counter-entry goes to the debtor account passed by the caller, with the
                    ' cost centre last read, which comes from the final row.
                    strKontoNummer = _intFibuKontoDebi
                    If intKostenstelleNr > 0 Then
                        strKostenstelleNr = intKostenstelleNr
                    Else
                        strKostenstelleNr = ""
                    End If

                    ' Gegenbuchung für auf Haeferlkonto
                    ' 24.09.2018
                    If Math.Abs(dblHaeferlSumme) > 0.01 Then
                        ' When the currency total exceeds 0.01, Buchen2 passes it along with the
                        ' base amount; otherwise Buchen posts only the base amount, without cost
                        ' centre.
                        intInt = objBelegNeu.Buchen2(_dtBuchDatum, blnDebit, strKontoNummer, strKostenstelleNr, _strBuchungsText, _dblRechnungSumme, dblHaeferlSumme)
                        If Not intInt = 0 Then
                            MsgBox("Fehler in der Gegenbuchung: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                            ErtraegeBuchenSage = False
                        End If
                    Else
                        intInt = objBelegNeu.Buchen(_dtBuchDatum, blnDebit, strKontoNummer, _strBuchungsText, _dblRechnungSumme)
                        If Not intInt = 0 Then
                            MsgBox("Fehler in der Gegenbuchung: " & intInt, MsgBoxStyle.Critical, "SIEMI")
                            ErtraegeBuchenSage = False
                        End If
                    End If

                    ' Beleg drucken und buchen
                    If ErtraegeBuchenSage Then
                        ' The voucher gets its number from FreieBelegNr for this invoice number,
                        ' and Einfügen runs only when every posting on it returned 0.
                        objBelegNeu.SetBelegNr(objMandantNeu.FreieBelegNr(_intFakNr))

                        ' A positive error code is reported as a possible database error, a
                        ' negative one only with its code.
                        intInt = objBelegNeu.Einfügen(objMandantNeu)

                        If Not intInt = 0 Then
                            If intInt > 0 Then
                                MsgBox("Fehler beim Schreiben der Buchung! " & vbCr & "Fehlermeldung " & intInt & vbCr & "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical, "SIEMI")
                            Else
                                MsgBox("Fehler beim Schreiben der Buchung! " & vbCr & "Fehlermeldung " & intInt, MsgBoxStyle.Critical, "SIEMI")
                            End If
                            ErtraegeBuchenSage = False
                        End If
                        blnBuchZwischensumme = False

                    End If
                End If

                ' Update der Rechnungsdaten in mRechnung
                ' ----------------------------------------------------------------
                ' 24.09.2018
                If ErtraegeBuchenSage Then
                    ' Runs only after the voucher was inserted, so an invoice is flagged
                    ' BuchungFibu = '1' only when its Fibu posting succeeded.
                    strSQL = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @Updatedby3,  UpdatedDate = @UpdatedDate3 Where FakturenNummer = @FakturenNummer3 "

                    Try
                        mySqlCmd.Connection = mySqlCnx
                        mySqlCmd.CommandText = strSQL

                        mySqlCmd.Parameters.Add("@Updatedby3", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        mySqlCmd.Parameters.Add("@UpdatedDate3", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDatum
                        mySqlCmd.Parameters.Add("@FakturenNummer3", SqlDbType.Int, 4, "FakturenNummer").Value = _intFakNr

                        ' The command still carries @FakturenNummer from the SELECT; the UPDATE
                        ' text uses only the parameters ending in 3.
                        mySqlCmd.ExecuteNonQuery()

                        mySqlCmd.Dispose()

                    Catch ex As SqlException
                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                        ErtraegeBuchenSage = False
                    End Try
                End If


            Catch ex As SqlException
                MsgBox("Fehler beim Exportieren der einzelnen Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                ErtraegeBuchenSage = False
            End Try
            Finally
                ' Runs on every path after the connection was created, including exceptions other
                ' than SqlException.
                mySqlCnx.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Formats a Date as year-month-day with dashes, padding month and day to two digits. Example:
    ''' month 3 and day 7 give "-03-07" after the year. The year is written as its plain integer.
    ''' </summary>
    Public Function DatumInJJJJ_MM_TT(ByVal dteDatum As Date) As String

        Dim intJahr As Integer
        Dim intMonat As Integer
        Dim intTag As Integer

        Dim strDatum As String

        strDatum = "01.01.1900"

        If IsDate(dteDatum) Then
            intJahr = Year(dteDatum)
            intMonat = Month(dteDatum)
            intTag = DateAndTime.Day(dteDatum)

            strDatum = CStr(intJahr) & "-"

            If intMonat < 10 Then
                strDatum = strDatum & "0" & CStr(intMonat) & "-"
            Else
                strDatum = strDatum & CStr(intMonat) & "-"
            End If

            If intTag < 10 Then
                strDatum = strDatum & "0" & CStr(intTag)
            Else
                strDatum = strDatum & CStr(intTag)
            End If
        End If

        Return strDatum

    End Function


    ''' <summary>
    ''' Returns a code's VAT rate for a date: Satz when dtZeitBis is on or before the row's
    ''' BisDatumSatz, otherwise Satz2. A code of 0 or less returns 0 without a query. With several
    ''' rows the last one read wins; with none, both rates stay 0 and so does the result. A null
    ''' BisDatumSatz keeps the fixed default cutoff.
    ''' </summary>
    Public Function LesenMWSTSatz(ByVal intMWSTCode As Integer, ByVal dtZeitBis As Date) As Double

        Dim dblOutMWSTSatz As Double = 0

        Dim strSQL As String

        Dim dblMwstSatz As Double = 0
        Dim dblMwstSatz2 As Double = 0

        Dim dtZeitBis_1 As Date = "31.12.2010"

        If intMWSTCode > 0 Then
            Dim mySqlCnx As SqlConnection = New SqlConnection
            Dim mySqlCmd As SqlCommand = New SqlCommand

            strSQL = "SELECT BisDatumSatz, Satz, Satz2 from dMWST where MWSTCode = @MWSTCode "

            mySqlCnx.ConnectionString = MyConnectionString
            mySqlCnx.Open()

            Try

                mySqlCmd.Connection = mySqlCnx
                mySqlCmd.CommandText = strSQL

                mySqlCmd.Parameters.Add("@MWSTCode", SqlDbType.Int, 4, "MWSTCode").Value = intMWSTCode

                Dim myReader As SqlDataReader

                myReader = mySqlCmd.ExecuteReader()

                While myReader.Read()
                    If Not myReader.IsDBNull(0) Then
                        dtZeitBis_1 = myReader.GetDateTime(0)
                    End If
                    If Not myReader.IsDBNull(1) Then
                        dblMwstSatz = CDbl(myReader.GetValue(1))
                    End If
                    If Not myReader.IsDBNull(2) Then
                        dblMwstSatz2 = CDbl(myReader.GetValue(2))
                    End If
                End While
                myReader.Close()

            Catch ex As SqlException
                ' An SqlException is shown, and the method continues with the values read so far
                ' or the defaults.
                MsgBox(ex.Message)
            End Try

            mySqlCmd.Dispose()
            mySqlCnx.Close()

            If dtZeitBis <= dtZeitBis_1 Then
                dblOutMWSTSatz = dblMwstSatz
            Else
                dblOutMWSTSatz = dblMwstSatz2
            End If

        End If


        Return dblOutMWSTSatz

    End Function

    ''' <summary>
    ''' Reads BisDatumSatz of MWSTCode 3. With no row or a null value the fixed default date is
    ''' returned; with several rows the last non-null value wins.
    ''' </summary>
    Public Function LesenMWSTSatzBisAlt() As Date

        Dim strSQL As String

        Dim dtZeitBis_1 As Date = "31.12.2018"

        Dim mySqlCnx As SqlConnection = New SqlConnection
        Dim mySqlCmd As SqlCommand = New SqlCommand

        strSQL = "SELECT BisDatumSatz from dMWST where MWSTCode = 3"

        mySqlCnx.ConnectionString = MyConnectionString
        mySqlCnx.Open()

        Try

            mySqlCmd.Connection = mySqlCnx
            mySqlCmd.CommandText = strSQL

            Dim myReader As SqlDataReader

            myReader = mySqlCmd.ExecuteReader()

            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    dtZeitBis_1 = myReader.GetDateTime(0)
                End If
            End While
            myReader.Close()

        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try

        mySqlCmd.Dispose()
        mySqlCnx.Close()

        Return dtZeitBis_1

    End Function


    ''' <summary>
    ''' Returns a VAT code's Bezeichnung, or an empty string when none is found. A non-numeric code
    ''' makes CInt throw an exception that only passes through the Finally, since only DataException
    ''' is caught.
    ''' </summary>
    Public Function LesenMWSTText(ByVal strCode As String) As String

        Dim strReturn As String = ""
        Dim strSQL As String

        Dim mySqlCnx As SqlConnection = New SqlConnection
        Dim mySqlCmd As SqlCommand = New SqlCommand

        strSQL = "SELECT Bezeichnung from dMWST where MWSTCode = @MWSTCode "

        mySqlCnx.ConnectionString = MyConnectionString
        mySqlCnx.Open()

        Try

            mySqlCmd.Connection = mySqlCnx
            mySqlCmd.CommandText = strSQL

            mySqlCmd.Parameters.Add("@MWSTCode", SqlDbType.Int, 4, "MWSTCode").Value = CInt(strCode)

            Dim myReader As SqlDataReader

            myReader = mySqlCmd.ExecuteReader()

            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    strReturn = myReader.GetString(0)
                End If
            End While
            myReader.Close()

        Catch ex As DataException
            MsgBox(ex.Message)
        Finally
            mySqlCmd.Dispose()
            mySqlCnx.Close()
        End Try

        Return strReturn

    End Function

    Public Sub CopyDocxToDocx(fromDocument1 As String, toDocument2 As String)
        Dim count As Integer = 1

        Using myDoc As DocumentFormat.OpenXml.Packaging.WordprocessingDocument = _
          DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(toDocument2, True)

            Dim mainPart As DocumentFormat.OpenXml.Packaging.MainDocumentPart = myDoc.MainDocumentPart

            ' add the first altChunk
            Dim altChunkId1 As String = "AltChunkId" & count
            ' The part id links the AltChunk element to the embedded file; count is never
            ' increased, so the id is always AltChunkId1.
            Dim chunk As DocumentFormat.OpenXml.Packaging.AlternativeFormatImportPart = mainPart.AddAlternativeFormatImportPart _
               (DocumentFormat.OpenXml.Packaging.AlternativeFormatImportPartType.WordprocessingML, altChunkId1)

            ' File.Open with only a mode opens for reading and writing, so the source file must be
            ' writable and not locked.
            Using fileStream As FileStream = File.Open(fromDocument1, FileMode.Open)
                chunk.FeedData(fileStream)
            End Using

            Dim altChunk1 As New DocumentFormat.OpenXml.Wordprocessing.AltChunk()
            altChunk1.Id = altChunkId1

            ' Last throws on an empty body, so the target needs at least one body element; the
            ' chunk goes after whichever element is last.
            mainPart.Document.Body.InsertAfter(Of DocumentFormat.OpenXml.Wordprocessing.AltChunk)(altChunk1, _
               mainPart.Document.Body.Elements().Last())

            ' save
            mainPart.Document.Save()
            myDoc.Close()
        End Using

    End Sub

End Module
