' Part of a form that checks and prepares the export of debtors and invoices to Topal. Button
' handlers load accounts, payment terms or global clients from TpManager, join them into one
' "code-name;" string for a selection dialog, and write the choice back to a text box, or, for the
' client, into the mFirma2012 row. KontiTesten checks that the services on given invoices book to
' accounts that exist in Topal. PKTesten walks the projects to export and creates or updates their
' debtors in Topal. Each Topal action first makes sure a client is open through bolTopalOpen and
' TopalMandantOeffnen, and logs its progress to RichTextBox1.
Imports TopalServerAPI
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Rapporte
Imports System.Data.SqlClient

''' <summary>
''' Debitoren und Fakturen nach Topal exportieren
''' </summary>
Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick the default receivables account from the accounts loaded from Topal. The
    ''' number typed in TxtFibuKontoDebi is the fallback when the dialog is cancelled: with "1100"
    ''' typed, Cancel writes 1100 back, and with "abc" typed, Cancel writes 0 back.
    ''' </summary>
    Private Sub BtnFibuDeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFibuDeb.Click
        Dim tpNeuerClient As New TopalServerAPI.Client
        Dim intStandardKonto As Integer
        Dim intKontoNr As Integer
        Dim tpKonto As TopalServerAPI.Account
        Dim strFibukonten As String

        Cursor = Cursors.AppStarting

        Try
            ' The text is converted implicitly to Integer. A failed conversion leaves the default
            ' account at 0.
            intStandardKonto = TxtFibuKontoDebi.Text
        Catch exep As System.FormatException
            intStandardKonto = 0
        Catch exep As System.InvalidCastException
            intStandardKonto = 0
        End Try
        ' Kept aside because the box is overwritten at the end with whatever value wins.
        intKontoNr = intStandardKonto

        ' The first call's result is not checked here. The block below calls TopalMandantOeffnen
        ' again if the flag is still unset, and only that second failure aborts.
        If Not bolTopalOpen Then
            TopalMandantOeffnen()
        End If

        If Not bolTopalOpen Then
            If Not TopalMandantOeffnen() Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        ' A load error is shown, but the method goes on and builds the list from whatever
        ' TpManager.Accounts holds.
        errCode = TpManager.LoadAccounts()
        If errCode <> 0 Then
            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
        End If

        strFibukonten = ""
        ' Each account becomes one "Code-Name;" entry, so two accounts give a string such as
        ' "1100-A;1110-B;" that is handed to the dialog in one piece.
        For intZeile = 0 To TpManager.Accounts.Count - 1
            tpKonto = CType(TpManager.Accounts.Item(intZeile), TopalServerAPI.Account)
            strFibukonten = strFibukonten & tpKonto.Code & "-" & tpKonto.Name & ";"
        Next

        Dim neueFibukonten As New frmAuswahlKonto With {
            .TopMost = True,
            .strKonten = strFibukonten
        }
        neueFibukonten.Refresh()
        If neueFibukonten.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' strFibuKontoDebi is a class field, so the chosen account stays available to later
            ' calls on this form.
            strFibuKontoDebi = neueFibukonten.strId
        Else
            strFibuKontoDebi = intKontoNr
        End If
        neueFibukonten.Dispose()

        ' Writing the field back keeps the text box and the field in step.
        TxtFibuKontoDebi.Text = strFibuKontoDebi

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same pattern as the account picker, applied to Topal payment terms. Here Cancel leaves
    ''' TxtZahlBed with the text it had before the click.
    ''' </summary>
    Private Sub KnopfZahlBed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfZahlBed.Click
        Dim strZBedingungen As String = ""
        Dim strZBedingung As String
        Dim ZahlBed As frmAuswahlZahlungsbedingungen

        Cursor = Cursors.AppStarting

        strZBedingung = TxtZahlBed.Text
        If Not bolTopalOpen Then
            If Not TopalMandantOeffnen() Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        ' The collection is reset before LoadPayTerms so the list is built from the fresh load.
        tpManager.PayTerms.Reset()

        errCode = tpManager.LoadPayTerms()
        If errCode <> 0 Then
            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
        End If

        For Zl = 0 To tpManager.PayTerms.Count - 1
            ' tpPayTerm is not declared in this method, so it is shared state; after the loop it
            ' refers to the last term read.
            tpPayTerm = CType(tpManager.PayTerms.Item(Zl), TopalServerAPI.PayTerm)
            strZBedingungen = strZBedingungen & tpPayTerm.Code & "-" & tpPayTerm.Description & ";"
        Next
        ZahlBed = New frmAuswahlZahlungsbedingungen With {.TopMost = True}

        ' The dialog gets one joined "Code-Description;" string, built the same way as the account
        ' list.
        ZahlBed.strZBedingugnen = strZBedingungen
        ZahlBed.Refresh()
        If ZahlBed.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strZBedingung = ZahlBed.strZBedingung
        Else
            strZBedingung = strZBedingung
        End If
        ZahlBed.Dispose()

        TxtZahlBed.Text = strZBedingung
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user choose the Topal client for bookkeeping. The choice goes into the shared
    ''' gMandantBuchhaltung, is shown in LblSesamMandant and is stored in mFirma2012 for the current
    ''' company. Cancel clears gMandantBuchhaltung and shows an error instead of saving.
    ''' </summary>
    Private Sub KnopfVerz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnopfVerz.Click
        Dim tpClient As TopalServerAPI.IClient
        Dim strTopalFirmen As String
        Dim firma As FrmAuswahlFirma
        Dim intFibuDebi As Integer

        strTopalFirmen = ""

        Try
            ' The parsed value is only used for its conversion; a bad number is swallowed by the
            ' empty handlers.
            intFibuDebi = TxtFibuKontoDebi.Text
        Catch exep As System.FormatException

        Catch exep As System.InvalidCastException

        End Try

        If Not bolTopalOpen Then
            If Not TopalMandantOeffnen() Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                ' Unlike the other handlers, this one never sets the wait cursor, so it has no
                ' cursor to reset before returning.
                Exit Sub
            End If
        End If

        ' A load failure ends the handler here, whereas the account and payment term pickers carry
        ' on after showing the message.
        errCode = TpManager.LoadGlobalClients()
        If errCode <> 0 Then
            MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If

        ' Clients are read with GetItem as IClient, and each one becomes an "ID-Name;" entry.
        For clr = 0 To TpManager.Clients.Count - 1
            tpClient = CType(TpManager.Clients.GetItem(clr), TopalServerAPI.IClient)
            strTopalFirmen = strTopalFirmen & tpClient.ID & "-" & tpClient.Name & ";"
        Next

        firma = New FrmAuswahlFirma With {.TopMost = True}
        firma.strFirmen = strTopalFirmen
        firma.Refresh()
        If firma.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            gMandantBuchhaltung = firma.strFirma
        Else
            gMandantBuchhaltung = ""
        End If

        firma.Dispose()

        LblSesamMandant.Text = gMandantBuchhaltung
        ' Only a non-blank choice is saved. A blank one, including the empty string set on Cancel,
        ' leads to the error message below and no database write.
        If gMandantBuchhaltung.Trim.Length > 0 Then

            Dim Aendern As String
            Dim Datum As String = Date.Today
            Dim ErsatzCmd As New SqlClient.SqlConnection
            Dim myCommand As New SqlCommand

            ErsatzCmd.ConnectionString = myConnectionString

            ErsatzCmd.Open()

            Aendern = "UPDATE mFirma2012 Set "
            Aendern += " MandantBuchhaltung = @MandantBuchhaltung, "
            Aendern += " UpdatedBy = @UpdatedBy, "
            Aendern += " UpdatedDate = @UpdatedDate "
            ' The Version condition limits the update to the row whose Version equals gVersionDB;
            ' otherwise nothing is changed.
            Aendern += " Where FirmaId = @FirmaId AND Version = @Version "
            Try
                myCommand.Connection = ErsatzCmd
                myCommand.CommandText = Aendern

                ' SqlClient binds parameters by name, so the order in which they are added does
                ' not have to follow the SQL text.
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                myCommand.Parameters.Add("@Version", SqlDbType.Int, 4, "Version").Value = gVersionDB
                myCommand.Parameters.Add("@MandantBuchhaltung", SqlDbType.VarChar, 200, "MandantBuchhaltung").Value = gMandantBuchhaltung
                myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                ' Datum holds today's date without a time part, turned into text when assigned at
                ' declaration.
                myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Datum

                myCommand.ExecuteNonQuery()
                myCommand.Dispose()
            Catch myException As SqlException
                MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End Try
            ErsatzCmd.Close()
        Else
            MsgBox("Fehler beim Öffnen des Topal Clients!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub
    ''' <summary>
    ''' Returns True when Topal is connected, its accounts load and every service used on the
    ''' comma-separated invoice numbers in strRe books to an account Topal knows. The services come
    ''' from mLeistungen for gFirma, not blocked, with a code below 900000, and linked through
    ''' mRapporte to one of the invoices. Every missing account is logged, not just the first one
    ''' found.
    ''' </summary>
    Public Function KontiTesten(ByVal strRe As String) As Boolean
        Dim intStdFibuDebitor As Integer
        Dim strSQLKonti As String
        Dim strSQLKontiId As String
        Dim strFakturenId As String
        Dim intFibuKonto As Integer
        Dim intLeistungenCode As Integer
        Dim strBezeichnung As String
        Dim rdrKonto As SqlClient.SqlDataReader
        Dim rdrKontiId As SqlClient.SqlDataReader
        Dim cmdKonto As New SqlClient.SqlCommand
        Dim dbmDB As New SqlClient.SqlConnection
        Dim aryFakturen() As String
        Dim intZeile As Integer
        Dim intAnzahlZeilen As Integer
        Dim bolStatus As Boolean
        Dim tpAccount As TopalServerAPI.Account

        intStdFibuDebitor = TxtFibuKontoDebi.Value
        intAnzahlZeilen = 0
        bolStatus = True
        Cursor = Cursors.AppStarting

        If Not bolTopalOpen Then
            If Not TopalMandantOeffnen() Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Cursor = Cursors.Default
                ' Leaving here returns False, because the function result has not been assigned
                ' yet.
                Exit Function
            End If
        End If
        ' Connectivity is checked on its own, even after the client was just opened.
        If Me.TpManager.IsConnected Then
            errCode = TpManager.LoadAccounts()
            If errCode <> 0 Then
                MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation, "SIEMI")
                bolStatus = False
            End If

            If bolStatus Then
                ' A limit of -1 keeps every part. The parts are not trimmed here, so "1001,1002"
                ' gives "1001" and "1002".
                aryFakturen = Split(strRe, ",", -1, CompareMethod.Binary)
                strSQLKontiId = "SELECT LeistungenCode, Bezeichnung, FibuKonto "
                strSQLKontiId += " FROM mLeistungen "
                strSQLKontiId += " where FirmaId = @FirmaId "
                strSQLKontiId += " and gesperrt= '0' "
                ' Codes of 900000 and above are left out of the check.
                strSQLKontiId += " and LeistungenCode < 900000 "
                strSQLKontiId += " and LeistungenId in (select LeistungenId from mRapporte where "
                ' One numbered placeholder per invoice, joined with "or". For two invoices the
                ' subselect ends "FakturenNummer = @Nr0 or FakturenNummer = @Nr1)".
                For Zl = 0 To aryFakturen.Length - 1
                    If Zl > 0 Then
                        strSQLKontiId += " or "
                    End If
                    strSQLKontiId += " FakturenNummer = @Nr" & Zl
                Next
                strSQLKontiId += ")"

                dbmDB.ConnectionString = myConnectionString
                dbmDB.Open()

                Try
                    RichTextBox1.Text += "Beginn Überprüfung der Leistungen" & vbLf

                    cmdKonto.Connection = dbmDB

                    cmdKonto.CommandText = strSQLKontiId

                    cmdKonto.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    For Zl = 0 To aryFakturen.Length - 1
                        ' Parameter names must match the placeholders built above one for one. The
                        ' string values are converted to Int when the command runs.
                        cmdKonto.Parameters.Add("@Nr" & Zl, SqlDbType.Int, 4, "FakturenNummer").Value = aryFakturen.GetValue(Zl)
                    Next
                    rdrKonto = cmdKonto.ExecuteReader()

                    While rdrKonto.Read()
                        ' A NULL code or name keeps the value read from the previous row, so the
                        ' message for such a row can name the earlier service's code. A NULL
                        ' account is checked as 0.
                        If Not rdrKonto.IsDBNull(0) Then
                            intLeistungenCode = rdrKonto.GetInt32(0)
                        End If
                        If Not rdrKonto.IsDBNull(1) Then
                            strBezeichnung = rdrKonto.GetString(1)
                        End If
                        If Not rdrKonto.IsDBNull(2) Then
                            intFibuKonto = rdrKonto.GetInt32(2)
                        Else
                            intFibuKonto = 0
                        End If

                        Try
                            ' A negative code from FindAccountID means the account is not in the
                            ' loaded list. For example, code 1200 with account 3400 logs "Fehler:
                            ' Fibukonto 3400 des Leistungscodes 1200 nicht vorhanden!", sets the
                            ' result to False and carries on with the next row.
                            errCode = TpManager.FindAccountID(intFibuKonto)
                            If errCode < 0 Then
                                RichTextBox1.Text += "Fehler: Fibukonto " & intFibuKonto & " des Leistungscodes " & intLeistungenCode & " nicht vorhanden!" & vbLf
                                bolStatus = False
                            End If
                        Catch exep As NotImplementedException
                            RichTextBox1.Text += "Fehler bei der Überprüfung der Fibukonten!" & vbLf
                        End Try

                    End While
                    rdrKonto.Close()
                    RichTextBox1.Text += "Überprüfung der Leistungen abgeschlossen" & vbLf & vbLf
                Catch exep As NotImplementedException
                    RichTextBox1.Text += vbLf & "ACHTUNG: Überprüfung der Leistungen abgebrochen!" & vbLf & vbLf
                    MsgBox("Fehler beim Überprüfen der Leistungen: " & exep.Message, MsgBoxStyle.Critical, "SIEMI")
                    ' The connection is closed here and closed again after the block, so the same
                    ' final steps run on both paths.
                    dbmDB.Close()
                    bolStatus = False
                End Try
                cmdKonto.Dispose()
                dbmDB.Close()
            End If
        Else
            RichTextBox1.Text += "...Fehler, Verbindung zum Server unterbrochen!" & vbLf
            bolStatus = False
        End If
        Cursor = Cursors.Default

        KontiTesten = bolStatus
    End Function
    ''' <summary>
    ''' Returns True only when the Topal language is present and every selected project row passes.
    ''' With alle, the rows are all unblocked projects of gFirma. Otherwise they are the projects of
    ''' unbooked invoices of type 1 or 2, taken either from the list in strAuswahlFakturen or from
    ''' the number range in the two combo boxes. Per row, a missing party number leads to creating a
    ''' debtor, a number unknown to Topal leads to a prompt, and a known one leads to an update.
    ''' </summary>
    Public Function PKTesten(ByVal alle As Boolean, ByVal strFibuNeu As String) As Boolean
        Dim strSQL As String
        Dim bolContinue As Boolean
        Dim rdrData As SqlClient.SqlDataReader
        Dim intCode As Integer
        Dim tpProject As Project
        Dim strProjektBez As String
        Dim intProjekteId As Integer
        Dim strSprache As String
        Dim intGlbClientID As Integer
        Dim strMessage As String
        Dim intYesNo As MsgBoxResult
        Dim intKundenId As Integer
        Dim bolRegelAusfuehren As Boolean
        Dim strPKNummer As String
        Dim bolAlleOk As Boolean = True

        bolContinue = True
        Cursor = Cursors.AppStarting

        If Not bolTopalOpen Then
            If Not TopalMandantOeffnen() Then
                RichTextBox1.Text += "ACHTUNG: Transfer abgebrochen!" & vbLf & vbLf
                Cursor = Cursors.Default
                Exit Function
            End If
        End If

        ' The language always resolves to "deutsch", which Mid and ToUpper cut to "DE" for the
        ' lookup.
        strSprache = ""
        If strSprache Is "" Then
            strSprache = "deutsch"
        End If
        strSprache = Mid(strSprache, 1, 2).ToUpper

        TpManager.LoadLanguages()
        ' An ID below 1 counts as missing. The method then stops before any project is read and
        ' returns False.
        If TpManager.FindLanguageID(strSprache) < 1 Then
            MsgBox("Sprache <" & strSprache & "> in Topal nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
            RichTextBox1.Text += "Sprache <" & strSprache & "> in Topal nicht vorhanden!" & vbLf
            bolContinue = False
        End If

        If bolContinue Then
            Dim alleAuf As Boolean = False
            Dim intVonFakturakNr As Integer
            Dim intBisFakturaNr As Integer

            Try
                ' If either box does not parse, both ends become 0, so the range query only
                ' matches invoice number 0.
                intVonFakturakNr = CmbVonFakNr.Text
                intBisFakturaNr = CmbBisFakNr.Text
            Catch exep As System.FormatException
                intVonFakturakNr = 0
                intBisFakturaNr = 0
            Catch exep As System.InvalidCastException
                intVonFakturakNr = 0
                intBisFakturaNr = 0
            End Try

            ' Refreshed from the text box so that creating and updating debtors use the account
            ' currently shown.
            strFibuKontoDebi = TxtFibuKontoDebi.Text
            Dim CmdAlle As New SqlClient.SqlConnection
            Try
                Dim mySqlComm As New SqlClient.SqlCommand
                Dim SQLAlle As String
                Dim aryAuswahl() As String

                If alle Then
                    ' The constant 0 AS FakturenNummer gives this query the same column layout as
                    ' the invoice queries, so the reader below works unchanged for every branch.
                    SQLAlle = "SELECT DISTINCT 0 AS FakturenNummer, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.PersonenKonto, mProjekte.FibuKonto "
                    SQLAlle += " FROM mProjekte "
                    SQLAlle += " where FirmaId = @FirmaId "
                    SQLAlle += " and gesperrt= '0'"
                    SQLAlle += " order by ProjekteCode ASC "
                Else
                    ' A non-blank invoice list takes precedence over the Von/Bis range.
                    If strAuswahlFakturen.Trim.Length > 0 Then
                        aryAuswahl = Split(strAuswahlFakturen, ",")
                        SQLAlle = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.PersonenKonto, mProjekte.FibuKonto "
                        SQLAlle += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                        SQLAlle += " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
                        SQLAlle += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
                        SQLAlle += " and mRechnung.BuchungFibu = '0' "
                        SQLAlle += " and mRechnung.FakturenNummer in ("
                        ' Builds a list of placeholders such as "in (@Nr0, @Nr1)", one for each
                        ' element of the split list.
                        For Zl = 0 To aryAuswahl.Length - 1
                            If Zl > 0 Then
                                SQLAlle += ", "
                            End If
                            SQLAlle += "@Nr" & Zl
                        Next
                        SQLAlle += ") "
                        SQLAlle += " order by FakturenNummer ASC "
                    Else
                        SQLAlle = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.PersonenKonto, mProjekte.FibuKonto "
                        SQLAlle += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                        SQLAlle += " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
                        SQLAlle += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
                        SQLAlle += " and mRechnung.BuchungFibu = '0' "
                        SQLAlle += " and (mRechnung.FakturenNummer >= @FakturenNummerVon and mRechnung.FakturenNummer <= @FakturenNummerBis) "
                        SQLAlle += " order by FakturenNummer ASC "
                    End If

                End If

                CmdAlle.ConnectionString = myConnectionString
                CmdAlle.Open()
                RichTextBox1.Text += "Beginn Überprüfung der Projekte" & vbLf

                mySqlComm.Connection = CmdAlle
                mySqlComm.CommandText = SQLAlle
                mySqlComm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' Only the parameters that the chosen query text uses are added. The alle query
                ' needs @FirmaId alone.
                If Not alle And strAuswahlFakturen.Trim.Length = 0 Then
                    mySqlComm.Parameters.Add("@FakturenNummerVon", SqlDbType.Int, 4, "FakturenNummer").Value = intVonFakturakNr
                    mySqlComm.Parameters.Add("@FakturenNummerBis", SqlDbType.Int, 4, "FakturenNummer").Value = intBisFakturaNr
                End If
                If Not alle And strAuswahlFakturen.Trim.Length > 0 Then
                    For Zl = 0 To aryAuswahl.Length - 1
                        ' Values are trimmed here, so "1001, 1002" binds 1001 and 1002.
                        mySqlComm.Parameters.Add("@Nr" & Zl, SqlDbType.Int, 4, "FakturenNummer").Value = aryAuswahl(Zl).Trim
                    Next
                End If
                Dim NewCmdRdr As SqlClient.SqlDataReader
                NewCmdRdr = mySqlComm.ExecuteReader

                While NewCmdRdr.Read()
                    ' Each row starts with the flag set again, so a failure or a Cancel on one
                    ' project does not stop the rows after it. bolAlleOk keeps the failure, so
                    ' the function returns False when any row failed or was cancelled.
                    bolAlleOk = bolAlleOk And bolContinue
                    bolContinue = True
                    ' Columns are read by position: 2 is ProjekteId, 3 is ProjekteCode, 4 is
                    ' PersonenKonto and 5 is FibuKonto.
                    If Not NewCmdRdr.IsDBNull(3) Then
                        strProjektBez = NewCmdRdr.GetString(3)
                    Else
                        strProjektBez = ""
                    End If
                    If Not NewCmdRdr.IsDBNull(4) Then
                        intKundenId = NewCmdRdr.GetValue(4)
                    Else
                        intKundenId = 0
                    End If
                    If Not NewCmdRdr.IsDBNull(5) Then
                        ' intCode is set only for a non-NULL value, so a NULL keeps the previous
                        ' row's value.
                        intCode = NewCmdRdr.GetInt32(5)
                    End If
                    If Not NewCmdRdr.IsDBNull(2) Then
                        intProjekteId = NewCmdRdr.GetInt32(2)
                    Else
                        intProjekteId = 0
                    End If
                    ' A project with no stored party number gets one from LesenPKNr by project id.
                    ' If that also gives 0, the project has no debtor yet.
                    If intKundenId = 0 Then
                        intKundenId = LesenPKNr(intProjekteId)
                    End If

                    ' alleAuf records that the "for all" question has been asked, and
                    ' bolRegelAusfuehren that it was answered Yes. The first project without a
                    ' number is created and the question follows. After Yes, later ones are
                    ' created without asking. After No, the test below fails and later ones are
                    ' skipped without a message.
                    If intKundenId = 0 Then
                        If bolContinue Then
                            If bolRegelAusfuehren Or Not alleAuf Then
                                ' A result above 0 counts as success; any other result marks this
                                ' row as failed.
                                If TopalDebitorErstellen(intProjekteId, strFibuKontoDebi) > 0 Then
                                    If Not alleAuf Then
                                        If strAuswahlFakturen.Trim.Length > 0 Then
                                            strMessage = "Debitoren in Topal für die Rechnungen " & strAuswahlFakturen & " erstellen?"
                                        Else
                                            strMessage = "Debitoren in Topal für die gewählten Rechnungen erstellen?"
                                        End If
                                        intYesNo = MsgBox(strMessage, vbYesNo)
                                        Cursor.Current = Cursors.AppStarting
                                        If intYesNo = MsgBoxResult.Yes Then
                                            bolRegelAusfuehren = True
                                            alleAuf = True
                                        Else
                                            bolRegelAusfuehren = False
                                            alleAuf = True
                                        End If
                                    End If
                                Else
                                    bolContinue = False
                                End If
                            End If
                        End If
                    Else
                        ' The checkbox decides whether FindFreeParty or FindParty looks up the
                        ' number. Either one fills the shared tpParty.
                        If CBfreieRgNr.Checked Then
                            errCode = Me.TpManager.FindFreeParty(intKundenId, tpParty)
                        Else
                            errCode = Me.TpManager.FindParty(intKundenId, tpParty)
                        End If

                        ' A non-zero code means the party was not found in Topal.
                        If errCode <> 0 Then
                            RichTextBox1.Text += "- Debitor " & intKundenId & " für " & strProjektBez & " in Topal nicht vorhanden" & vbLf
                            If bolContinue Then
                                Try
                                    ' Without a blanket Yes, each missing debtor is asked about
                                    ' separately. Answering No only logs the absence and leaves
                                    ' the row counted as passed.
                                    If Not bolRegelAusfuehren Then
                                        strMessage = "Wollen Sie einen Debitor für " & gProjektBezeichnungEZ & " " & strProjektBez & " in Topal erstellen?"
                                        intYesNo = MsgBox(strMessage, vbYesNoCancel)
                                        Cursor.Current = Cursors.AppStarting
                                        If (intYesNo = MsgBoxResult.Yes) Then
                                            If TopalDebitorErstellen(intProjekteId, strFibuKontoDebi) > 0 Then
                                                If Not alleAuf Then
                                                    strMessage = "Debitoren in Topal für alle neuen " & gProjektBezeichnungMZ & "  erstellen?"
                                                    intYesNo = MsgBox(strMessage, vbYesNo)
                                                    Cursor.Current = Cursors.AppStarting
                                                    If intYesNo = MsgBoxResult.Yes Then
                                                        bolRegelAusfuehren = True
                                                        alleAuf = True
                                                    Else
                                                        alleAuf = True
                                                    End If
                                                End If
                                            Else
                                                bolContinue = False
                                            End If
                                        ElseIf intYesNo = MsgBoxResult.Cancel Then
                                            RichTextBox1.Text += vbLf & " Überprüfung abgebrochen!" & vbLf
                                            bolContinue = False
                                        End If
                                    Else
                                        ' Blanket mode: the debtor is created without a question
                                        ' and the creation is logged.
                                        If TopalDebitorErstellen(intProjekteId, strFibuKontoDebi) > 0 Then
                                            RichTextBox1.Text += " ......Debitor in Topal erstellt!" & vbLf
                                            If Not alleAuf Then
                                                strMessage = "Debitoren in Topal für alle neuen " & gProjektBezeichnungMZ & " erstellen?"
                                                intYesNo = MsgBox(strMessage, vbYesNo)
                                                Cursor.Current = Cursors.AppStarting
                                                If intYesNo = MsgBoxResult.Yes Then
                                                    bolRegelAusfuehren = True
                                                    alleAuf = True
                                                Else
                                                    alleAuf = True
                                                End If
                                            End If
                                        Else
                                            bolContinue = False
                                        End If
                                    End If
                                Catch exep As SqlException
                                    RichTextBox1.Text += " ......Fehler beim Erstellen der Debitoren in Topal!" & vbLf
                                    bolContinue = False
                                End Try
                            End If
                        Else
                            'Kunde muss in Topal aktualisiert werden
                            If TopalDebitorMutieren(intProjekteId, strFibuKontoDebi, intKundenId) < 0 Then
                                RichTextBox1.Text += " ......Debitor konnte nicht aktualisiert werden!" & vbLf
                                bolContinue = False
                            Else
                                bolContinue = True
                            End If
                        End If
                    End If
                End While
                ' The loop folds in each row's flag only at the start of the next row, so the last
                ' row is added here. With three rows where only the third fails, bolAlleOk is
                ' still True after the loop, and this line turns the result to False.
                bolContinue = bolContinue And bolAlleOk
                RichTextBox1.Text += "Überprüfung der " & gProjektBezeichnungMZ & " abgeschlossen!" & vbLf & vbLf

                mySqlComm.Dispose()
                CmdAlle.Close()
            Catch exep As NotImplementedException
                ' Both handlers log the failure and make the function return False.
                RichTextBox1.Text += "Fehler beim Überprüfen der " & gProjektBezeichnungMZ & "!" & vbLf & vbLf
                bolContinue = False
            Catch exep As SqlException
                RichTextBox1.Text += "Fehler beim Überprüfen der " & gProjektBezeichnungMZ & "!" & vbLf & vbLf
                CmdAlle.Close()
                bolContinue = False
            End Try
        End If

        Cursor = Cursors.Default

        PKTesten = bolContinue
    End Function
    ''' <summary>
    ''' Selects the whole content when any of the listed inputs enters edit mode, so typing replaces
    ''' the old value. The call is late-bound on sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFibuKontoDebi.AfterEnterEditMode, TxtUser.AfterEnterEditMode, TxtZahlBed.AfterEnterEditMode, TxtPW.AfterEnterEditMode, CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode, TxtId.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Checks the Von invoice number when focus leaves the box. Empty text with items present shows
    ''' a message, selects the first item and takes focus back. Text that matches no item shows a
    ''' message and resets to the first item if there is one. A valid choice has its text replaced
    ''' by the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text Is "" Then
            If CmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
            End If
        Else
            If CmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonFakNr.Items.Count > 0 Then
                    CmbVonFakNr.SelectedIndex = 0
                    CmbVonFakNr.Focus()
                End If
            Else
                CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
                CmbVonFakNr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks as for the Von box, applied to the Bis invoice number.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
            If CmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
            End If
        Else
            If CmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisFakNr.Items.Count > 0 Then
                    CmbBisFakNr.SelectedIndex = 0
                    CmbBisFakNr.Focus()
                End If
            Else
                CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
                CmbBisFakNr.Refresh()
            End If
        End If
    End Sub

End Class
