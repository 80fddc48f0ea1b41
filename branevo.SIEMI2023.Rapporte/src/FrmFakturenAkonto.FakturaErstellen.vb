' Creates an advance-payment invoice from the form's inputs when OK is clicked. The handler first
' validates the inputs and asks for confirmation. It then settles the invoice number and reads the
' service code's factor and VAT rates. From these it computes the gross, net, VAT and
' foreign-currency amounts. Inside one transaction it inserts the invoice header into mRechnung
' and a matching line into mRapporte, plus an optional credit line. After the commit it resets the
' entry fields and can open the invoice editor on the new number, passing it through the shared
' gFakturenNummer variable.
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole creation path in one method. It stops with a message, and changes nothing, at
    ''' the first failed check or when the user answers No. Database work only begins once both the
    ''' confirmation and DatenUeberpruefung have passed.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim intTemp As Integer
        Dim strSql As String

        ' The invoice line needs a service code. With an empty list there is nothing to read
        ' factor and VAT from, so the user is sent to the master data first.
        If CmbLeistungsCode.Items.Count < 1 Then
            MsgBox("Bitte zuerst unter Stammdaten - Leistungen bearbeiten einen Leistungscode für Aktontofakturen erfassen (800000-899999)",
                    MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        ' The report suffix is only mandatory when gRapportJahr is positive. It is later written
        ' into the Jahr column of the report rows.
        If gRapportJahr > 0 Then
            If TxtRapZusatz.Text.Trim = "" Then
                MsgBox("Bitte Rapportzusatz erfassen!", MsgBoxStyle.Critical, "SIEMI")
                TxtRapZusatz.Focus()
                Exit Sub
            End If
        End If
        ' Both an empty field and a value of 0 are refused. The comparison with 0 converts the
        ' text to a number, so "0" and "0.00" are both rejected.
        If UneAnzahl.Text.Trim.Length = 0 OrElse UneAnzahl.Text = 0 Then
            MsgBox("Bitte einen Betrag für die Akontofaktura erfassen!", MsgBoxStyle.Critical, "SIEMI")
            UneAnzahl.Focus()
            Exit Sub
        End If

        ' MsgBox returns a MsgBoxResult, which is compared as an integer. Any answer other than
        ' Yes leaves the method without touching the database.
        intTemp = MsgBox("Wollen Sie die Akontofaktura definitiv erstellen?", MsgBoxStyle.YesNo, "SIEMI Sicherheitsabfrage")
        If intTemp = MsgBoxResult.Yes Then
            If DatenUeberpruefung() Then
                Dim blnProjekteAusland As Boolean = False
                ' One timestamp is taken here and reused as UpdatedDate on every row written
                ' below, so all rows of this invoice carry the same value.
                Dim sessionID As String = CStr(Date.Now)

                ' A single connection is opened and shared by all lookups and the later
                ' transaction. Each early exit that follows closes it explicitly.
                Dim Connection As New SqlClient.SqlConnection()
                Dim Command As New SqlClient.SqlCommand()

                Connection.ConnectionString = myConnectionString
                Connection.Open()

                ' The typed number is kept in intFakNr. intNewFakNr stays 0 until the number is
                ' known to be usable, and 0 is the signal for the fallback below.
                intFakNr = CInt(UneFakNr.Text)
                Dim intNewFakNr As Integer = 0
                ' Rechnungsnummer ermitteln
                strSql = "Select FakturenNummer From mRechnung where FakturenNummer= @FakNr "
                Try
                    Command.Connection = Connection
                    Command.CommandText = strSql

                    ' The fourth argument (source column) only matters for DataAdapter updates.
                    ' Here the value is set directly.
                    Command.Parameters.Add("@FakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                    Command.CommandType = CommandType.Text
                    ' When no row has this number, ExecuteScalar returns Nothing. That compares as
                    ' 0, so the typed number is accepted. When the number exists, only the message
                    ' is shown and intNewFakNr stays 0.
                    If Command.ExecuteScalar > 0 Then
                        MsgBox("Faktura-Nr. bereits vorhanden => neue Faktura-Nr. generiert!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    Else
                        intNewFakNr = intFakNr
                    End If
                    Command.Dispose()
                Catch myerror As SqlClient.SqlException
                    MsgBox("Fehler beim Testen der gewählten Faktura-Nr.: " & myerror.Message)
                    Connection.Close()
                    Exit Sub
                End Try

                ' Fallback when the typed number is already taken. Example: if the highest
                ' existing number is 1052, the new invoice gets 1053. On an empty table MAX
                ' returns NULL, and the number starts at 1.
                If intNewFakNr <= 0 Then
                    strSql = "Select Max(FakturenNummer) From mRechnung"
                    Dim myreaderTemp As SqlClient.SqlDataReader = Nothing
                    Try
                        Command.Connection = Connection
                        Command.CommandText = strSql
                        myreaderTemp = Command.ExecuteReader
                        While myreaderTemp.Read()
                            If myreaderTemp.IsDBNull(0) Then
                                intNewFakNr = 1
                            Else
                                intNewFakNr = myreaderTemp.GetInt32(0) + 1
                            End If
                        End While
                    Catch myerror As SqlClient.SqlException
                        MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myerror.Message)
                        If myreaderTemp IsNot Nothing Then myreaderTemp.Close()
                        Connection.Close()
                        Exit Sub
                    End Try
                    myreaderTemp.Close()
                    Command.Dispose()

                End If

                ' A non-positive number at this point means neither the typed number nor the
                ' maximum produced a usable value, so no invoice is written.
                If intNewFakNr <= 0 Then
                    MsgBox("Die Faktura konnte nicht erstellt werden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                    Exit Sub
                End If

                Dim datFaktDatum As Date
                Dim datVonDatum As Date
                Dim datBisDatum As Date
                ' Missing from/to dates default to today. The invoice date is taken from its
                ' picker without such a check.
                datFaktDatum = CType(DtpFakDat.Value, Date)
                If IsDate(DtpVonDat.Value) Then
                    datVonDatum = CType(DtpVonDat.Value, Date)
                Else
                    datVonDatum = Date.Today
                End If

                If IsDate(DtpBisDat.Value) Then
                    datBisDatum = CType(DtpBisDat.Value, Date)
                Else
                    datBisDatum = Date.Today
                End If

                ' Project, employee, project currency and lead currency are resolved by the texts
                ' shown in the combo boxes. The results land in variables used by all inserts
                ' below. blnProjekteAusland switches the VAT calculation.
                intProjekteId = ProjekteIdLesen(CmbProjekteCode.Text, False)
                intMitarbeiterId = MitarbeiterIdLesen(CmbMitarbeiter.Text)
                intPWaehrungId = ProjekteWaehrungIdLesen(CmbProjekteCode.Text)
                intLeitwaehrungId = WaehrungIdLesen(gLeitWaehrung)
                blnProjekteAusland = ProjekteLesenAusland(intProjekteId)

                Dim dblAnzahl As Double
                Dim dblAnzahlFW As Double
                Dim dblFaktor As Double
                Dim dblAnsatz As Double
                Dim dblWaehrungsFaktor As Double
                ' The same entered amount feeds both the domestic and the foreign-currency
                ' quantity. The two are only treated differently in how the totals are derived.
                dblAnzahl = UneAnzahl.Value
                dblAnzahlFW = UneAnzahl.Value

                Dim iMWSTId As Integer
                Dim iMWSTCode As Integer
                Dim dblSatz As Double
                Dim chrInklExkl As Char
                Dim datVonSatz As Date
                Dim datBisSatz As Date
                Dim dblSatz2 As Double
                Dim datVonSatz2 As Date
                Dim datBisSatz2 As Date

                Dim dblBetrMWSTAnsatz As Double
                Dim dblMWSTBetrag As Double
                Dim dblBetragFW As Double
                Dim dblApplSatz As Double

                'MWST Satz 1 oder 2 bestimmen
                strSql = "SELECT mLeistungen.LeistungenId, mLeistungen.Faktor, dMWST.MWSTid, " &
                 " dMWST.MWSTCode, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz, " &
                 " dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.InklExkl, mLeistungen.LeistungenCode " &
                 " FROM mLeistungen INNER JOIN dMWST ON mLeistungen.MWSTid = dMWST.MWSTid " &
                 " Where mLeistungen.FirmaId = @FirmaId "

                ' The service is looked up by company and by its numeric code. The code comes from
                ' the first six characters of the combo text.
                strSql = strSql & " AND mLeistungen.LeistungenCode = @LstCode "
                ' The resets give defined values if the query returns no row. The service id,
                ' factor and rates all stay 0 and the VAT flag stays empty, so the computed
                ' amounts become 0.
                intLeistungenId = 0
                dblFaktor = 0
                iMWSTId = 0
                iMWSTCode = 0
                dblApplSatz = 0
                dblSatz = 0
                ' The second-rate period defaults to a single day in 1900. An invoice date outside
                ' that day therefore falls back to the first rate whenever the second rate's dates
                ' are NULL.
                datVonSatz = CType("01.01.1900", Date)
                datBisSatz = CType("01.01.1900", Date)
                dblSatz2 = 0
                datVonSatz2 = CType("01.01.1900", Date)
                datBisSatz2 = CType("01.01.1900", Date)
                chrInklExkl = ""
                dblAnsatz = 0

                Try
                    Command.Connection = Connection
                    Command.CommandText = strSql

                    Command.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' Mid takes the first six characters, so the combo text must begin with the
                    ' numeric code. Example: "800100 Akonto" yields 800100. Non-numeric text makes
                    ' CInt throw.
                    Command.Parameters.Add("@LstCode", SqlDbType.Int, 4, "LeistungenCode").Value = CInt(Mid(CmbLeistungsCode.Text, 1, 6))

                    Dim myReader As SqlClient.SqlDataReader
                    myReader = Command.ExecuteReader()

                    ' Each column is copied only when not NULL, so NULL columns keep the defaults
                    ' set above. If several rows match, the values of the last row read are kept.
                    While myReader.Read()

                        If Not myReader.IsDBNull(0) Then
                            intLeistungenId = myReader.GetInt32(0)
                        End If
                        If Not myReader.IsDBNull(1) Then
                            dblFaktor = myReader.GetDouble(1)
                        End If
                        If Not myReader.IsDBNull(2) Then
                            iMWSTId = myReader.GetInt32(2)
                        End If
                        If Not myReader.IsDBNull(3) Then
                            iMWSTCode = myReader.GetInt32(3)
                        End If
                        If Not myReader.IsDBNull(4) Then
                            dblSatz = myReader.GetDouble(4)
                        End If
                        If Not myReader.IsDBNull(5) Then
                            datVonSatz = myReader.GetDateTime(5)
                        End If
                        If Not myReader.IsDBNull(6) Then
                            datBisSatz = myReader.GetDateTime(6)
                        End If
                        If Not myReader.IsDBNull(7) Then
                            dblSatz2 = myReader.GetDouble(7)
                        End If
                        If Not myReader.IsDBNull(8) Then
                            datVonSatz2 = myReader.GetDateTime(8)
                        End If
                        If Not myReader.IsDBNull(9) Then
                            datBisSatz2 = myReader.GetDateTime(9)
                        End If
                        If Not myReader.IsDBNull(10) Then
                            chrInklExkl = CChar(myReader.GetString(10))
                        End If
                        ' Selects the rate valid on the invoice date. Example: invoice date 15.03
                        ' with Satz2 valid 01.01 to 31.12 applies Satz2. If the date lies outside
                        ' that range, Satz applies.
                        If datFaktDatum >= datVonSatz2 And datFaktDatum <= datBisSatz2 Then
                            dblApplSatz = dblSatz2
                        Else
                            dblApplSatz = dblSatz
                        End If
                    End While

                    myReader.Close()
                    Command.Dispose()

                Catch myerror As SqlClient.SqlException
                    MsgBox("Fehler beim Lesen des Leistungscode: " & myerror.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
                    Connection.Close()
                    Exit Sub
                End Try

                Dim dblMWSTB1 As Double
                Dim dblMWSTB2 As Double
                Dim dblMWSTB3 As Double
                ' Domestic projects split the amount into net and VAT according to the service's
                ' inclusive/exclusive flag. Foreign projects are handled in the Else branch
                ' without VAT.
                If blnProjekteAusland = False Then
                    ' "I" means the entered amount already contains VAT. Example: 1000 at factor 1
                    ' and rate 7.7 gives a gross of 1000 and a net of 1000 / 1.077, about 928.51.
                    ' The VAT is computed from that net just below.
                    If chrInklExkl = "I" Then
                        dblBetrMWSTAnsatz = dblAnzahl * dblFaktor
                        dblAnsatz = (dblAnzahl * dblFaktor) / (1 + dblApplSatz / 100)
                    Else
                        ' Any other flag treats the amount as net. Example: 1000 at factor 1 and
                        ' rate 7.7 gives a net of 1000 and a gross of 1077.
                        dblAnsatz = dblAnzahl * dblFaktor
                        dblBetrMWSTAnsatz = dblAnsatz + (dblAnsatz * dblApplSatz / 100)
                    End If
                    ' VAT is always derived from the net amount. Example: net 1000 at 7.7 gives
                    ' 77, which is then passed through FncConvertToDec05.
                    dblMWSTBetrag = dblAnsatz * (dblApplSatz) / 100
                    dblMWSTBetrag = FncConvertToDec05(dblMWSTBetrag)
                    ' The VAT code decides which header column receives the amount. Codes 2/4 fill
                    ' MWSTB1 and 3/5 fill MWSTB2, both with the VAT amount. Code 8 fills MWSTB3
                    ' with the net amount. Any other code leaves all three at 0.
                    If iMWSTCode = 2 Or iMWSTCode = 4 Then
                        dblMWSTB1 = dblMWSTBetrag
                    ElseIf iMWSTCode = 3 Or iMWSTCode = 5 Then
                        dblMWSTB2 = dblMWSTBetrag
                    ElseIf iMWSTCode = 8 Then
                        dblMWSTB3 = dblAnsatz
                    End If
                Else
                    ' Foreign projects carry no VAT. The full amount times the factor becomes both
                    ' the invoice total and MWSTB3.
                    dblBetrMWSTAnsatz = dblAnzahl * dblFaktor
                    dblMWSTB3 = dblBetrMWSTAnsatz
                    dblMWSTBetrag = 0
                End If

                ' A foreign amount is only produced when the project currency differs from the
                ' lead currency. In that case the currency factor is read, and the foreign amount
                ' is the entered amount times the service factor, rounded to 2 decimals. Otherwise
                ' both stay 0.
                If intPWaehrungId <> intLeitwaehrungId Then
                    dblWaehrungsFaktor = WaehrungFaktorLesen(CmbWaehrung.Text)
                    dblBetragFW = dblAnzahlFW * dblFaktor
                Else
                    dblBetragFW = 0
                End If
                ' The total is passed through FncConvertToDec05 before storage, independent of the
                ' VAT branch taken above.
                dblBetrMWSTAnsatz = FncConvertToDec05(dblBetrMWSTAnsatz)
                dblBetragFW = Math.Round(dblBetragFW, 2)

                ' Datensatz speichern
                Dim Transaction As SqlClient.SqlTransaction
                ' Set only after a successful commit. The editor further down opens only when this
                ' is True.
                Dim blnGespeichert As Boolean = False
                Try
                    ' The header, the report line and the optional credit line share this
                    ' transaction. Each inner Catch rolls back, so either all of them are stored
                    ' or none.
                    Transaction = Connection.BeginTransaction

                    ' Rechnungs-Kopf schreiben
                    strSql = "Insert Into mRechnung (FakturenNummer, FakturenDatum, FakturenBetrag, ProjekteId, MWSTB1, MWSTB2, MWSTB3, DatumVon, DatumBis, WaehrungId, FakturenBetragFW, " &
                    "FakturenArt, UpdatedBy, UpdatedDate, FakturenText, Kommentar)"

                    ' Only the parameters named in this VALUES list are used by the statement.
                    ' Parameters added to the same Command object by the earlier queries remain in
                    ' its collection.
                    strSql = strSql & " Values(@FakturenNummer, @FakturenDatum, @FakturenBetrag, @ProjekteId, @MWSTB1, @MWSTB2, @MWSTB3, @DatumVon, @DatumBis, @WaehrungId, @FakturenBetragFW, " &
                    "@FakturenArt, @UpdatedBy, @UpdatedDate, @FakturenText, @Kommentar)"

                    Try
                        Command.Connection = Connection
                        Command.CommandText = strSql
                        Command.Transaction = Transaction

                        Command.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intNewFakNr
                        Command.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = datFaktDatum
                        Command.Parameters.Add("@FakturenBetrag", SqlDbType.Float, 8, "FakturenBetrag").Value = dblBetrMWSTAnsatz
                        Command.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                        Command.Parameters.Add("@MWSTB1", SqlDbType.Float, 8, "MWSTB1").Value = dblMWSTB1
                        Command.Parameters.Add("@MWSTB2", SqlDbType.Float, 8, "MWSTB2").Value = dblMWSTB2
                        Command.Parameters.Add("@MWSTB3", SqlDbType.Float, 8, "MWSTB3").Value = dblMWSTB3
                        Command.Parameters.Add("@MWSTB4", SqlDbType.Float, 8, "MWSTB4").Value = 0
                        ' The period dates are sent as text. CStr formats them with the current
                        ' culture's date format.
                        Command.Parameters.Add("@DatumVon", SqlDbType.VarChar, 0, "DatumVon").Value = CStr(datVonDatum)
                        Command.Parameters.Add("@DatumBis", SqlDbType.VarChar, 0, "DatumBis").Value = CStr(datBisDatum)
                        Command.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intPWaehrungId
                        Command.Parameters.Add("@FakturenBetragFW", SqlDbType.Float, 8, "FakturenBetragFW").Value = dblBetragFW
                        ' Type "2" marks the header as an advance-payment invoice. The first
                        ' report line below uses the same value.
                        Command.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = "2"
                        Command.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        ' The timestamp text from the start of the handler is converted back to
                        ' DateTime by the parameter.
                        Command.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = sessionID
                        Command.Parameters.Add("@FakturenText", SqlDbType.VarChar, 50, "FakturenText").Value = "Total Akontofaktura"
                        Command.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommRech.Text.Trim

                        Command.ExecuteNonQuery()
                        Command.Dispose()

                    Catch myerror As SqlClient.SqlException
                        MsgBox("Fehler beim Schreiben der Akontofaktura: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                        Transaction.Rollback()
                        Connection.Close()
                        Exit Sub
                    End Try

                    ' A fresh command is created, so its parameter list starts empty instead of
                    ' carrying the header's parameters.
                    Dim cmdGuthaben As New SqlClient.SqlCommand

                    strSql = "Insert into mRapporte(" &
                    "RapporteNummer, MitarbeiterId, RapporteDatum, " &
                    "ProjekteId, AnsatzNummer, AnsatzBetrag, " &
                    "LeistungenId, LeistungenFlag, LeistungenFaktor, " &
                    "Jahr, Anzahl, ProAnzahl, Rabatt, AnzahlFw, WaehrungId, " &
                    "Kommentar, Bemerkung, " &
                    "FakturenNummer, FakturenDatum, MWSTId, FixSpesen, FakturenArt, " &
                    "SessionId, Completed, UpdatedBy, UpdatedDate)"

                    strSql = strSql & " Values (" &
                    "@RapporteNummer, @MitarbeiterId, @RapporteDatum, " &
                    "@ProjekteId, @AnsatzNummer, @AnsatzBetrag, " &
                    "@LeistungenId, @LeistungenFlag, @LeistungenFaktor, " &
                    "@Jahr, @Anzahl, @ProAnzahl, @Rabatt, @AnzahlFw, @WaehrungId, " &
                    "@Kommentar, @Bemerkung, " &
                    "@FakturenNummer, @FakturenDatum, @MWSTId, @FixSpesen, @FakturenArt, " &
                    "@SessionId, @Completed, @UpdatedBy, @UpdatedDate)"

                    Try
                        cmdGuthaben.Connection = Connection
                        cmdGuthaben.CommandText = strSql
                        cmdGuthaben.Transaction = Transaction

                        ' The report number comes from the form as an integer, although the
                        ' parameter is typed VarChar.
                        cmdGuthaben.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = CInt(UneRapNr.Value)
                        cmdGuthaben.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                        cmdGuthaben.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datFaktDatum
                        cmdGuthaben.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                        ' A fixed rate number of 1 and a rate amount of 0 are written. The
                        ' quantity field holds the entered amount, and ProAnzahl is 1.
                        cmdGuthaben.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = 1
                        cmdGuthaben.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = 0
                        cmdGuthaben.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                        ' LeistungenFlag "0" and FakturenArt "2" distinguish this billed line from
                        ' the credit line below. The credit line uses "1" and "0".
                        cmdGuthaben.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "0"
                        cmdGuthaben.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblFaktor
                        cmdGuthaben.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapZusatz.Text.Trim
                        cmdGuthaben.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dblAnzahl
                        cmdGuthaben.Parameters.Add("@ProAnzahl", SqlDbType.Float, 8, "ProAnzahl").Value = 1
                        cmdGuthaben.Parameters.Add("@Rabatt", SqlDbType.Float, 8, "Rabatt").Value = 0
                        cmdGuthaben.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = dblAnzahlFW
                        cmdGuthaben.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intPWaehrungId
                        cmdGuthaben.Parameters.Add("@WaehrungFaktor", SqlDbType.Decimal, 0, "WaehrungFaktor").Value = dblWaehrungsFaktor
                        cmdGuthaben.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommentar.Text.Trim
                        cmdGuthaben.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = ""
                        ' This line is linked to the new invoice through its number and date. The
                        ' credit line below has no such columns.
                        cmdGuthaben.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intNewFakNr
                        cmdGuthaben.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = datFaktDatum
                        cmdGuthaben.Parameters.Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = iMWSTId
                        cmdGuthaben.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                        cmdGuthaben.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = "2"

                        ' An empty session id combined with Completed = 1 stores the line as
                        ' finished right away.
                        cmdGuthaben.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                        cmdGuthaben.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1

                        cmdGuthaben.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        cmdGuthaben.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = sessionID
                        cmdGuthaben.ExecuteNonQuery()
                        cmdGuthaben.Dispose()

                    Catch myerror As SqlClient.SqlException
                        MsgBox("Fehler beim Speichern der neuen Leistung: " & myerror.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
                        Transaction.Rollback()
                        Connection.Close()
                        Exit Sub
                    End Try

                    ' Gutschrift in Rapportedatei übertragen
                    If CbAkontoInRapport.Checked Then
                        strSql = "Insert into mRapporte(" &
                        "RapporteNummer, MitarbeiterId, RapporteDatum, " &
                        "ProjekteId, AnsatzNummer, AnsatzBetrag, " &
                        "LeistungenId, LeistungenFlag, LeistungenFaktor, " &
                        "Jahr, Anzahl, ProAnzahl, Rabatt, AnzahlFw, WaehrungId, WaehrungFaktor, " &
                        "Kommentar, Bemerkung, MWSTId, FixSpesen, FakturenArt, " &
                        "SessionId, Completed, UpdatedBy, UpdatedDate)"

                        strSql = strSql & " Values (" &
                        "@RapporteNummer, @MitarbeiterId, @RapporteDatum, " &
                        "@ProjekteId, @AnsatzNummer, @AnsatzBetrag, " &
                        "@LeistungenId, @LeistungenFlag, @LeistungenFaktor, " &
                        "@Jahr, @Anzahl, @ProAnzahl, @Rabatt, @AnzahlFw, @WaehrungId, @WaehrungFaktor, " &
                        "@Kommentar, @Bemerkung, @MWSTId, @FixSpesen, @FakturenArt, " &
                        "@SessionId, @Completed, @UpdatedBy, @UpdatedDate)"

                        Dim cmdGutschrift As New SqlClient.SqlCommand
                        Try
                            cmdGutschrift.Connection = Connection
                            cmdGutschrift.CommandText = strSql
                            cmdGutschrift.Transaction = Transaction

                            cmdGutschrift.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = CInt(UneRapNr.Value)
                            cmdGutschrift.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                            cmdGutschrift.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datFaktDatum
                            cmdGutschrift.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                            cmdGutschrift.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = 1
                            cmdGutschrift.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = 0
                            cmdGutschrift.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                            cmdGutschrift.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
                            cmdGutschrift.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblFaktor
                            cmdGutschrift.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapZusatz.Text.Trim
                            cmdGutschrift.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dblAnzahl
                            cmdGutschrift.Parameters.Add("@ProAnzahl", SqlDbType.Float, 8, "ProAnzahl").Value = 1
                            cmdGutschrift.Parameters.Add("@Rabatt", SqlDbType.Float, 8, "Rabatt").Value = 0
                            cmdGutschrift.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = dblAnzahlFW
                            cmdGutschrift.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intPWaehrungId
                            cmdGutschrift.Parameters.Add("@WaehrungFaktor", SqlDbType.Decimal, 0, "WaehrungFaktor").Value = dblWaehrungsFaktor
                            cmdGutschrift.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommentar.Text.Trim
                            ' The invoice number appears here only as text, which is the sole link
                            ' from the credit line back to the invoice.
                            cmdGutschrift.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = "Gutschrift für Akontofaktura Nr. " & intNewFakNr
                            cmdGutschrift.Parameters.Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = iMWSTId
                            cmdGutschrift.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                            cmdGutschrift.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = "0"

                            cmdGutschrift.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                            cmdGutschrift.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1

                            cmdGutschrift.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            cmdGutschrift.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = sessionID
                            cmdGutschrift.ExecuteNonQuery()
                            cmdGutschrift.Dispose()

                        Catch myerror As SqlClient.SqlException
                            MsgBox("Fehler beim Speichern der neuen Leistung: " & myerror.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
                            Transaction.Rollback()
                            Connection.Close()
                            Exit Sub
                        End Try
                    End If

                    ' Commit happens only after every insert has succeeded. The flag is set after
                    ' it, so a failure during the commit leaves blnGespeichert False.
                    Transaction.Commit()
                    blnGespeichert = True
                    Connection.Close()

                    MsgBox("Faktur-Nr. " & intNewFakNr & " wurde erfolgreich erstellt!", MsgBoxStyle.Information, "SIEMI Hinweis!")

                    ' After saving, the number field is filled from LetzteFakturaLesenNeu. The
                    ' suffix, amount and line comment are cleared for the next invoice, while the
                    ' invoice comment is kept.
                    intLetzteFakturaNr = LetzteFakturaLesenNeu()

                    UneFakNr.Value = intLetzteFakturaNr
                    TxtRapZusatz.Text = ""
                    UneAnzahl.Value = 0
                    TxtKommentar.Text = ""
                    UneFakNr.Focus()

                Catch myerror As SqlClient.SqlException
                    MsgBox("Fehler beim Speichern: " & myerror.Message, MsgBoxStyle.Critical, "Fehlermeldung!")
                End Try

                ' The success path and the inner Catch blocks close the connection themselves.
                ' This covers the remaining paths where it is still open.
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

                ' The editor is opened only when requested and when the invoice was actually
                ' committed.
                If CbWordBearbeiten.Checked = True AndAlso blnGespeichert Then
                    Cursor.Current = Cursors.AppStarting
                    ' The editor opens on the number of the invoice just created.
                    gFakturenNummer = intNewFakNr
                    ' The editor opens as a child of the same MDI parent. Its from/to number
                    ' fields are both set to the new invoice, so it starts with exactly that one
                    ' invoice selected.
                    Dim ChildForm As New FrmFakturenBearbeiten
                    ChildForm.MdiParent = MdiParent
                    ChildForm.Show()

                    With ChildForm
                        If gFakturenNummer > 0 Then
                            .UneVonFakNr.Focus()
                            .UneVonFakNr.Text = CStr(gFakturenNummer)
                            .UneBisFakNr.Text = CStr(gFakturenNummer)
                        End If
                    End With

                    ' The number field is refreshed from LetzteFakturaLesenNeu a second time,
                    ' after the editor has been opened.
                    intLetzteFakturaNr = LetzteFakturaLesenNeu()
                    UneFakNr.Value = intLetzteFakturaNr

                End If
            End If
        End If
    End Sub

End Class
