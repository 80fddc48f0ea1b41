' Updates an existing debtor in the Topal accounting system from a SIEMI project's address, and
' holds the form's helpers around that export: opening the Topal company and fiscal year, saving
' the log, choosing invoices, choosing a ledger account, and rereading debtor numbers.
' TopalMandantOeffnen logs in through the shared TpManager and sets bolTopalOpen, which
' BtnFibuDiff checks first, so opening has to succeed before any account or party call.
' TopalDebitorMutieren writes onto the shared tpParty field, which it never loads itself, so the
' caller must already hold the party to edit there. Every step reports into RichTextBox1, which
' BtnPrint_Click saves and opens as a text file.
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win.UltraWinGrid
Imports TopalClient
Imports TopalServerAPI
Imports TopalTypes


Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 1 when the party, the debtor and the SIEMI project row were all updated, -1 when any
    ''' step failed, and 0 when it stops early over a missing or unknown payment term, because those
    ''' exits jump past the assignment of i. intPK is written to mProjekte.PersonenKonto and
    ''' strFibuNeu to FibuKonto once Topal has accepted the change.
    ''' </summary>
    Public Function TopalDebitorMutieren(ByVal intProjekteId As Integer, ByVal strFibuNeu As String, ByVal intPK As Integer) As Integer
        Dim i As Integer
        Dim intCountryId As Integer
        Dim intLanguageId As Integer
        Dim bolFehlerTopal As Boolean
        Dim strAction As String

        ' bolFehlerTopal works inverted to its name: True means no error so far, and each failed
        ' step sets it to False.
        bolFehlerTopal = True 'Damit Fehler anzeigen

        ' Today's date as text. The UPDATE parameter later converts it to DateTime.
        Dim Fak_Datum As String = CStr(System.DateTime.Today)
        Me.Cursor = Cursors.AppStarting

        ' strAction starts as "edit" so early error texts have a label. Each row read later
        ' replaces it with the project's own label.
        strAction = "edit"

        Try
            ' Nachsehen, ob überhaupt eine Zahlungsbedingung erfasst ist
            If TxtZahlBed.Text.Trim.Length = 0 Then
                RichTextBox1.Text += "Zahlungsbedingung nicht erfasst!" + vbLf
                GoTo ExitFunktion
            End If

            ' FindPayTerm signals an unknown code with a negative ID. The found term stays in the
            ' shared tpPayTerm and is later copied onto the debtor.
            tpPayTerm = TpManager.FindPayTerm(CStr(TxtZahlBed.Text.Trim))
            If tpPayTerm.ID < 0 Then
                RichTextBox1.Text += "Fehler: Zahlungsbedingung " & TxtZahlBed.Text & " nicht vorhanden!" & vbLf
                GoTo ExitFunktion
            End If
        Catch exp As NotImplementedException
            RichTextBox1.Text += "Fehler bei der Überprüfung der Zahlungsbedingungen!" & vbLf
            GoTo ExitFunktion
        End Try

        ' Two connections are needed because the reader keeps myConnection busy while it is open,
        ' and SqlClient won't run the UPDATE on that same connection at the same time.
        Dim myConnection As New SqlClient.SqlConnection
        Dim myConnection2 As New SqlClient.SqlConnection
        Try
            Dim myCommand As New SqlClient.SqlCommand
            Dim myCommand4 As New SqlClient.SqlCommand
            Dim mystrSQL As String
            Dim myReader As SqlClient.SqlDataReader
            Dim strName, strVorname As String
            Dim strStrasse, strCountry, strPLZ, strOrt As String
            Dim strZusatz1, strZusatz2 As String
            Dim strHomepage, strEmail As String
            Dim strSprache As String
            Dim strTel1B, strTel1, strTel2B, strTel2, strTel3B, strTel3, strTel4B, strTel4, strPostfach As String

            ' The inner join to mRechnung limits this to projects that have at least one invoice.
            ' If the project has none, the loop never runs and the function still returns 1
            ' without changing anything in Topal.
            mystrSQL = "SELECT DISTINCT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.PersonenKonto, mProjekte.FibuKonto, mProjekte.ProjekteId, "
            mystrSQL += " mAdressen.Name, mAdressen.Vorname, mAdressen.Strasse, mAdressen.Land, mAdressen.PLZ, mAdressen.Ort, "
            mystrSQL += " mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Homepage, mAdressen.Email1, mSprache.SpracheName, "
            mystrSQL += " mAdressen.Tel1B, mAdressen.Tel1, mAdressen.Tel2B ,mAdressen.Tel2, mAdressen.Tel3B, mAdressen.Tel3, mAdressen.Tel4B, mAdressen.Tel4, mAdressen.Postfach "
            mystrSQL += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            mystrSQL += " INNER JOIN mAdressen on mProjekte.AdressenId = mAdressen.AdressenId "
            mystrSQL += " INNER JOIN mSprache on mAdressen.SpracheId = mSprache.SpracheId "
            mystrSQL += " where mProjekte.ProjekteId=@ProjekteId "

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            myConnection2.ConnectionString = myConnectionString
            myConnection2.Open()

            myCommand.Connection = myConnection
            myCommand.CommandText = mystrSQL
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

            myReader = myCommand.ExecuteReader

            While myReader.Read() = True
                strAction = ""
                strName = ""
                strVorname = ""
                strStrasse = ""
                strCountry = ""
                strPLZ = ""
                strOrt = ""
                strZusatz1 = ""
                strZusatz2 = ""
                strHomepage = ""
                strEmail = ""
                strSprache = ""
                strTel1B = ""
                strTel1 = ""
                strTel2B = ""
                strTel2 = ""
                strTel3B = ""
                strTel3 = ""
                strTel4B = ""
                strTel4 = ""
                strPostfach = ""
                ' strAction becomes the project code plus its number in brackets, for example code
                ' "ABC" and number "123" give "ABC (123)". With no code, the number is dropped and
                ' the label stays empty.
                If Not myReader.IsDBNull(0) Then strAction = myReader.GetString(0) Else strAction = ""
                If Not myReader.IsDBNull(1) Then
                    If strAction.Trim.Length > 0 Then strAction = strAction + " (" + myReader.GetString(1) + ")"
                End If
                ' intProjekteId is overwritten with the value read back, so the later UPDATE
                ' targets the row that was actually read.
                If Not myReader.IsDBNull(4) Then intProjekteId = myReader.GetInt32(4)
                If Not myReader.IsDBNull(5) Then strName = myReader.GetString(5)
                If Not myReader.IsDBNull(6) Then strVorname = myReader.GetString(6)
                If Not myReader.IsDBNull(7) Then strStrasse = myReader.GetString(7)
                If Not myReader.IsDBNull(8) Then strCountry = myReader.GetString(8)
                If Not myReader.IsDBNull(9) Then strPLZ = myReader.GetString(9)
                If Not myReader.IsDBNull(10) Then strOrt = myReader.GetString(10)
                If Not myReader.IsDBNull(11) Then strZusatz1 = myReader.GetString(11)
                If Not myReader.IsDBNull(12) Then strZusatz2 = myReader.GetString(12)
                If Not myReader.IsDBNull(13) Then strHomepage = myReader.GetString(13)
                If Not myReader.IsDBNull(14) Then strEmail = myReader.GetString(14)
                If Not myReader.IsDBNull(15) Then strSprache = myReader.GetString(15)
                If Not myReader.IsDBNull(16) Then strTel1B = myReader.GetString(16)
                If Not myReader.IsDBNull(17) Then strTel1 = myReader.GetString(17)
                If Not myReader.IsDBNull(18) Then strTel2B = myReader.GetString(18)
                If Not myReader.IsDBNull(19) Then strTel2 = myReader.GetString(19)
                If Not myReader.IsDBNull(20) Then strTel3B = myReader.GetString(20)
                If Not myReader.IsDBNull(21) Then strTel3 = myReader.GetString(21)
                If Not myReader.IsDBNull(22) Then strTel4B = myReader.GetString(22)
                If Not myReader.IsDBNull(23) Then strTel4 = myReader.GetString(23)
                If Not myReader.IsDBNull(24) Then strPostfach = myReader.GetString(24)

                ' The language is matched by its first two letters in upper case. For example a
                ' missing language defaults to "deutsch", which becomes "DE", the code passed to
                ' FindLanguageID.
                If strSprache = "" Then strSprache = "deutsch"
                strSprache = Mid(strSprache, 1, 2).ToUpper()
                ' Languages are reloaded for every row before the lookup. An ID below 1 means the
                ' language does not exist in Topal.
                Call TpManager.LoadLanguages()
                intLanguageId = TpManager.FindLanguageID(strSprache)
                If intLanguageId < 1 Then
                    MsgBox("Sprache <" + strSprache + "> in Topal nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    RichTextBox1.Text += "Sprache <" + strSprache + "> in Topal nicht vorhanden!" + vbLf
                    bolFehlerTopal = False
                End If
                ' A missing country defaults to "CH". A Nothing result or an ID of 0 both count as
                ' an unknown country.
                If strCountry = "" Then strCountry = "CH"
                Try
                    tpCountry = TpManager.FindCountry(strCountry)
                    If Not IsNothing(tpCountry) Then
                        intCountryId = tpCountry.ID
                    Else
                        intCountryId = 0
                    End If
                    If intCountryId = 0 Then
                        MsgBox("Land <" + strCountry + "> in Topal nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                        RichTextBox1.Text += "Land <" + strCountry + "> in Topal nicht vorhanden!" + vbLf
                        bolFehlerTopal = False
                    End If
                Catch ex As Exception
                    MsgBox("Fehler beim Lesen des Landes! " + TpManager.GetErrorMessage(errCode) + vbCr + "Fehler beim Speichern des Debitors " & intPK & " für " + strAction + " in Topal Datenbank!", MsgBoxStyle.Critical, "SIEMI")
                    bolFehlerTopal = False
                End Try
                ' LoadAccounts is called before FindAccount. Its failure marks the row as failed.
                errCode = TpManager.LoadAccounts()
                If errCode <> 0 Then
                    MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
                    bolFehlerTopal = False
                End If
                tpAccount = TpManager.FindAccount(strFibuNeu)
                ' The party fields are written only when language, country and accounts all
                ' checked out. The Mid calls cut each text to the length given, such as 22
                ' characters for ShortName and City and 60 for Name.
                If bolFehlerTopal = True Then
                    tpParty.LanguageFID = intLanguageId
                    tpParty.CountryFID = intCountryId
                    tpParty.IsPrivate = False
                    tpParty.ShortName = Mid(strVorname + " " + strName, 1, 22)
                    tpParty.Name = Mid(strVorname + " " + strName, 1, 60)
                    tpParty.Zip = strPLZ
                    tpParty.City = Mid(strOrt, 1, 22)
                    ' The phone slots carry a type code. Telephone takes slot 1 when it is coded
                    ' "G" or not coded at all, otherwise the first of slots 2 to 4 coded "G". Fax
                    ' takes the first slot coded "F" and Mobile the first coded "N". When no slot
                    ' matches, that field keeps whatever tpParty already held.
                    If strTel1B = "G" Or strTel1B = "" Then
                        tpParty.Telephone = Mid(strTel1, 1, 24)
                    ElseIf strTel2B = "G" Then
                        tpParty.Telephone = Mid(strTel2, 1, 24)
                    ElseIf strTel3B = "G" Then
                        tpParty.Telephone = Mid(strTel3, 1, 24)
                    ElseIf strTel4B = "G" Then
                        tpParty.Telephone = Mid(strTel4, 1, 24)
                    End If
                    If strTel1B = "F" Then
                        tpParty.Telefax = Mid(strTel1, 1, 24)
                    ElseIf strTel2B = "F" Then
                        tpParty.Telefax = Mid(strTel2, 1, 24)
                    ElseIf strTel3B = "F" Then
                        tpParty.Telefax = Mid(strTel3, 1, 24)
                    ElseIf strTel4B = "F" Then
                        tpParty.Telefax = Mid(strTel4, 1, 24)
                    End If
                    If strTel1B = "N" Then
                        tpParty.Person.Mobile = Mid(strTel1, 1, 24)
                    ElseIf strTel2B = "N" Then
                        tpParty.Person.Mobile = Mid(strTel2, 1, 24)
                    ElseIf strTel3B = "N" Then
                        tpParty.Person.Mobile = Mid(strTel3, 1, 24)
                    ElseIf strTel4B = "N" Then
                        tpParty.Person.Mobile = Mid(strTel4, 1, 24)
                    End If
                    tpParty.Address1 = Mid(strStrasse, 1, 36)
                    tpParty.Address2 = Mid(strPostfach, 1, 36)
                    tpParty.Email = Mid(strEmail, 1, 60)
                    tpParty.Web = Mid(strHomepage, 1, 60)
                    tpParty.Remarks = "edit"
                    tpParty.AddressBlock = ""
                    tpParty.Line1 = Mid(strZusatz1, 1, 60)
                    tpParty.Line2 = Mid(strZusatz2, 1, 60)
                    ' The party is saved first, and its debtor is touched only after that save
                    ' returns 0.
                    errCode = TpManager.SaveParty(tpParty)
                    If errCode <> 0 Then
                        MsgBox("Fehler beim Mutieren des Debitors! " + TpManager.GetErrorMessage(errCode), MsgBoxStyle.Critical, "SIEMI")
                        RichTextBox1.Text += "..Adresse von " + strAction + " konnte in Topal nicht mutiert werden! "
                        bolFehlerTopal = False
                    Else
                        tpDebitor = New TopalServerAPI.Debtor
                        ' The freshly created Debtor is replaced at once by the party's own
                        ' debtor, so the names and payment term are written onto the debtor linked
                        ' to tpParty.
                        tpDebitor = tpParty.Debtor
                        tpDebitor.Person.FirstName = strVorname
                        tpDebitor.Person.LastName = strName
                        tpDebitor.PayTermFID = tpPayTerm.ID   ' Zahlungsbedingung Topal setzen, wenn einer Debitor angelegt wird. Evt. später in mutieren übernehmen

                        errCode = TpManager.SaveDebtor(tpDebitor)
                        If errCode <> 0 Then
                            MsgBox("Fehler beim Erstellen des Debitors. " + TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
                            RichTextBox1.Text += "Fehler beim Erstellen des Debitors. " + TpManager.GetErrorMessage(errCode) + vbLf
                            bolFehlerTopal = False
                        End If
                        ' One status line goes to the log for each row. "..OK" is appended only
                        ' after the SIEMI update below has also succeeded.
                        If bolFehlerTopal = True Then RichTextBox1.Text += "..Debitor " + strAction + " in Topal mutiert " Else RichTextBox1.Text += "..Debitor " + strAction + " konnte in Topal nicht mutiert werden! "
                        If bolFehlerTopal = True Then
                            Dim sintFibuKonto As Short
                            ' strFibuNeu is stored in FibuKonto only when it is numeric. Any other
                            ' text stores 0.
                            If IsNumeric(strFibuNeu) Then sintFibuKonto = CInt(strFibuNeu) Else sintFibuKonto = 0
                            mystrSQL = "UPDATE mProjekte Set PersonenKonto = @PersonenKonto2, FibuKonto = @FibuKonto2, UpdatedBy = @UpdatedBy2, UpdatedDate = @UpdatedDate2 " & _
                            " Where ProjekteId = @ProjekteId2 "
                            Try    'sicherstellen, dass immer alle Verbindungen wieder geschlossen werden
                                myCommand4.Connection = myConnection2
                                myCommand4.CommandText = mystrSQL
                                myCommand4.Parameters.Add("@PersonenKonto2", SqlDbType.Int, 4, "PersonenKonto").Value = intPK
                                myCommand4.Parameters.Add("@FibuKonto2", SqlDbType.Int, 4, "FibuKonto").Value = sintFibuKonto
                                myCommand4.Parameters.Add("@Updatedby2", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                myCommand4.Parameters.Add("@UpdatedDate2", SqlDbType.DateTime, 8, "UpdatedDate").Value = Fak_Datum
                                myCommand4.Parameters.Add("@ProjekteId2", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                                myCommand4.ExecuteNonQuery()
                                ' The command is disposed after its first run, inside the loop.
                                myCommand4.Dispose()
                                RichTextBox1.Text += "..OK" + vbLf
                            Catch ex1 As SqlClient.SqlException
                                ' A SQL failure in the project update is shown but does not undo
                                ' the Topal changes already saved.
                                MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " + ex1.Message, MsgBoxStyle.Critical, "SIEMI")
                                bolFehlerTopal = False
                            End Try
                        End If
                    End If
                End If
            End While

            myCommand.Dispose()
            myConnection2.Close()
            myConnection.Close()
        Catch exp As SqlClient.SqlException
            RichTextBox1.Text += "Fehler beim Mutieren des Debitors " & strAction & "!" & vbLf & vbLf
            bolFehlerTopal = False
        Finally
            myConnection2.Close()
            myConnection.Close()
        End Try

        If bolFehlerTopal = False Then i = -1 Else i = 1
ExitFunktion:
        Return i
    End Function
    ''' <summary>
    ''' Returns True when the Topal login succeeded and nothing failed while selecting the client
    ''' and fiscal year. bolTopalOpen is set to True only in that case and reset to False only when
    ''' the login itself fails.
    ''' </summary>
    Public Function TopalMandantOeffnen() As Boolean
        Dim bolTopalLogin As Boolean
        Dim strError As String

        strError = ""

        ' The SSL setting must be applied before Login, since it controls how TpManager connects
        ' to the server named in TxtId.
        If CbSSL.Checked = True Then TpManager.UseSSL = True Else TpManager.UseSSL = False
        bolTopalLogin = TpManager.Login(TxtId.Text.Trim, TxtUser.Text.Trim, TxtPW.Text.Trim, strError)
        If bolTopalLogin = False Then
            MsgBox("Firma in Topal konnte nicht geöffnet werden! " + strError, MsgBoxStyle.Exclamation, "SIEMI")
            RichTextBox1.Text += "Firma in Topal konnte nicht geöffnet werden!" + vbLf + vbLf
            bolTopalLogin = False
            bolTopalOpen = False
        Else

            'Client öffnen
            bolTopalLogin = True

            If bolTopalLogin = True Then
                ' IsLogined is checked as well, so a Login call that returned True without a live
                ' session still counts as a failure.
                If TpManager.IsLogined = False Then
                    MsgBox("Login fehlgeschlagen! " + strError, MsgBoxStyle.Exclamation, "SIEMI")
                    bolTopalLogin = False
                End If
            End If

            If bolTopalLogin = True Then
                ' The client whose name equals gMandantBuchhaltung becomes the global client. If
                ' no client carries that name, the loop ends without selecting one and the login
                ' still counts as success.
                TpManager.Clients.Reset()
                Do While TpManager.Clients.MoveNext
                    tpcurrClient = TpManager.Clients.Current
                    If tpcurrClient.Name = gMandantBuchhaltung Then
                        errCode = TpManager.SetGlobalClient(tpcurrClient)
                        If errCode = 0 Then
                            Exit Do
                        Else
                            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
                            bolTopalLogin = False
                        End If
                        Exit Do
                    End If
                Loop
            End If

            If bolTopalLogin = True Then
                'Jahr suchen
                TpManager.Client.FiscalYears.Reset()
                Do While TpManager.Client.FiscalYears.MoveNext
                    tpcurrFY = TpManager.Client.FiscalYears.Current
                    If tpcurrFY.Name = TxTGJ.Value Then
                        errCode = TpManager.SetGlobalFiscalYear(tpcurrFY)
                        If errCode = 0 Then
                            Exit Do
                        Else
                            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Critical, "SIEMI")
                            bolTopalLogin = False
                        End If
                        Exit Do
                    End If
                Loop
            End If
        End If
        If bolTopalLogin = True Then bolTopalOpen = True
        Return bolTopalLogin
    End Function

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        ' gstrHauptPfad is joined to "Temp" with no separator, so it must already end with one for
        ' the folder to sit inside it. The folder is created on first use.
        Dim strDokument As String = gstrHauptPfad & "Temp"
        If Not System.IO.Directory.Exists(strDokument) Then
            Try
                System.IO.Directory.CreateDirectory(strDokument)
            Catch ex As System.IO.IOException
                MsgBox("Bitte Verzeichnis " & strDokument & " anlegen und für Export freigeben!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                Exit Sub
            End Try
        End If
        strDokument += "\ExportTopal.txt"
        ' The log is saved as plain text and then opened in whatever program the shell associates
        ' with .txt files.
        RichTextBox1.SaveFile(strDokument, RichTextBoxStreamType.PlainText)
        System.Diagnostics.Process.Start(strDokument)
    End Sub


    Private Sub BtnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Windows.Forms.Cursors.AppStarting
        ' The selection is cleared before the dialog opens, so cancelling leaves it empty and
        ' turns the from/to invoice number boxes back on.
        strAuswahlFakturen = ""
        Dim objForm As New branevo.SIEMI2023.Rapporte.FrmFakturenUeFakturen
        With objForm

            .TopMost = True
            .strRechnungenGewaehlt = ""
            .bolRechnungen = True
            Cursor.Current = System.Windows.Forms.Cursors.Default
            If .ShowDialog(Me) = DialogResult.OK Then
                strAuswahlFakturen = .strRechnungenGewaehlt
            End If
        End With
        ' While a list of chosen invoices exists, the from/to invoice number range is disabled.
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If
        objForm.Dispose()
    End Sub


    Private Sub CbSSL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSSL.CheckedChanged
        If CbSSL.Checked = True Then
            TxtCertificate.Visible = False
        Else
            TxtCertificate.Visible = False
        End If
    End Sub


    Private Sub BtnFibuDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFibuDiff.Click
        Dim intFibuKontoNr As Integer
        Dim intAlt As Integer
        Dim tpAccount As TopalServerAPI.Account
        Dim tpClientNeu As New TopalServerAPI.Client
        Dim strKonten As String
        Dim objForm As frmAuswahlKonto

        Me.Cursor = Cursors.AppStarting

        ' A text that can't be read as a number counts as account 0. That value is kept in intAlt
        ' and restored if the dialog is cancelled, so a non-numeric entry comes back as "0".
        Try
            intFibuKontoNr = CInt(TxtFibuKontoDiff.Text)
        Catch Ex As FormatException
            intFibuKontoNr = 0
        Catch Ex As InvalidCastException
            intFibuKontoNr = 0
        End Try
        intAlt = intFibuKontoNr

        ' Topal öffnen
        If Not bolTopalOpen Then Call TopalMandantOeffnen()
        If bolTopalOpen = False Then
            If Not bolTopalOpen Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" + vbLf + vbLf
                Exit Sub
            End If
        End If

        ' A failure to load accounts is shown, but the list is still built from whatever
        ' TpManager.Accounts holds.
        errCode = TpManager.LoadAccounts
        If errCode <> 0 Then
            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")

        End If

        ' Auswahlliste initialisieren
        strKonten = ""

        ' The accounts are passed to the dialog as one string of "Code-Name" entries, each ending
        ' in a semicolon, for example two accounts give "1100-Debitoren;2000-Kreditoren;".
        For i = 0 To TpManager.Accounts.Count - 1
            tpAccount = CType(TpManager.Accounts, IList)(i)
            strKonten = strKonten + tpAccount.Code + "-" + tpAccount.Name + ";"
        Next

        objForm = New frmAuswahlKonto

        With objForm
            .TopMost = True
            .strKonten = strKonten
            .Refresh()

            If .ShowDialog(Me) = DialogResult.OK Then
                ' The dialog returns the chosen account in strId, which is written back into
                ' TxtFibuKontoDiff.
                strFibuKontoDiff = .strId
            Else
                strFibuKontoDiff = CStr(intAlt)
            End If
        End With
        objForm.Dispose()

        TxtFibuKontoDiff.Text = strFibuKontoDiff

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' After a confirmation prompt, reads every Topal debtor that has a numeric, positive
    ''' freePartyNum straight from Topal's SQL database. It looks up the SIEMI Personenkonto of the
    ''' address whose FAdressenId equals that number, and replaces freePartyNum with it when that
    ''' value is positive too. Each change is logged as "old =&gt; new".
    ''' </summary>
    Private Sub KnopfPK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfPK.Click
        Dim mstrUser, mstrPassword As String
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        Dim mystrSQL As String
        Dim strConnection As String
        Dim strKundenNummer As String
        Dim strFreiePartyNummer As String
        Dim strMandant As String
        Dim strSesam As String
        'Benutzer für Topal ( erstellt siemi(SA)) und dann datenbank erstellt )
        mstrUser = "sa"
        mstrPassword = "TOPAL_DB_PASSWORD"

        'Wollen Sie die Debitorennummern (freePartyNum) aus SIEMI Kunden-Nr. aus Adressen in Topal Debitoren nachlesen
        If MsgBox("Wollen Sie die Debitorennummern neu einlesen? Bitte nur in Absprache mit der Branevo AG ausführen!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RichTextBox1.Text = "Debitorennummern (freePartyNum) werden von SIEMI Kunden-Nr. eingelesen:" + vbLf + vbLf
            Dim i, n As Short
            ' The database name is "TX" followed by the company label with every space removed,
            ' for example "AB 12" becomes "TXAB12".
            strMandant = LblSesamMandant.Text.Trim
            strSesam = "TX"
            n = strMandant.Length
            For i = 1 To n
                If Mid(strMandant, i, 1) <> " " Then strSesam += Mid(strMandant, i, 1)
            Next

            'Verbindung zu Topal Account
            strConnection = "data source=" + TxtId.Text.Trim + ";"
            strConnection += "initial catalog=" + strSesam + ";"
            strConnection += "Current Language=GERMAN;"
            strConnection += "User ID=" + mstrUser + ";"
            strConnection += "Password=" + mstrPassword
            myConnection.ConnectionString = strConnection
            myConnection.Open()

            'String zusammensetzen
            mystrSQL = "Select freePartyNum from Party inner join Debtor on Party.partyID = Debtor.partyFID where freePartyNum<>''"

            Try    'sicherstellen, dass immer alle Verbindungen wieder geschlossen werden
                myCommand.Connection = myConnection
                myCommand.CommandText = mystrSQL
                myReader = myCommand.ExecuteReader
                While myReader.Read() = True
                    If Not myReader.IsDBNull(0) Then
                        strFreiePartyNummer = myReader.GetString(0)
                        If IsNumeric(strFreiePartyNummer) Then
                            If CInt(strFreiePartyNummer) > 0 Then
                                ' DebitorNummerLesen returns an empty string when nothing is
                                ' found. IsNumeric then fails and the debtor is skipped.
                                strKundenNummer = DebitorNummerLesen(strFreiePartyNummer)
                                If IsNumeric(strKundenNummer) Then
                                    If CInt(strKundenNummer) > 0 Then
                                        ' FreePartyNummer neu setzen
                                        Call UpdateFreePartyNum(strFreiePartyNummer, strKundenNummer, strConnection)
                                        RichTextBox1.Text += strFreiePartyNummer + " => " + strKundenNummer + vbLf
                                    End If
                                End If
                            End If
                        End If
                    End If
                End While
                myReader.Close()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " + ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the PersonenKonto of the project whose address has the given FAdressenId, or an
    ''' empty string when there is no match. With several matches the last non-null row read wins.
    ''' On any error a message is shown and whatever was read so far is returned.
    ''' </summary>
    Private Function DebitorNummerLesen(ByVal strFAdressenId As String) As String
        Dim strPK As String = ""
        Dim strSQL As String
        strSQL = "select PersonenKonto from mProjekte inner join mAdressen on mProjekte.AdressenID = mAdressen.AdressenId where FAdressenId=@FAdressenId "

        Dim cnn1 As New SqlClient.SqlConnection
        Dim cmm1 As New SqlClient.SqlCommand
        Dim drd1 As SqlClient.SqlDataReader

        cnn1.ConnectionString = myConnectionString
        cnn1.Open()

        Try
            cmm1.Connection = cnn1
            cmm1.CommandText = strSQL
            ' The id is sent as VarChar of length 13, so the caller's freePartyNum text is
            ' compared with FAdressenId as a string.
            cmm1.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = strFAdressenId
            drd1 = cmm1.ExecuteReader
            While drd1.Read() = True
                If Not drd1.IsDBNull(0) Then
                    ' The value is read as an integer and then stored as text, so a number like
                    ' 1234 comes back as "1234" for the caller's IsNumeric check.
                    strPK = CInt(drd1.GetValue(0))
                End If
            End While
            drd1.Close()
        Catch ex As Exception
            MsgBox("Fehler beim Lesen des Personenkontos! " + ex.Message, gSIEMI)
        End Try
        cnn1.Close()
        Return strPK
    End Function

End Class
