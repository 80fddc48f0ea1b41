' Copies a project's customer address and personal account (PK) from the SQL Server tables into
' the accounting system reached through SesamFibuSDK, and also holds smaller SQL helpers for
' invoices, function names, an address data adapter and text formatting. PKerstellen drives the
' main path. It logs in to the accounting client and reads the project row with its address and
' language. When no address number or PK number is stored yet, it allocates one and writes it back
' through SchreibenAdressenIdSage or SchreibenPKIdsesam, then inserts or updates the address and
' the PK through the SDK. The lookup and update helpers each open their own SqlConnection from
' myConnectionString, close it before returning and show a SqlException in a message box rather
' than rethrowing. The shared values gFirma, gUserId and gMandantBuchhaltung scope queries to the
' company, stamp updates with the user and name the accounting client.
Imports System.Reflection
Imports System.Runtime.InteropServices

Imports System.Data.SqlClient

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Module ModuleTools

    ''' <summary>
    ''' Returns True only when the login and every SDK write that was attempted succeeded. When
    ''' intProjekteId is 0 or negative, nothing is read or written after the login, and the result
    ''' is True if the login worked. strFibuKontoDebi is the fallback ledger account, used when the
    ''' project has none or a value shorter than two characters. strPW is passed to the SDK login.
    ''' </summary>
    Public Function PKerstellen(intProjekteId As Integer, strFibuKontoDebi As String, strPW As String) As Boolean
        Dim sesam As SesamFibuSDK.OMandant = New SesamFibuSDK.OMandant
        Dim sesamadr As SesamFibuSDK.OAdres
        Dim sesampk As SesamFibuSDK.OPkSet
        Dim intPerKontoSage As Integer
        Dim intAdrNr As Integer
        Dim intAdrNummerBai As Integer
        Dim strOKString As String
        Dim strName1 As String
        Dim strSuchSchluessel As String
        Dim strOKAnrede As String
        Dim strOKBriefAnrede As String
        Dim strOKKurz As String
        Dim strOKLand As String
        Dim strOKPLZ As String
        Dim strOKOrt As String
        Dim strOKStrasse As String
        Dim strOKTel1 As String
        Dim strOKTel2 As String
        Dim strOKTel3 As String
        Dim strOKTel4 As String
        Dim strOKZusatz1 As String
        Dim strOKzusatz2 As String
        Dim strOKHomepage As String
        Dim strOKEmail As String
        Dim intFirst As Integer
        Dim strSQL As String
        Dim blnOK As Boolean
        Dim strOKSprache As String

        Dim strPkIndex As String

        intFirst = 0
        Dim sqlConnTemp As New SqlConnection
        blnOK = True

        Dim Anrede As String
        Dim HomePage As String
        Dim Email1 As String

        Dim BriefAnrede As String
        Dim SuchSchluessel As String
        Dim AdressCode As String ' Max 9 Zeichen !!!
        Dim Name2 As String
        Dim Land As String
        Dim PLZ As String
        Dim Ort As String
        Dim Strasse As String
        Dim Telefon1 As String
        Dim Telefon2 As String
        Dim Telefon3 As String
        Dim Telefon4 As String
        Dim Zusatz1 As String
        Dim Zusatz2 As String
        Dim Sprache As String ' 1 Zeichen Sprache in GROSSBUCHSTABEN

        Dim strProKto As String

        Try
            ' A return value of 0 means the login worked. The global gMandantBuchhaltung is then
            ' replaced with the path the SDK reports, so later code sees the resolved client path
            ' rather than the value passed in.
            If sesam.Login(2, gMandantBuchhaltung, strPW) = 0 Then
                gMandantBuchhaltung = sesam.Pfad
                blnOK = True
            Else
                MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                blnOK = False
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
            blnOK = False
        End Try

        If blnOK Then
            ' All collected values start blank so that a missing project row or a NULL column
            ' leaves an empty string rather than Nothing. This matters because later code calls
            ' Trim and Mid on these strings.
            With sqlConnTemp
                strOKString = ""
                strName1 = ""
                strPkIndex = ""
                strProKto = ""
                strOKAnrede = ""
                strOKBriefAnrede = ""
                strOKKurz = ""
                strOKStrasse = ""
                strOKTel1 = ""
                strOKTel2 = ""
                strOKTel3 = ""
                strOKTel4 = ""
                strOKEmail = ""
                strOKLand = ""
                strOKPLZ = ""
                strOKOrt = ""
                strOKSprache = ""
                strOKZusatz1 = ""
                strOKzusatz2 = ""
                strOKHomepage = ""

                ' One SqlCommand is reused for up to three queries. Its parameter collection is
                ' never cleared, so each later query adds a differently named FirmaId parameter
                ' (@FirmaId2, @FirmaId3) rather than reusing @FirmaId.
                Dim cmdTemp As New SqlCommand
                .ConnectionString = myConnectionString
                .Open()

                Try
                    ' Column positions in the reader below follow the order of this SELECT list.
                    ' Changing the list means renumbering every IsDBNull and Get call.
                    If intProjekteId > 0 Then
                        strSQL = "Select mAdressen.FAdressenId, mAdressen.Suchschluessel, "
                        strSQL += " mAdressen.Anrede, mAdressen.Briefanrede1, mAdressen.Name, mAdressen.Vorname, "
                        strSQL += " mAdressen.Land, mAdressen.PLZ, mAdressen.Ort, mAdressen.Strasse, "
                        strSQL += " mAdressen.Tel1, mAdressen.Tel2, mAdressen.Tel3, mAdressen.Tel4, mAdressen.Zusatz1, mAdressen.Zusatz2, "
                        strSQL += " mAdressen.Homepage, mAdressen.Email1, "
                        strSQL += " mSprache.SpracheName, mProjekte.PersonenKonto, mProjekte.FibuKonto, "
                        strSQL += " mAdressen.AdressenId, mProjekte.ProjekteId, mProjekte.ProjekteCode "
                        strSQL += " from mProjekte"
                        strSQL += " INNER JOIN mAdressen on mAdressen.AdressenId = mProjekte.AdressenId "
                        strSQL += " INNER JOIN mSprache on mAdressen.SpracheId = mSprache.SpracheId "
                        strSQL += " where mProjekte.ProjekteId = @ProjekteId "
                        strSQL += " AND mProjekte.FirmaId = @FirmaId "
                        cmdTemp.Connection = sqlConnTemp
                        cmdTemp.CommandText = strSQL
                        cmdTemp.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        cmdTemp.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                        Dim rsTemp As SqlDataReader
                        rsTemp = cmdTemp.ExecuteReader
                        ' The filter on ProjekteId and FirmaId is expected to return one row. If
                        ' several rows came back, the values of the last row would win.
                        Do While rsTemp.Read()
                            ' Column 0 is the address number already stored in the accounting
                            ' system (FAdressenId, held as text). Blank or "0" is treated below as
                            ' "not yet created".
                            If Not rsTemp.IsDBNull(0) Then
                                strOKString = rsTemp.GetString(0)
                            Else
                                strOKString = ""
                            End If
                            If Not rsTemp.IsDBNull(1) Then
                                strName1 = rsTemp.GetString(1)
                            End If
                            If Not rsTemp.IsDBNull(2) Then
                                strOKAnrede = rsTemp.GetString(2)
                            End If
                            If Not rsTemp.IsDBNull(3) Then
                                strOKBriefAnrede = rsTemp.GetString(3)
                            End If
                            ' The company name sent to the SDK is built from Name and, if it is
                            ' not blank, Vorname joined by a single space. For example, Name
                            ' "Beispiel" and Vorname "Bau" give "Beispiel Bau".
                            If Not rsTemp.IsDBNull(4) Then
                                strOKKurz = rsTemp.GetString(4)
                            Else
                                strOKKurz = ""
                            End If
                            If Not rsTemp.IsDBNull(5) Then
                                If rsTemp.GetString(5).Trim.Length > 0 Then
                                    strOKKurz = strOKKurz + " " + rsTemp.GetString(5)
                                End If
                            End If
                            If Not rsTemp.IsDBNull(6) Then
                                strOKLand = rsTemp.GetString(6)
                            End If
                            If Not rsTemp.IsDBNull(7) Then
                                strOKPLZ = rsTemp.GetString(7)
                            End If
                            If Not rsTemp.IsDBNull(8) Then
                                strOKOrt = rsTemp.GetString(8)
                            End If
                            If Not rsTemp.IsDBNull(9) Then
                                strOKStrasse = rsTemp.GetString(9)
                            End If
                            If Not rsTemp.IsDBNull(10) Then
                                strOKTel1 = rsTemp.GetString(10)
                            End If
                            If Not rsTemp.IsDBNull(11) Then
                                strOKTel2 = rsTemp.GetString(11)
                            End If
                            If Not rsTemp.IsDBNull(12) Then
                                strOKTel3 = rsTemp.GetString(12)
                            End If
                            If Not rsTemp.IsDBNull(13) Then
                                strOKTel4 = rsTemp.GetString(13)
                            End If
                            If Not rsTemp.IsDBNull(14) Then
                                strOKZusatz1 = rsTemp.GetString(14)
                            End If
                            If Not rsTemp.IsDBNull(15) Then
                                strOKzusatz2 = rsTemp.GetString(15)
                            End If
                            If Not rsTemp.IsDBNull(16) Then
                                strOKHomepage = rsTemp.GetString(16)
                            End If
                            If Not rsTemp.IsDBNull(17) Then
                                strOKEmail = rsTemp.GetString(17)
                            End If
                            ' The SDK expects a one-letter language code in upper case, so only
                            ' the first letter of the language name is kept. For example,
                            ' "deutsch" becomes "D".
                            If Not rsTemp.IsDBNull(18) Then
                                strOKSprache = Mid(rsTemp.GetString(18).ToUpper, 1, 1)
                            End If
                            ' A NULL PersonenKonto leaves 0, which later triggers allocation of a
                            ' new PK number.
                            If Not rsTemp.IsDBNull(19) Then
                                intPerKontoSage = rsTemp.GetInt32(19)
                            Else
                                intPerKontoSage = 0
                            End If
                            ' A NULL FibuKonto falls back to the caller's default account.
                            ' Non-NULL values are converted from int to text because the SDK's
                            ' SetKontoNr takes a string.
                            If Not rsTemp.IsDBNull(20) Then
                                strProKto = CStr(rsTemp.GetInt32(20))
                            Else
                                strProKto = strFibuKontoDebi
                            End If
                            ' This is the internal AdressenId of the row in mAdressen. It is used
                            ' as the key when the new accounting address number is written back.
                            If Not rsTemp.IsDBNull(21) Then
                                intAdrNummerBai = rsTemp.GetInt32(21)
                            Else
                                intAdrNummerBai = 0
                            End If
                            ' intProjekteId is a ByVal parameter, so overwriting it here does not
                            ' affect the caller. It keeps the id for the later project update.
                            If Not rsTemp.IsDBNull(22) Then
                                intProjekteId = rsTemp.GetInt32(22)
                            Else
                                intProjekteId = 0
                            End If
                            ' Column 23 is ProjekteCode. It later becomes the PK's Bezeichnung.
                            If Not rsTemp.IsDBNull(23) Then
                                strPkIndex = rsTemp.GetString(23)
                            End If
                        Loop
                        ' The reader must be closed before cmdTemp runs another query on the same
                        ' connection, because a connection without multiple active result sets
                        ' allows only one open reader.
                        cmdTemp.Dispose()
                        rsTemp.Close()

                        Try
                            ' Both an empty value and the text "0" mean that no address exists yet
                            ' in the accounting system.
                            If strOKString.Trim = "" Or strOKString.Trim = "0" Then
                                intAdrNr = 0
                            Else
                                intAdrNr = CInt(strOKString)
                            End If
                        Catch ex As NotFiniteNumberException
                            intAdrNr = 0
                        End Try
                        ' Suchschlüssel 

                        strSuchSchluessel = Mid(strName1, 1, 9)
                        ' A blank country defaults to "CH" before it is cut to three characters
                        ' for the SDK.
                        If strOKLand.Trim.Length = 0 Then
                            strOKLand = "CH"
                        End If


                        ' A new address number is allocated as one more than the highest
                        ' FAdressenId of the company. For example, a top value of "10457" gives
                        ' 10458. If the top row holds NULL or an empty string, the base is
                        ' "10000", which gives 10001. The ORDER BY sorts FAdressenId as stored,
                        ' and the loop reads only the first row.
                        If intAdrNr = 0 Then
                            ' Adressnummer erzeugen
                            strSQL = "Select AdressenId, FAdressenId from mAdressen "
                            strSQL += " where FirmaId = @FirmaId2 "
                            strSQL += " order by FAdressenId DESC "
                            cmdTemp.Connection = sqlConnTemp
                            cmdTemp.CommandText = strSQL
                            ' @FirmaId2 is used because @FirmaId is still in the command's
                            ' parameter collection from the first query.
                            cmdTemp.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            Dim rsTemp3 As SqlDataReader
                            rsTemp3 = cmdTemp.ExecuteReader
                            Do While rsTemp3.Read()
                                If Not rsTemp3.IsDBNull(1) Then
                                    strOKString = rsTemp3.GetString(1)
                                    If strOKString <> "" Then Exit Do
                                    strOKString = "10000"
                                    Exit Do
                                Else
                                    ' 1. Passant
                                    strOKString = "10000"
                                    Exit Do
                                End If
                            Loop
                            cmdTemp.Dispose()
                            rsTemp3.Close()
                            Try
                                ' A positive number is stored on the mAdressen row (keyed by
                                ' AdressenId) right away. The next call then finds it in column 0
                                ' and updates the address instead of creating a new one.
                                intAdrNr = CInt(strOKString) + 1
                            Catch ex As NotFiniteNumberException
                                intAdrNr = 0
                            End Try

                            ' Adressnummer auswählen, speichern bei Auftrag oder obenstehende Abfrage ändern

                            If intAdrNr > 0 Then
                                ' Adresse updaten
                                SchreibenAdressenIdSage(intAdrNummerBai, CStr(intAdrNr))
                            End If
                        End If

                        ' Persönliches Konto und Fibukonto von Teamarbeit übernehmen!
                        ' Falls blank, Default Konto schreiben.

                        If strProKto.Trim.Length < 2 Then
                            ' A value with fewer than two characters after trimming, such as "" or
                            ' "0", is not used as an account. The caller's default debtor account
                            ' is used instead.
                            strProKto = strFibuKontoDebi
                        End If

                        ' Persönliches Konto falls noch nicht erstellt
                        If intPerKontoSage = 0 Then
                            ' When the project has no PK yet, the new PK number is one more than
                            ' the highest PersonenKonto in the company's projects. For example,
                            ' 20045 gives 20046. SQL Server sorts NULLs last in a descending
                            ' order, so the first row is NULL only when no project has a PK. In
                            ' that case the number stays 0 and nothing is written back.
                            strSQL = "Select ProjekteId, PersonenKonto from mProjekte "
                            strSQL += " where FirmaId = @FirmaId3 "
                            strSQL += " order by PersonenKonto DESC "
                            cmdTemp.Connection = sqlConnTemp
                            cmdTemp.CommandText = strSQL
                            ' @FirmaId3 is used because both earlier FirmaId parameters are still
                            ' attached to the command.
                            cmdTemp.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            Dim rsTemp3 As SqlDataReader
                            rsTemp3 = cmdTemp.ExecuteReader
                            Do While rsTemp3.Read()
                                If Not rsTemp3.IsDBNull(1) Then
                                    intPerKontoSage = rsTemp3.GetInt32(1) + 1
                                    Exit Do
                                Else
                                    intPerKontoSage = 0
                                    Exit Do
                                End If
                            Loop
                            cmdTemp.Dispose()
                            rsTemp3.Close()
                            ' The project row receives the new PK number together with
                            ' strFibuKontoDebi as its FibuKonto. The locally chosen strProKto is
                            ' not what gets stored here.
                            If intPerKontoSage > 0 Then
                                ' Projektdefinition updaten
                                SchreibenPKIdsesam(intProjekteId, intPerKontoSage, strFibuKontoDebi)
                            End If
                        End If

                        '   Adresse erstellen

                        Anrede = strOKAnrede
                        ' The SDK fields have length limits, so several values are cut with Mid.
                        ' AdressCode keeps 9 characters, SortID 13, Land 3, PLZ 7 and Ort 25. Mid
                        ' returns the whole string when it is shorter than the limit.
                        BriefAnrede = strOKBriefAnrede
                        AdressCode = strSuchSchluessel
                        Email1 = strOKEmail
                        Name2 = strOKKurz
                        HomePage = strOKHomepage
                        SuchSchluessel = Mid(strName1, 1, 13)
                        Land = Mid(strOKLand, 1, 3)
                        PLZ = Mid(strOKPLZ, 1, 7)
                        Ort = Mid(strOKOrt, 1, 25)
                        Sprache = strOKSprache
                        Strasse = strOKStrasse
                        Telefon1 = strOKTel1
                        Telefon2 = strOKTel2
                        Telefon3 = strOKTel3
                        Telefon4 = strOKTel4
                        Zusatz1 = strOKZusatz1
                        Zusatz2 = strOKzusatz2

                        ' Nun Schreiben
                        sesamadr = sesam.NeuAdresse()
                        ' Lesen returns 0 when the address number already exists. Any other value
                        ' leads to an insert with all fields filled, while 0 leads to an update of
                        ' the same fields on the loaded record.
                        If sesamadr.Lesen(CStr(intAdrNr)) <> 0 Then

                            ' Adresse nicht vorhanden, erstellen
                            sesamadr.ID = CStr(intAdrNr)            ' Identifikationsnummer (auto)
                            ' The ID is set explicitly to the number allocated or read above. This
                            ' number links the accounting address to the FAdressenId stored in
                            ' mAdressen.
                            sesamadr.Anrede = Anrede                ' Anrede
                            sesamadr.Briefanrede = BriefAnrede      ' Briefanrede
                            sesamadr.Code = AdressCode              ' Alternative ID
                            sesamadr.EMail = Email1                 ' eMail Adresse
                            sesamadr.Firma = Name2                  ' Firmabezeichnung, Kunde, Artikel oder Projektbezeichnung
                            sesamadr.Homepage = HomePage            ' WWW
                            sesamadr.SortID = SuchSchluessel        ' Suchbegriff (Sortierkriterium)
                            sesamadr.Land = Land                    ' Land der Adresse
                            sesamadr.PLZ = PLZ                      ' Postleitzahl
                            sesamadr.Ort = Ort                      ' Ort
                            sesamadr.Sprache = Sprache              ' Sprachencode (D=Deutsch, E=Englisch, F=Französisch, I=Italienisch)
                            sesamadr.Strasse = Strasse              ' Strasse
                            sesamadr.Telefon1 = Telefon1            ' Telefon (Büro)
                            sesamadr.Telefon2 = Telefon2            ' Telefon (Privat)
                            sesamadr.Telefon3 = Telefon3            ' Telefax (Büro)
                            sesamadr.Telefon4 = Telefon4            ' Telefax (Privat)
                            sesamadr.Zusatz1 = Zusatz1              ' Zusatzfeld
                            sesamadr.Zusatz2 = Zusatz2              ' Zusatzfeld

                            ' Einfügen is called through late binding on Object, which needs
                            ' Option Strict Off for this file. A non-zero result is reported and
                            ' stops the PK step.
                            If CObj(sesamadr).Einfügen <> 0 Then
                                MsgBox("Adresse " & strName1 & " konnte in Infoniqa ONE 50 nicht erstellt werden!", MsgBoxStyle.Critical, "SIEMI")
                                sesamadr = Nothing
                                blnOK = False
                            End If
                        Else
                            ' Adresse aktualisieren
                            sesamadr.ID = CStr(intAdrNr)            ' Identifikationsnummer (auto)

                            sesamadr.Anrede = Anrede                ' Anrede
                            sesamadr.Briefanrede = BriefAnrede      ' Briefanrede
                            sesamadr.Code = AdressCode              ' Alternative ID
                            sesamadr.EMail = Email1                 ' eMail Adresse
                            sesamadr.Firma = Name2                  ' Firmabezeichnung, Kunde, Artikel oder Projektbezeichnung
                            sesamadr.Homepage = HomePage            ' WWW
                            sesamadr.SortID = SuchSchluessel        ' Suchbegriff (Sortierkriterium)
                            sesamadr.Land = Land                    ' Land der Adresse
                            sesamadr.PLZ = PLZ                      ' Postleitzahl
                            sesamadr.Ort = Ort                      ' Ort
                            sesamadr.Sprache = Sprache              ' Sprachencode (D=Deutsch, E=Englisch, F=Französisch, I=Italienisch)
                            sesamadr.Strasse = Strasse              ' Strasse
                            sesamadr.Telefon1 = Telefon1            ' Telefon (Büro)
                            sesamadr.Telefon2 = Telefon2            ' Telefon (Privat)
                            sesamadr.Telefon3 = Telefon3            ' Telefax (Büro)
                            sesamadr.Telefon4 = Telefon4            ' Telefax (Privat)
                            sesamadr.Zusatz1 = Zusatz1              ' Zusatzfeld
                            sesamadr.Zusatz2 = Zusatz2              ' Zusatzfeld

                            ' Schreiben saves the changes to the address that Lesen loaded. A
                            ' non-zero result sets blnOK to False, so the PK is not touched.
                            If sesamadr.Schreiben <> 0 Then
                                MsgBox("Adresse " & strName1 & " konnte in Infoniqa ONE 50 nicht mutiert werden!", MsgBoxStyle.Critical, "SIEMI")
                                sesamadr = Nothing
                                blnOK = False
                            End If
                        End If
                        ' The PK is handled only after the address exists in the accounting
                        ' system, because SetAdressID below links the PK to that address number.
                        If blnOK Then
                            ' Persönliches Konto erstellen
                            intFirst = 1
                            ' intFirst marks whether the PK must be inserted (1) or already exists
                            ' (0). Lesen returning 0 for the PK number means an existing record
                            ' was loaded and will be updated.
                            sesampk = sesam.NeuPK
                            ' Persönliches Konto lesen, falls vorhanden
                            If sesampk.Lesen(intPerKontoSage) = 0 Then
                                ' PK vorhanden, update
                                intFirst = 0
                            End If

                            ' PK schreiben (Firma, Beschreibung, ProjektId)
                            If sesampk.SetAdressID(CStr(intAdrNr)) <> 0 Then
                                ' SetAdressID and SetKontoNr attach the address and the ledger
                                ' account to the PK. Either failing sets blnOK to False, which
                                ' skips both the insert and the update branch.
                                MsgBox("Adresse kann keinem PK zugewiesen werden!", MsgBoxStyle.Critical, "SIEMI")
                                sesampk = Nothing
                                blnOK = False
                            End If
                            If sesampk.SetKontoNr(strProKto) <> 0 Then
                                MsgBox("Fibukonto kann keinem PK zugewiesen werden!", MsgBoxStyle.Critical, "SIEMI")
                                sesampk = Nothing
                                blnOK = False
                            End If
                            ' A new PK gets its number, the project code as Bezeichnung, today's
                            ' date as the status date and zeros or blanks for the bank, budget,
                            ' turnover, credit and payment fields.
                            If blnOK And intFirst = 1 Then
                                sesampk.PkNr = intPerKontoSage          ' PK-Nummer
                                sesampk.BankId = ""                     ' BIC
                                sesampk.BankKto = ""                    ' Kontonummer
                                sesampk.BankNr = ""                     ' Bankleitzahl
                                sesampk.BereinigtPer = Date.Now         ' Status per Datum
                                sesampk.Bezeichnung = strPkIndex        ' Bezeichnung
                                sesampk.Code = Mid(strPkIndex, 1, 9)    ' Alternative Identifikationsnummer
                                sesampk.Budget = 0                      ' Budget
                                sesampk.Code = ""                       ' Alternative ID
                                sesampk.DruckInfo = 0                   ' Druckinformation
                                ' Adresse SetAdressID / Suchschlüssel
                                sesampk.EgIdent = ""                    ' eg Ident
                                sesampk.GKontoNr = ""                   ' Gegenkonto
                                sesampk.KontaktPerson = ""              ' Kontaktperson
                                sesampk.KontaktTelefon = ""             ' Kontakttelefon
                                sesampk.Kreditlimite = 0                ' Kreditlimite
                                sesampk.KundenNr = ""                   ' Kundennummer
                                sesampk.Mahnlock = 0                    ' Mahnsperre
                                sesampk.PkIndex = ""                    ' Index
                                sesampk.Umsatz = 0                      ' Umsatz
                                sesampk.Umsatz1 = 0                     ' Umsatz Gl
                                sesampk.Umsatz2 = 0                     ' Umsatz Jahr
                                sesampk.Vortrag = 0                     ' Vortrag
                                sesampk.VortragFW = 0                   ' Vortrag FW
                                ' Firma is select from kontonummer!
                                sesampk.Zahlungsart = 0                 ' Zahlungsart
                                sesampk.Zahlungsbedingung = ""          ' Zahlungsbedingung
                                ' The insert goes through late binding, as the address insert
                                ' does. A non-zero return code is shown to the user and makes the
                                ' function return False.
                                If CObj(sesampk).Einfügen <> 0 Then
                                    MsgBox("PK " & strName1 & " konnte in Infoniqa ONE 50 nicht erstellt werden!", MsgBoxStyle.Critical, "SIEMI")
                                    sesampk = Nothing
                                    blnOK = False
                                End If
                            Else
                                ' PK updaten / Kreditor zuweisen optional
                                sesampk.PkNr = intPerKontoSage          ' PK-Nummer
                                ' For an existing PK only the number, the status date, Bezeichnung
                                ' and Code are refreshed. Bank, turnover and payment data already
                                ' held in the accounting system are left as they are.
                                sesampk.BereinigtPer = Date.Now         ' Status per Datum
                                sesampk.Bezeichnung = strPkIndex        ' Bezeichnung
                                sesampk.Code = Mid(strPkIndex, 1, 9)    ' Alternative Identifikationsnummer
                                If sesampk.Schreiben <> 0 Then
                                    MsgBox("PK " & strName1 & " konnte in Infoniqa ONE 50 nicht mutiert werden!", MsgBoxStyle.Critical, "SIEMI")
                                    sesampk = Nothing
                                    blnOK = False
                                End If
                            End If
                        End If
                    End If
                Catch ex As NotImplementedException
                    ' Only NotImplementedException is caught here, so other exceptions from the
                    ' SQL or SDK calls reach the caller with the connection still open.
                    MsgBox("Fehler beim Erstellen des PKs " + ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    blnOK = False
                End Try
                ' The connection is closed in the normal path once all queries and SDK writes are
                ' done.
                .Close()
            End With
        End If
        ' The result reflects the login and the address and PK writes. The return values of
        ' SchreibenAdressenIdSage and SchreibenPKIdsesam are not part of it.
        PKerstellen = blnOK
    End Function

    ''' <summary>
    ''' Stores the accounting address number strAdrSesamId in mAdressen.FAdressenId for the row
    ''' intAdrId and stamps it with the current user and time. Returns False only when the UPDATE
    ''' raises a SqlException, which is also shown in a message box. An id that matches no row still
    ''' returns True.
    ''' </summary>
    Public Function SchreibenAdressenIdSage(intAdrId As Integer, strAdrSesamId As String) As Boolean
        ' Update Sesam Adressen Id

        Dim sqlConnTemp As New SqlConnection
        Dim cmdUA As New SqlCommand
        Dim strUpdate As String
        Dim strDat As String
        Dim blnOK As Boolean

        ' Date.Now is held as text and converted back to a date value when the DateTime parameter
        ' is sent to the server.
        strDat = Date.Now
        blnOK = True

        With sqlConnTemp
            .ConnectionString = myConnectionString
            .Open()

            ' Update Adresse
            strUpdate = "UPDATE mAdressen Set FAdressenId = @FAdressenId, " &
            " UpdatedBy = @Updatedby, " &
            "UpdatedDate = @UpdatedDate " &
            " Where AdressenId = @AdressenId "
            Try
                cmdUA.Connection = sqlConnTemp
                cmdUA.CommandText = strUpdate
                ' FAdressenId is sent as VarChar with size 13, so any text longer than 13
                ' characters is cut by the parameter.
                cmdUA.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = strAdrSesamId
                cmdUA.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                cmdUA.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDat
                cmdUA.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                ' The number of affected rows is not checked, so an update that matches no row
                ' still counts as success.
                cmdUA.ExecuteNonQuery()
                cmdUA.Dispose()
            Catch ex As SqlException
                MsgBox("Fehler beim Schreiben der Infoniqa ONE 50 AdressenId in der Adresse! " + ex.Message, MsgBoxStyle.Critical, "SIEMI")
                blnOK = False
            End Try

            ' Dispose is called a second time in the normal path and once in the error path, so
            ' the command is always released before the connection closes.
            cmdUA.Dispose()
            .Close()
        End With
        SchreibenAdressenIdSage = blnOK
    End Function

    ''' <summary>
    ''' Writes the PK number and the ledger account into the mProjekte row intProId, with user and
    ''' time stamps. Returns False only on a SqlException, which is shown to the user.
    ''' </summary>
    Public Function SchreibenPKIdsesam(intProId As Integer, intPKId As Integer, strFibuKontoDebi As String) As Boolean
        ' Update PK und Fibukonto in der Projektdefinition
        Dim sqlConnTemp As New SqlConnection
        Dim cmdUA As New SqlCommand
        Dim strUpdate As String
        Dim strDat As String
        Dim blnOK As Boolean
        Dim intFibuKto As Integer

        strDat = Date.Now
        blnOK = True
        Try
            ' FibuKonto is an int column, so the account text is converted with CInt before the
            ' update.
            intFibuKto = CInt(strFibuKontoDebi)
        Catch ex As NotFiniteNumberException
            intFibuKto = 1100
        End Try

        With sqlConnTemp
            .ConnectionString = myConnectionString
            .Open()

            ' Update 
            strUpdate = "UPDATE mProjekte Set PersonenKonto = @PersonenKonto , FibuKonto = @FibuKonto, " &
            " UpdatedBy = @Updatedby, " &
            " UpdatedDate = @UpdatedDate " &
            " Where ProjekteId = @ProjekteId "
            Try
                cmdUA.Connection = sqlConnTemp
                cmdUA.CommandText = strUpdate
                ' Both account values are sent as Int. An existing PK number in the row is
                ' overwritten without a check.
                cmdUA.Parameters.Add("@PersonenKonto", SqlDbType.Int, 4, "PersonenKonto").Value = intPKId
                cmdUA.Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = intFibuKto
                cmdUA.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                cmdUA.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDat
                cmdUA.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                cmdUA.ExecuteNonQuery()
                cmdUA.Dispose()
            Catch ex As SqlException
                MsgBox("Fehler beim Schreiben des PKs in die Projektdefinition! " + ex.Message, MsgBoxStyle.Critical, "SIEMI")
                blnOK = False
            End Try
            ' The command is disposed and the connection closed on both the success and the
            ' SqlException paths.
            cmdUA.Dispose()
            .Close()
        End With
        SchreibenPKIdsesam = blnOK
    End Function

    ''' <summary>
    ''' Returns one amount of the invoice intFakNr, limited to FakturenArt 1 or 2. Passing exactly
    ''' "FW" gives FakturenBetragFW, and any other text gives FakturenBetrag.
    ''' </summary>
    Public Function LesenBetragFaktura(intFakNr As Integer, strFW As String) As Double
        Dim strSQL As String
        Dim dblBetrag As Double
        Dim dblBetragFW As Double


        dblBetrag = 0.0
        dblBetragFW = 0.0

        ' For a non-positive number no query runs and 0 is returned. The same 0 comes back when no
        ' row matches, when the chosen column is NULL or after a SqlException.
        If intFakNr > 0 Then
            Dim sqlConnTemp As New SqlConnection
            Dim cmdTemp As New SqlCommand
            strSQL = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenBetrag, mRechnung.FakturenBetragFW "
            strSQL += " FROM mRechnung Where "
            strSQL += " mRechnung.FakturenNummer = @FakturenNummer "
            strSQL += " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"
            With sqlConnTemp
                .ConnectionString = myConnectionString
                .Open()
                Try

                    cmdTemp.Connection = sqlConnTemp
                    cmdTemp.CommandText = strSQL
                    cmdTemp.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                    Dim rsTemp As SqlDataReader
                    rsTemp = cmdTemp.ExecuteReader

                    ' The loop stops at the first row whose chosen column is not NULL. Rows where
                    ' it is NULL are skipped, so a later duplicate invoice row can still supply
                    ' the amount.
                    Do While rsTemp.Read()
                        If strFW = "FW" Then
                            If Not rsTemp.IsDBNull(2) Then
                                dblBetragFW = rsTemp.GetDouble(2)
                                Exit Do
                            End If
                        Else
                            If Not rsTemp.IsDBNull(1) Then
                                dblBetrag = rsTemp.GetDouble(1)
                                Exit Do
                            End If
                        End If
                    Loop
                    rsTemp.Close()
                Catch myerror As SqlException
                    MsgBox(myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                cmdTemp.Dispose()
                .Close()
            End With
        End If

        Dim dblErg As Double
        ' Only the variable that matches strFW was filled above. The other one stays 0.0.
        If strFW = "FW" Then
            dblErg = dblBetragFW
        Else
            dblErg = dblBetrag
        End If
        LesenBetragFaktura = dblErg
    End Function

    ''' <summary>
    ''' Returns True when at least one mRechnung row of type 1 or 2 exists for the number. A
    ''' non-positive number or a SqlException gives False.
    ''' </summary>
    Public Function LesenFakturaVorhanden(intFakNr As Integer) As Boolean
        ' Check if Faktura Number exists in table mRechnung

        Dim strSQL As String
        Dim blnVorhanden As Boolean
        blnVorhanden = False

        If intFakNr > 0 Then
            Dim sqlConnTemp As New SqlConnection
            Dim cmdTemp As New SqlCommand
            strSQL = "SELECT mRechnung.FakturenNummer "
            strSQL += " FROM mRechnung Where "
            strSQL += " mRechnung.FakturenNummer = @FakturenNummer "
            strSQL += " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"
            With sqlConnTemp
                .ConnectionString = myConnectionString
                .Open()
                Try

                    cmdTemp.Connection = sqlConnTemp
                    cmdTemp.CommandText = strSQL
                    cmdTemp.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                    Dim rsTemp As SqlDataReader
                    rsTemp = cmdTemp.ExecuteReader
                    ' HasRows answers the question without reading any row.
                    If rsTemp.HasRows Then
                        blnVorhanden = True
                    End If
                    rsTemp.Close()
                Catch myerror As SqlException
                    MsgBox(myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                cmdTemp.Dispose()
                .Close()
            End With
        End If

        LesenFakturaVorhanden = blnVorhanden
    End Function
    ''' <summary>
    ''' Sets the Windows default printer for the current user through the WScript.Network COM
    ''' object, created and called with late binding. An unknown printer name makes the COM call
    ''' raise an error, and it is not caught here.
    ''' </summary>
    Sub SetDefaultPrinter(ByVal PrinterName As String)
        Dim w As Object
        w = CreateObject("WScript.Network")
        w.SetDefaultPrinter(PrinterName)
    End Sub

    ''' <summary>
    ''' Looks up the FunktionenId for the function label strBez and checks that it belongs to the
    ''' window strFenster. Returns 0 when the label is empty or unknown. Returns 999999 after
    ''' warning the user when the label is already used by a different window.
    ''' </summary>
    Public Function FunktionenIdLesen(strBez As String, strFenster As String) As Integer
        Dim strSQL As String
        Dim intId As Integer
        Dim strFensterTemp As String
        intId = 0
        strFensterTemp = ""

        If strBez.Length > 0 Then
            Dim sqlConnTemp As New SqlConnection
            Dim cmdTemp As New SqlCommand
            strSQL = "SELECT FunktionenId, Fenster from mFunktionen where Bezeichnung = @Bezeichnung "


            With sqlConnTemp
                .ConnectionString = myConnectionString
                .Open()
                Try

                    cmdTemp.Connection = sqlConnTemp
                    cmdTemp.CommandText = strSQL
                    cmdTemp.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = strBez

                    Dim rsTemp As SqlDataReader
                    rsTemp = cmdTemp.ExecuteReader
                    ' If several rows share the label, the id and window of the last row are kept.
                    Do While rsTemp.Read()
                        intId = rsTemp.GetInt32(0)
                        strFensterTemp = rsTemp.GetString(1)
                    Loop
                    rsTemp.Close()
                Catch myerror As SqlException
                    MsgBox("Fehler beim Lesen der Funktion: " + myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try

                cmdTemp.Dispose()
                .Close()
            End With
            ' A blank stored window is not treated as a conflict. The id is then returned even
            ' when strFenster differs. The value 999999 tells callers that the label is taken.
            If strFenster <> strFensterTemp And strFensterTemp <> "" Then
                MsgBox("Bezeichnung für eine andere Funktion bereits vergeben!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                intId = 999999
            End If
        End If

        FunktionenIdLesen = intId
    End Function

    ''' <summary>
    ''' Does the reverse lookup of FunktionenIdLesen. Given a window and the stored Text, it returns
    ''' the matching Bezeichnung, or an empty string when strText is empty, nothing matches or a
    ''' SqlException occurs.
    ''' </summary>
    Public Function FunktionenBezLesen(strText As String, strFenster As String) As String
        Dim strSQL As String
        Dim strBez As String


        strBez = ""

        If strText.Length > 0 Then
            Dim sqlConnTemp As New SqlConnection
            Dim cmdTemp As New SqlCommand
            strSQL = "SELECT Bezeichnung from mFunktionen where Fenster = @Fenster "
            strSQL += " AND Text = @Text "

            With sqlConnTemp
                .ConnectionString = myConnectionString
                .Open()
                Try

                    cmdTemp.Connection = sqlConnTemp
                    cmdTemp.CommandText = strSQL
                    cmdTemp.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Fenster").Value = strFenster
                    ' Text is matched as VarChar of up to 3000 characters. Longer input is cut by
                    ' the parameter before the comparison.
                    cmdTemp.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = strText

                    Dim rsTemp As SqlDataReader
                    rsTemp = cmdTemp.ExecuteReader
                    ' When several functions in the window share the same text, the last label
                    ' read is returned.
                    Do While rsTemp.Read()
                        strBez = rsTemp.GetString(0)
                    Loop
                    rsTemp.Close()
                Catch myerror As SqlException
                    MsgBox("Fehler beim Lesen der Funktion: " + myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try
                cmdTemp.Dispose()
                .Close()
            End With
        End If

        FunktionenBezLesen = strBez
    End Function

    ''' <summary>
    ''' Builds a SqlDataAdapter over mAdressen on the caller's connection. The adapter does not open
    ''' or close the connection itself, but Fill and Update open and close it when it is passed in
    ''' closed. The SELECT also returns FirmaId, while the INSERT and UPDATE commands write only
    ''' AdressenID and Suchschluessel.
    ''' </summary>
    Public Function CreateSqlDataAdapterAdressen(ByVal connection As SqlClient.SqlConnection) As SqlClient.SqlDataAdapter
        CreateSqlDataAdapterAdressen = New SqlClient.SqlDataAdapter
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim p As SqlClient.SqlParameter = Nothing

        ' Set the MissingSchemaAction property to AddWithKey because Fill will not cause primary
        ' key & unique key information to be retrieved unless AddWithKey is specified.
        CreateSqlDataAdapterAdressen.MissingSchemaAction = MissingSchemaAction.AddWithKey

        ' Create the SelectCommand.
        cmd = New SqlClient.SqlCommand("SELECT AdressenID, Suchschluessel, FirmaId FROM mAdressen", connection)

        CreateSqlDataAdapterAdressen.SelectCommand = cmd

        ' Create the InsertCommand.
        cmd = New SqlClient.SqlCommand(
            "INSERT INTO mAdressen (AdressenID, Suchschluessel) " &
          "VALUES (@AdressenID, @Suchschluessel)", connection)

        ' Each parameter is bound to a DataTable column by its source column name. Update fills
        ' the parameters from each changed row.
        cmd.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        cmd.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")

        CreateSqlDataAdapterAdressen.InsertCommand = cmd

        ' Create the UpdateCommand.
        cmd = New SqlClient.SqlCommand(
            "UPDATE mAdressen SET AdressenID = @AdressenID, Suchschluessel = @Suchschluessel " &
          "WHERE AdressenID = @oldAdressenID", connection)

        cmd.Parameters.Add("@AdressenID", System.Data.SqlDbType.Int, 4, "AdressenID")
        cmd.Parameters.Add("@Suchschluessel", System.Data.SqlDbType.VarChar, 50, "Suchschluessel")
        ' @oldAdressenID reads the original value of the row. The WHERE clause can then find the
        ' database row even when AdressenID itself was changed in the DataTable.
        p = cmd.Parameters.Add("@oldAdressenID", System.Data.SqlDbType.Int, 4, "AdressenID")
        p.SourceVersion = DataRowVersion.Original

        CreateSqlDataAdapterAdressen.UpdateCommand = cmd

        ' Create the DeleteCommand.
        cmd = New SqlClient.SqlCommand(
            "DELETE FROM mAdressen WHERE AdressenID = @AdressenID", connection)

        ' Deleted rows have no current value, so the key must come from the original row version.
        p = cmd.Parameters.Add("@AdressenID", System.Data.SqlDbType.Int, 4, "AdressenID")
        p.SourceVersion = DataRowVersion.Original

        CreateSqlDataAdapterAdressen.DeleteCommand = cmd
    End Function
    ''' <summary>
    ''' Prepares a value as one field of a text joined by the "¦" character. Any "¦" inside the
    ''' value becomes a space, and one "¦" is appended. For example, "A¦B" becomes "A B¦", so the
    ''' joined text splits back into the same fields.
    ''' </summary>
    Public Function FsText(strText As String) As String
        strText = Replace(strText, "¦", " ")
        FsText = strText + "¦"
    End Function
End Module
