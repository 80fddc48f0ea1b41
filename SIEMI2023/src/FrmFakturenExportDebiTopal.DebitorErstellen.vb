' Creates a debtor in the Topal accounting system for one project and then writes the new debtor
' number back to that project in the SQL database. The function first checks the payment term and
' loads all Topal parties to work out the next free debtor number. It then reads the project's
' address and language through a joined query and resolves the Topal language and country IDs. For
' each row it saves a Party, then a Debtor linked to that Party by its new ID, and on success
' updates mProjekte. The form-level Topal objects, errCode and the local isOK flag carry state
' between steps, and that flag decides both whether later steps run and the returned value.
Imports System.Data.SqlClient
Imports TopalServerAPI
Imports TopalTypes
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Erstellt einen Debitor in Topal
    ''' </summary>
    ''' <param name="intProjekteId">Id des Projekts</param>
    ''' <param name="strFibuNeu">diese Fibunummer zuteilen (nicht mehr adjustierbar)</param>
    ''' <returns>0 oder -1 Fehler oder Debitor nicht erstellt
    ''' numerische Debi-Nummer, falls erstellt</returns>
    ''' <remarks></remarks>
    Public Function TopalDebitorErstellen(intProjekteId As Int32, strFibuNeu As String) As Int32
        ' Every failing step sets this to False. Once it is False, no party is saved for the row
        ' being processed and the function returns -1.
        Dim isOK As Boolean = True
        Dim debiNr As Int32
        Dim strSQl As String
        Dim i As Int32
        Dim strProjektenummer As String
        Dim strName1 As String
        Dim strName2 As String
        Dim strAdresse As String
        Dim strZusatz1 As String
        Dim strZusatz2 As String
        Dim strLand As String
        Dim strPLZ As String
        Dim strOrt As String
        Dim strEmail As String
        Dim strSprache As String
        Dim strHomepage As String
        Dim strTel1B As String
        Dim strTel1 As String
        Dim strTel2B As String
        Dim strTel2 As String
        Dim strTel3B As String
        Dim strTel3 As String
        Dim strTel4B As String
        Dim strTel4 As String
        Dim strPostfach As String
        ' Filled per row from Topal's language list and used as LanguageFID of the new party.
        Dim intSprachId As Int32
        ' Filled per row from Topal's country lookup and used as CountryFID of the new party.
        Dim intLandId As Int32
        ' Assigning the date to a string converts it with the current culture. @UpdatedDate reads
        ' it back as a date.
        Dim strHeute As String = DateTime.Today()

        ' Shown in the error log at the end if the query fails before any row has been read.
        strProjektenummer = "neu"


        Me.Cursor = Cursors.AppStarting
        '   Prüfen, ob die Zahlungsbedingung in Topal vorhanden ist
        Try
            ' An empty payment term stops before any Topal or database work. No return value has
            ' been assigned at that point, so the caller receives 0, the Int32 default.
            If TxtZahlBed.Text.Trim.Length = 0 Then
                RichTextBox1.Text = RichTextBox1.Text & "Zahlungsbedingung nicht erfasst!" & vbLf
                Exit Function
            End If
            ' tpPayTerm is a form-level field and its ID later becomes the debtor's PayTermFID, so
            ' this lookup must succeed first. A negative ID means the term was not found.
            tpPayTerm = DirectCast(TpManager.FindPayTerm(TxtZahlBed.Text.Trim), TopalServerAPI.PayTerm)
            If tpPayTerm.ID < 0 Then
                RichTextBox1.Text = RichTextBox1.Text & "Fehler: Zahlungsbedingung " & TxtZahlBed.Text & " nicht vorhanden!" & vbLf
                Exit Function
            End If
        Catch ex As NotImplementedException
            RichTextBox1.Text = RichTextBox1.Text & "Fehler bei der Überprüfung der Zahlungsbedingungen!" & vbLf
            Exit Function
        End Try

        '   Debitoren in Topal laden
        TpManager.Parties.Reset()
        ' The collection is reset before loading so the scan below sees only the current Topal
        ' parties. A negative result is an error code that ErrorMessage turns into text.
        i = TpManager.LoadParties()
        If i < 0 Then
            MsgBox("Fehler beim Öffnen der Debitoren in Topal!" & TpManager.ErrorMessage(i), MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
            RichTextBox1.Text = RichTextBox1.Text & "- Fehler beim Öffnen der Debitoren in Topal!" & vbLf
            isOK = False
        Else
            '   Herausfinden, welches die nächste freie Debitorennummer ist
            debiNr = 0
            ' Only parties with a debtor role are counted. The checkbox selects whether numbering
            ' uses the text field FreePartyNum or the numeric PartyNum, and the new party is later
            ' numbered in the same field so the next run finds it.
            For i = 0 To TpManager.Parties.Count - 1
                tpParty = TpManager.Parties.Item(i)
                If tpParty.IsHaveDebtor Then
                    If CBfreieRgNr.Checked Then
                        If tpParty.FreePartyNum = "" Then
                            ' leere freie Nummer zählt nicht
                        Else
                            ' A non-numeric free number blocks saving via isOK, but the scan still
                            ' continues over the remaining parties.
                            If IsNumeric(tpParty.FreePartyNum) Then
                                If CInt(tpParty.FreePartyNum) > debiNr Then
                                    debiNr = CInt(tpParty.FreePartyNum)
                                End If
                            Else
                                MsgBox("Die freie Adressnummer muss eine Zahl sein!" & TpManager.ErrorMessage(errCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
                                isOK = False
                            End If
                        End If
                    Else
                        If tpParty.PartyNum > debiNr Then
                            debiNr = tpParty.PartyNum
                        End If
                    End If
                End If
            Next
            ' Next number is the highest found plus one, with 20000 as the floor. Example: maxima
            ' 20005 and 19000 give 20006; if there are no debtors or all are below 19999, the
            ' result is 20000.
            debiNr = debiNr + 1
            If debiNr < 20000 Then
                debiNr = 20000
            End If

            '   Je nach Auswahl den entsprechenden Debitor erstellen

            Try
                ' Columns are read by position below (0 code, 1 number, 4 id, 5 to 24 address and
                ' phone data, 25 house number), so any change to this list must keep the ordinals.
                ' The inner joins mean a project without an invoice, address or language gives no
                ' rows. DISTINCT collapses the repeats produced by several invoices.
                strSQl = "SELECT DISTINCT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.PersonenKonto, mProjekte.FibuKonto, mProjekte.ProjekteId, "
                strSQl = strSQl & " mAdressen.Name, mAdressen.Vorname, mAdressen.Strasse, mAdressen.Land, mAdressen.PLZ, mAdressen.Ort, "
                strSQl = strSQl & " mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Homepage, mAdressen.Email1, mSprache.SpracheName, "
                strSQl = strSQl & " mAdressen.Tel1B, mAdressen.Tel1, mAdressen.Tel2B ,mAdressen.Tel2, mAdressen.Tel3B, mAdressen.Tel3, mAdressen.Tel4B, mAdressen.Tel4, mAdressen.Postfach, mAdressen.Hausnummer "
                strSQl = strSQl & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                strSQl = strSQl & " INNER JOIN mAdressen on mProjekte.AdressenId = mAdressen.AdressenId "
                strSQl = strSQl & " INNER JOIN mSprache on mAdressen.SpracheId = mSprache.SpracheId "
                strSQl = strSQl & " where mProjekte.ProjekteId= @ProjekteId "

                ' Two connections are needed because the reader keeps the first one busy while the
                ' UPDATE for the same row runs on the second.
                Using mConnection As New SqlConnection()
                Using mConnection2 As New SqlConnection()
                Dim myCommand As New SqlCommand()    '   Befehl zum Lesen der Projekt- und Adressdaten
                Dim myUpdateCommand As New SqlCommand()  '   Befehl zum Update des Projekts

                mConnection.ConnectionString = myConnectionString
                mConnection.Open()
                mConnection2.ConnectionString = myConnectionString
                mConnection2.Open()
                myCommand.Connection = mConnection
                myCommand.CommandText = strSQl
                ' The project id is sent as a parameter rather than concatenated into the SQL
                ' text.
                myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Using reader = myCommand.ExecuteReader()   '   Projekt lesen
                While reader.Read()    '   Alle Stammdaten leeren, damit keine alten Werte bleiben

                    strProjektenummer = ""
                    strName1 = ""
                    strName2 = ""
                    strAdresse = ""
                    strZusatz1 = ""
                    strZusatz2 = ""
                    strLand = ""
                    strPLZ = ""
                    strOrt = ""
                    strEmail = ""
                    strSprache = ""
                    strHomepage = ""
                    strTel1B = ""
                    strTel1 = ""
                    strTel2B = ""
                    strTel2 = ""
                    strTel3B = ""
                    strTel3 = ""
                    strTel4B = ""
                    strTel4 = ""
                    strPostfach = ""


                    ' Builds a label used only in messages and the log. Code "ABC" with number
                    ' "123" gives "ABC (123)"; the number is appended only when both parts are
                    ' non-empty.
                    If Not reader.IsDBNull(0) Then    '   Projektenummer
                        strProjektenummer = reader.GetString(0)
                    Else
                        strProjektenummer = ""
                    End If
                    If Not reader.IsDBNull(1) Then    '   Fibuname
                        If strProjektenummer.Trim.Length > 0 And reader.GetString(1).Length > 0 Then
                            strProjektenummer = strProjektenummer & " (" & reader.GetString(1) & ")"
                        End If
                    End If
                    If Not reader.IsDBNull(4) Then    '   Projekte ID
                        ' Keeps the id from the row, which the UPDATE below uses in its WHERE
                        ' clause.
                        intProjekteId = reader.GetInt32(4)
                    End If
                    If Not reader.IsDBNull(5) Then    '   Name 1
                        strName1 = reader.GetString(5)
                    End If
                    If Not reader.IsDBNull(6) Then    '   Name 2
                        strName2 = reader.GetString(6)
                    End If
                    If Not reader.IsDBNull(7) Then    '   Adresse
                        strAdresse = reader.GetString(7)
                        ' The house number is appended only when a street exists. For example,
                        ' "Bahnhofstrasse" and "12" give "Bahnhofstrasse 12".
                        If strAdresse.Trim.Length > 0 AndAlso Not reader.IsDBNull(25) Then
                            strAdresse = strAdresse & " " & reader.GetString(25)
                        End If
                    End If

                    If Not reader.IsDBNull(8) Then    '   Land
                        strLand = reader.GetString(8)
                    End If
                    If Not reader.IsDBNull(9) Then    '   PLZ
                        strPLZ = reader.GetString(9)
                    End If
                    If Not reader.IsDBNull(10) Then    '   Ort
                        strOrt = reader.GetString(10)
                    End If
                    If Not reader.IsDBNull(11) Then    '   Zusatz 1
                        strZusatz1 = reader.GetString(11)
                    End If
                    If Not reader.IsDBNull(12) Then    '   Zusatz 2
                        strZusatz2 = reader.GetString(12)
                    End If
                    If Not reader.IsDBNull(13) Then    '   Homepage
                        strHomepage = reader.GetString(13)
                    End If
                    If Not reader.IsDBNull(14) Then    '   Email
                        strEmail = reader.GetString(14)
                    End If
                    If Not reader.IsDBNull(15) Then    '   deutsche Sprache
                        strSprache = reader.GetString(15)
                    End If
                    If Not reader.IsDBNull(16) Then    '   Telefonbezeichnung 1
                        strTel1B = reader.GetString(16)
                    End If
                    If Not reader.IsDBNull(17) Then    '   Telefonnummer 1
                        strTel1 = reader.GetString(17)
                    End If
                    If Not reader.IsDBNull(18) Then    '   Telefonbezeichnung 2
                        strTel2B = reader.GetString(18)
                    End If
                    If Not reader.IsDBNull(19) Then    '   Telefonnummer 2
                        strTel2 = reader.GetString(19)
                    End If
                    If Not reader.IsDBNull(20) Then    '   Telefonbezeichnung 3
                        strTel3B = reader.GetString(20)
                    End If
                    If Not reader.IsDBNull(21) Then    '   Telefonnummer 3
                        strTel3 = reader.GetString(21)
                    End If
                    If Not reader.IsDBNull(22) Then    '   Telefonbezeichnung 4
                        strTel4B = reader.GetString(22)
                    End If
                    If Not reader.IsDBNull(23) Then    '   Telefonnummer 4
                        strTel4 = reader.GetString(23)
                    End If
                    If Not reader.IsDBNull(24) Then    '   Postfach
                        strPostfach = reader.GetString(24)
                    End If


                    ' A missing language falls back to German, and only the first two letters are
                    ' used in upper case. For example, "deutsch" becomes "DE", the code searched
                    ' for in Topal.
                    If strSprache Is "" Then
                        strSprache = "deutsch"
                    End If
                    strSprache = Mid(strSprache, 1, 2).ToUpper
                    ' The language list is reloaded for every row before the lookup. An ID below 1
                    ' counts as not found.
                    TpManager.LoadLanguages()
                    intSprachId = TpManager.FindLanguageID(strSprache)
                    If intSprachId < 1 Then
                        MsgBox("Sprache <" & strSprache & "> in Topal nicht vorhanden!", MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
                        RichTextBox1.Text = RichTextBox1.Text & "Sprache <" & strSprache & "> in Topal nicht vorhanden!" & vbLf
                        isOK = False
                    End If

                    '   Landid festlegen
                    If strLand Is "" Then
                        strLand = "CH"
                    End If
                    Try
                        tpCountry = DirectCast(TpManager.FindCountry(strLand), TopalServerAPI.Country)
                        intLandId = tpCountry.ID
                        If intLandId = 0 Then
                            MsgBox("Land <" & strLand & "> in Topal nicht vorhanden!", MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
                            RichTextBox1.Text = RichTextBox1.Text & "Land <" & strLand & "> in Topal nicht vorhanden!" & vbLf
                            isOK = False
                        End If
                    Catch ex As Exception
                        MsgBox("Fehler beim Lesen des Landes! " & TpManager.GetErrorMessage(errCode) & vbCr & "Fehler beim Speichern des Debitors " & CStr(debiNr) & " für " & strProjektenummer & " in Topal Datenbank!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                        isOK = False
                    End Try

                    '   Debitor erstellen
                    errCode = TpManager.LoadAccounts()
                    If errCode <> 0 Then
                        MsgBox(TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
                    End If
                    ' The account found here supplies the AccountFID of the pay method attached to
                    ' the debtor.
                    tpAccount = DirectCast(TpManager.FindAccount(strFibuNeu), TopalServerAPI.Account)

                    If isOK Then
                        ' Parties are created as non-private. The number goes into FreePartyNum or
                        ' PartyNum to match the numbering mode used in the scan above.
                        Dim tpNewParty As New TopalServerAPI.Party With {.LanguageFID = intSprachId, .CountryFID = intLandId, .IsPrivate = False}
                        If CBfreieRgNr.Checked Then
                            tpNewParty.FreePartyNum = CStr(debiNr)
                        Else
                            tpNewParty.PartyNum = debiNr
                        End If
                        ' Name2 comes first, so "Hans" and "Muster" give "Hans Muster". The result
                        ' is cut to 22 characters for the short name and 60 for the name; Mid
                        ' leaves shorter strings unchanged.
                        If strName2.Trim.Length > 0 Then
                            tpNewParty.ShortName = Mid(strName2 & " " & strName1, 1, 22)
                            tpNewParty.Name = Mid(strName2 & " " & strName1, 1, 60)
                        Else
                            tpNewParty.ShortName = Mid(strName1, 1, 22)
                            tpNewParty.Name = Mid(strName1, 1, 60)
                        End If
                        tpNewParty.Zip = strPLZ
                        tpNewParty.City = Mid(strOrt, 1, 22)
                        '   Telefonnummern
                        If strTel1B = "G" Or strTel1B Is "" Then
                            tpNewParty.Telephone = Mid(strTel1, 1, 24)
                        ElseIf strTel2B = "G" Then
                            tpNewParty.Telephone = Mid(strTel2, 1, 24)
                        ElseIf strTel3B = "G" Then
                            tpNewParty.Telephone = Mid(strTel3, 1, 24)
                        ElseIf strTel4B = "G" Then
                            tpNewParty.Telephone = Mid(strTel4, 1, 24)
                        End If
                        If strTel1B = "F" Then
                            tpNewParty.Telefax = Mid(strTel1, 1, 24)
                        ElseIf strTel2B = "F" Then
                            tpNewParty.Telefax = Mid(strTel2, 1, 24)
                        ElseIf strTel3B = "F" Then
                            tpNewParty.Telefax = Mid(strTel3, 1, 24)
                        ElseIf strTel4B = "F" Then
                            tpNewParty.Telefax = Mid(strTel4, 1, 24)
                        End If
                        If strTel1B = "N" Then
                            tpNewParty.Person.Mobile = Mid(strTel1, 1, 24)
                        ElseIf strTel2B = "N" Then
                            tpNewParty.Person.Mobile = Mid(strTel2, 1, 24)
                        ElseIf strTel3B = "N" Then
                            tpNewParty.Person.Mobile = Mid(strTel3, 1, 24)
                        ElseIf strTel4B = "N" Then
                            tpNewParty.Person.Mobile = Mid(strTel4, 1, 24)
                        End If

                        '   Adressblock
                        tpNewParty.Address1 = Mid(strAdresse, 1, 36)
                        tpNewParty.Address2 = Mid(strPostfach, 1, 36)
                        tpNewParty.Email = Mid(strEmail, 1, 60)
                        tpNewParty.Web = Mid(strHomepage, 1, 60)
                        ' Remarks and address block receive fixed literal values, not project
                        ' data.
                        tpNewParty.Remarks = "bem1"
                        tpNewParty.AddressBlock = "block1"

                        tpNewParty.Line1 = Mid(strZusatz1, 1, 60)
                        tpNewParty.Line2 = Mid(strZusatz2, 1, 60)

                        ' A nonzero return code counts as failure. After a successful save,
                        ' tpNewParty.ID holds the new party's ID, which the debtor needs.
                        errCode = TpManager.SaveParty(tpNewParty)
                        If errCode Then
                            MsgBox("Fehler beim Speichern des neuen Debitors! " & TpManager.GetErrorMessage(errCode) & vbCr & "Fehler beim Speichern des Debitors " & CStr(debiNr) & " für " & strProjektenummer & " in Topal Datenbank!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                            isOK = False
                        Else
                            ' The debtor can be built only after SaveParty, because it refers to
                            ' the party through PartyFID. Name2 and Name1 are split into first and
                            ' last name here.
                            tpDebitor = New TopalServerAPI.Debtor With {.PartyFID = tpNewParty.ID}
                            tpDebitor.Person.FirstName = strName2
                            tpDebitor.Person.LastName = strName1
                            tpDebitor.PayTermFID = tpPayTerm.ID
                            tpDebitor.FreeCode = "SIEMI"
                            tpDebitor.InvokeUpdate()

                            ' The pay method uses fixed type and role IDs together with the
                            ' account resolved from strFibuNeu.
                            tpPaymethod = New TopalServerAPI.PayMethod With {.AccountFID = tpAccount.ID, .PayTypeFID = 6, .PersonRoleFID = 2}
                            tpDebitor.PayMethods.Add(tpPaymethod)

                            errCode = TpManager.SaveDebtor(tpDebitor)
                            If errCode Then
                                MsgBox("Fehler beim Erstellen des Debitors. " & TpManager.GetErrorMessage(errCode), MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton1, "SIEMI")
                                RichTextBox1.Text = RichTextBox1.Text & "Fehler beim Erstellen des Debitors. " & TpManager.GetErrorMessage(errCode) & vbLf
                                isOK = False
                            End If
                            ' The success text ends without a line break; "..OK" and the line feed
                            ' are added once the database update succeeds.
                            If isOK Then
                                RichTextBox1.Text = RichTextBox1.Text & ".." & "Debitor " & strProjektenummer & " in Topal eröffnet "
                            Else
                                RichTextBox1.Text = RichTextBox1.Text & ".." & "Debitor " & strProjektenummer & " konnte in Topal nicht eröffnet werden! "
                            End If

                            '   In SiemiSQl die Debitor-Nummer und Fibunummer eintragen
                            If isOK Then
                                ' Stores the debtor number in PersonenKonto and the given account
                                ' in FibuKonto, stamped with the current user and today's date. It
                                ' runs on mConnection2 while the reader is still open on
                                ' mConnection.
                                strSQl = "UPDATE mProjekte Set PersonenKonto = @PersonenKonto, FibuKonto = @FibuKonto, UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where ProjekteId = @ProjekteId"
                                Try
                                    myUpdateCommand.Connection = mConnection2
                                    myUpdateCommand.CommandText = strSQl
                                    ' Clearing the parameters ensures that running this block
                                    ' again for another row does not add duplicate parameters.
                                    myUpdateCommand.Parameters.Clear()
                                    myUpdateCommand.Parameters.AddWithValue("@PersonenKonto", debiNr)
                                    myUpdateCommand.Parameters.AddWithValue("@FibuKonto", strFibuNeu)
                                    myUpdateCommand.Parameters.AddWithValue("@UpdatedBy", gUserId)
                                    ' The string is parsed back with the same current culture that
                                    ' produced it, so the date round-trips.
                                    myUpdateCommand.Parameters.AddWithValue("@UpdatedDate", CDate(strHeute))
                                    myUpdateCommand.Parameters.AddWithValue("@ProjekteId", intProjekteId)
                                    myUpdateCommand.ExecuteNonQuery()
                                    myUpdateCommand.Dispose()
                                    RichTextBox1.Text = RichTextBox1.Text & "..OK" & vbLf
                                Catch ex As SqlException
                                    ' At this point the party and debtor already exist in Topal.
                                    ' Only isOK changes, so the function returns -1 even though
                                    ' Topal holds the new debtor.
                                    MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                                    isOK = False
                                End Try
                            End If
                        End If

                    End If

                End While
                End Using
                ' The reader is already closed by its Using block, so the command and both
                ' connections can be released.
                myCommand.Dispose()
                mConnection2.Close()
                mConnection.Close()
                End Using
                End Using

            Catch ex As SqlException
                ' Covers SQL errors from opening the connections, reading the project and the code
                ' in between. Other exceptions propagate to the caller.
                RichTextBox1.Text = RichTextBox1.Text & "Fehler beim Erstellen des Debitors " & strProjektenummer & "!" & vbLf & vbLf
                isOK = False
            End Try
        End If

        ' Returns -1 after any failure. debiNr stays 0 only when loading the parties failed, which
        ' is caught here as well; otherwise the new debtor number is returned.
        If Not isOK Or debiNr < 1 Then
            TopalDebitorErstellen = -1
        Else
            TopalDebitorErstellen = debiNr
        End If

    End Function

End Class
