' Copies one address record from the A_ADRESSEN table into the mAdressen table, inserting or
' updating it. The record is read by its ADR_NR over the connection built from myConnectionString2
' and written over the one built from myConnectionString. For each row read, the column values are
' normalised: the house number is split off the street, the phone numbers are tagged, the remark
' texts are merged, and the extra text is split into two lines. A search key is then used to find
' an existing mAdressen row. Depending on the result, a parameterised UPDATE or INSERT is sent,
' and a billing address is handed on when ADR_RechnungsNr differs from the source number. The
' method relies on class-level state it does not own: SqlString, intSpracheId, gFirma, gUserId,
' myServer and both connection strings.
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient
Imports branevo.c.share
Imports Infragis = Infragistics
Imports Infragistics.Win.Printing
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits Form

#Region " Funktionen "

    ''' <summary>
    ''' Takes the source address number and returns the mAdressen AdressenId that ends up holding
    ''' the copied data. The id comes from the search-key lookup for an existing row, or from a
    ''' second lookup after an insert. It stays 0 when no source row exists or when a SqlException
    ''' occurs before an id is found.
    ''' </summary>
    Private Function AdresseBlueOfficeInSIEMIeinlesen(ByVal intAdr_NrBO As Integer) As Integer

        ' Adresse aus BlueOffice in Siemi einlesen, falls sie noch nicht vorhanden ist

        Dim myConnectionSqlSiemi As New SqlConnection, mySqlConnectionSiemi As New SqlConnection

        ' myCommandSiemi runs the SELECT on the reading connection, and mySqlCommandSiemi runs the
        ' UPDATE or INSERT on the writing connection.
        Dim myCommandSiemi As New SqlCommand, mySqlCommandSiemi As New SqlCommand

        ' Starts as Nothing so the Finally block can tell whether ExecuteReader was ever reached
        ' before it closes the reader.
        Dim myReaderSiemi As SqlDataReader = Nothing

        ' Holds the target row id. It is the return value, so every path that assigns it decides
        ' what the caller receives.
        Dim intAdrNR As Integer = 0

        ' Filled from ADR_RechnungsNr. After the loop it is compared with the source number to
        ' decide whether a separate billing address has to be written.
        Dim intFAdressenIdRechnung As Integer

        Dim strSuchschluessel As String
        Dim strAdresse As String, strVorname As String, strName As String, strStrasse As String
        Dim strPostfach As String, strPLZ As String, strOrt As String
        Dim strInternet As String, strEmail As String, strTelNr1 As String, strTelNr2 As String
        Dim strEmail2 As String, strEmail3 As String, strEmail4 As String
        Dim strTelNr1B As String, strTelNr2B As String, strTelNr3B As String, strTelNr4B As String
        Dim strTelNr3 As String, strTelNr4 As String
        Dim strZusatz As String, strZusatz2 As String
        Dim strText2 As String, strText3 As String, strText4 As String
        Dim strUID As String
        Dim blnInaktiv As Boolean
        Dim strGruppen As String
        Dim strAnredeModul As String
        Dim strAnredeBrief As String
        Dim strBriefanrede1 As String
        Dim strHausnummer As String
        Dim dtmGeburtstag As Date
        Dim strLand As String
        Dim strAHVN As String

        ' Captured once before the loop, so every UPDATE or INSERT made by this call carries the
        ' same UpdatedDate. The string is converted back to SmallDateTime when the parameter is
        ' sent.
        Dim strTime As String = DateTime.Now()

        ' A failure here only shows a message. Execution continues, and the later Open calls raise
        ' the error that the outer Catch reports.
        If Not StartDBSQL2("BRANEVO_AG", myServer) Then
            MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
        End If

        ' A fixed string of 50 dots is written unchanged to AdressenGruppen by both the UPDATE and
        ' the INSERT.
        strGruppen = ".................................................."

        ' Adresse aus BlueOffice lesen

        LesenAdrIdbo(intAdr_NrBO)

        ' The reader below fetches columns by ordinal, so the position of each column in this list
        ' is part of the contract. Inserting or reordering a column shifts every index used later,
        ' for example 19 for ADR_Sprache and 36 for ADR_Geburtstag.
        SqlString = "Select "
        SqlString &= " ADR_Anrede, "
        SqlString &= " ADR_Titel,"
        SqlString &= " ADR_Name, "
        SqlString &= " ADR_Vorname, "
        SqlString &= " ADR_Zusatz, "
        SqlString &= " ADR_Strasse, "
        SqlString &= " ADR_PostFach, "
        SqlString &= " ADR_Land, "
        SqlString &= " ADR_PLZ, "
        SqlString &= " ADR_Ort, "
        SqlString &= " ADR_Kanton, "
        SqlString &= " ADR_Briefanrede, "
        SqlString &= " ADR_Tel1,"
        SqlString &= " ADR_FAX, "
        SqlString &= " ADR_Tel2, "
        SqlString &= " ADR_TEL3BESCHR, "
        SqlString &= " ADR_Tel3, "
        SqlString &= " ADR_TEL4BESCHR, "
        SqlString &= " ADR_Tel4, "
        SqlString &= " ADR_Sprache, "
        SqlString &= " ADR_TEXT, "
        SqlString &= " ADR_RechnungsNr, "
        SqlString &= " ADR_ERFDAT, "
        SqlString &= " ADR_ERFUSER, "
        SqlString &= " ADR_MUTDAT, "
        SqlString &= " ADR_MUTUSER, "
        SqlString &= " ADR_Barcode, "
        SqlString &= " ADR_Vertreter, "
        SqlString &= " ADR_Internet,"
        SqlString &= " ADR_Email, "
        SqlString &= " ADR_Text1, "
        SqlString &= " ADR_Text2, "
        SqlString &= " ADR_Text3, "
        SqlString &= " ADR_Text4, "
        SqlString &= " ADR_inaktiv, "
        SqlString &= " ADR_FLAG, "
        SqlString &= " ADR_Geburtstag, "
        SqlString &= " ADR_VersichertenNr "
        SqlString &= " From A_ADRESSEN Where ADR_NR = @AdrNr "


        ' A SqlException from opening, reading or writing jumps to the outer Catch. A
        ' DataException raised while writing is caught inside each write branch, so the loop can
        ' go on.
        Try

            ' This connection, built from myConnectionString2, is only read from. It stays open
            ' for the whole loop because the data reader needs it.
            myConnectionSqlSiemi.ConnectionString = myConnectionString2
            myConnectionSqlSiemi.Open()

            ' This second connection, built from myConnectionString, carries the writes. A
            ' separate connection is needed because the first one is busy with the open reader.
            mySqlConnectionSiemi.ConnectionString = myConnectionString
            mySqlConnectionSiemi.Open()

            myCommandSiemi.Connection = myConnectionSqlSiemi
            myCommandSiemi.CommandText = SqlString

            ' The parameter binds the incoming number to ADR_NR in the WHERE clause.
            myCommandSiemi.Parameters.Add("@AdrNr", SqlDbType.Int, 4, "ADR_ID").Value = intAdr_NrBO
            myReaderSiemi = myCommandSiemi.ExecuteReader()

            ' Normally at most one row is expected. The writing connection and command are closed
            ' and disposed at the end of each branch, so the loop body relies on that single pass.
            While myReaderSiemi.Read()

                ' Every field is reset at the start of each row so that a NULL column never
                ' inherits a value from a previous row. intSpracheId is a class-level field, so
                ' this reset also changes shared state.
                strAnredeModul = ""
                strVorname = ""
                strName = ""
                strZusatz = ""
                strZusatz2 = ""
                strPostfach = ""
                strStrasse = ""
                strHausnummer = ""
                strPLZ = ""
                strOrt = ""
                strLand = ""
                strTelNr1B = ""
                strTelNr1 = ""
                strTelNr2B = ""
                strTelNr2 = ""
                strTelNr3B = ""
                strTelNr3 = ""
                strTelNr4B = ""
                strTelNr4 = ""
                strEmail = ""
                strEmail2 = ""
                strEmail3 = ""
                strEmail4 = ""
                strUID = ""
                blnInaktiv = False
                strInternet = ""
                strAHVN = ""
                strAnredeBrief = ""
                intSpracheId = 0
                strBriefanrede1 = ""
                strAdresse = ""
                strText2 = ""
                strText3 = ""
                strText4 = ""
                intFAdressenIdRechnung = 0

                ' Alle Adressen lesen

                ' Anrede

                If Not myReaderSiemi.IsDBNull(0) Then
                    strAnredeModul = myReaderSiemi.GetString(0)
                Else
                    strAnredeModul = ""
                End If

                ' Name

                If Not myReaderSiemi.IsDBNull(2) Then
                    strName = myReaderSiemi.GetString(2)
                Else
                    ' A NULL name becomes "leer". The search key and the Name column therefore
                    ' never get an empty name from a missing value.
                    strName = "leer"
                End If

                ' Vorname

                If Not myReaderSiemi.IsDBNull(3) Then
                    strVorname = myReaderSiemi.GetString(3)
                Else
                    strVorname = ""
                End If

                ' Suchschluessel

                If strVorname.Length > 0 Then
                    ' The search key joins name and first name with a space, or uses the name
                    ' alone, and is upper-cased below. For example, "Muster" and "Hans" give
                    ' "MUSTER HANS", while "Muster" with no first name gives "MUSTER".
                    strSuchschluessel = strName & " " & strVorname
                Else
                    strSuchschluessel = strName
                End If
                strSuchschluessel = strSuchschluessel.ToUpper

                ' Zusatz 

                If Not myReaderSiemi.IsDBNull(4) Then
                    strZusatz = myReaderSiemi.GetString(4)
                Else
                    strZusatz = ""
                End If

                ' Strasse, Hausnummer

                If Not myReaderSiemi.IsDBNull(5) Then
                    ' Splits the trimmed street at its last space. If ZahleninString accepts the
                    ' last word, that word becomes the house number, cut to 5 characters to fit
                    ' the VarChar(5) Hausnummer parameter. For example, "Bahnhofstrasse 12a" gives
                    ' the street "Bahnhofstrasse" and the number "12a" when the check passes.
                    strStrasse = myReaderSiemi.GetString(5)
                    strStrasse = strStrasse.Trim

                    Dim strRecord() As String
                    Dim strZeichen As String

                    strRecord = Split(strStrasse, " ")

                    ' With a single word, such as "Hauptplatz", no house number is taken. Both
                    ' branches below then leave the whole street text in strStrasse.
                    If strRecord.Length > 1 Then
                        strHausnummer = strRecord(strRecord.Count - 1)
                    Else
                        strHausnummer = ""
                    End If

                    ' strZeichen holds the street minus its last word. It is only copied into
                    ' strStrasse when the house number is kept, so a rejected last word stays part
                    ' of the street.
                    strZeichen = Mid(strStrasse, 1, strStrasse.Length - strHausnummer.Length).Trim

                    If ZahleninString(strHausnummer) Then
                        If strHausnummer.Length > 5 Then
                            strHausnummer = Mid(strHausnummer, 1, 5)
                        End If
                        strStrasse = strZeichen
                    Else
                        ' When the last word is rejected, the house number is dropped and the
                        ' street keeps its full trimmed text.
                        strHausnummer = ""
                        strZeichen = strStrasse
                    End If
                Else
                    strStrasse = ""
                    strHausnummer = ""
                End If

                ' Postfach 

                If Not myReaderSiemi.IsDBNull(6) Then
                    strPostfach = myReaderSiemi.GetString(6)
                Else
                    strPostfach = ""
                End If

                ' Land

                If Not myReaderSiemi.IsDBNull(7) Then
                    strLand = myReaderSiemi.GetString(7)
                Else
                    strLand = ""
                End If

                ' PLZ 

                If Not myReaderSiemi.IsDBNull(8) Then
                    strPLZ = myReaderSiemi.GetString(8)
                Else
                    strPLZ = ""
                End If

                ' Ort 

                If Not myReaderSiemi.IsDBNull(9) Then
                    strOrt = myReaderSiemi.GetString(9)
                Else
                    strOrt = ""
                End If

                ' Briefanrede

                If Not myReaderSiemi.IsDBNull(11) Then
                    ' The value comes from ordinal 11, ADR_Briefanrede. Ordinal 10, ADR_Kanton, is
                    ' selected but never read.
                    strBriefanrede1 = myReaderSiemi.GetString(11)
                Else
                    strBriefanrede1 = ""
                End If

                ' Tel1 

                If Not myReaderSiemi.IsDBNull(12) Then
                    ' Each phone slot gets a one-letter type code only when its number is not
                    ' blank. Because of the reset above, a blank number leaves the code empty.
                    strTelNr1 = myReaderSiemi.GetString(12)
                    If strTelNr1.Trim.Length > 0 Then
                        strTelNr1B = "G"
                    End If
                Else
                    strTelNr1 = ""
                    strTelNr1B = ""
                End If

                ' TEL2 

                If Not myReaderSiemi.IsDBNull(13) Then
                    ' Ordinal 13 is ADR_FAX in the select list, so slot 2 holds the fax value and
                    ' is tagged "F".
                    strTelNr2 = myReaderSiemi.GetString(13)
                    If strTelNr2.Trim.Length > 0 Then
                        strTelNr2B = "F"
                    End If
                Else
                    strTelNr2 = ""
                    strTelNr2B = ""
                End If

                ' TEL3 

                If Not myReaderSiemi.IsDBNull(14) Then
                    ' Ordinal 14 is ADR_Tel2 in the select list, and it fills slot 3 with the tag
                    ' "P".
                    strTelNr3 = myReaderSiemi.GetString(14)
                    If strTelNr3.Trim.Length > 0 Then
                        strTelNr3B = "P"
                    End If
                Else
                    strTelNr3 = ""
                    strTelNr3B = ""
                End If

                ' TEL4 

                If Not myReaderSiemi.IsDBNull(16) Then
                    ' Slot 4 reads ordinal 16, ADR_Tel3. Its code is the first character of
                    ' ordinal 15, ADR_TEL3BESCHR, so a description "Mobil" gives "M". Ordinals 17
                    ' and 18 are not read.
                    strTelNr4 = myReaderSiemi.GetString(16)
                    If Not myReaderSiemi.IsDBNull(15) Then
                        strTelNr4B = Mid(myReaderSiemi.GetString(15), 1, 1)
                    Else
                        strTelNr4B = ""
                    End If
                Else
                    strTelNr4 = ""
                    strTelNr4B = ""
                End If

                ' strSprache

                If Not myReaderSiemi.IsDBNull(19) Then
                    ' ADR_Sprache is read as a byte and stored in a string, with "1" as the
                    ' default for NULL. It is converted back with CInt after the lookup to become
                    ' SpracheId.
                    strAnredeBrief = myReaderSiemi.GetByte(19)
                Else
                    strAnredeBrief = "1"
                End If

                ' Text

                If Not myReaderSiemi.IsDBNull(20) Then
                    strAdresse = myReaderSiemi.GetString(20)
                Else
                    strAdresse = ""
                End If

                ' strFirmaIdRechnung

                If Not myReaderSiemi.IsDBNull(21) Then
                    ' GetValue returns an Object, which is converted implicitly to Integer here.
                    ' The value drives the billing-address step after the loop.
                    intFAdressenIdRechnung = myReaderSiemi.GetValue(21)
                Else
                    intFAdressenIdRechnung = 0
                End If

                ' strInternet

                If Not myReaderSiemi.IsDBNull(28) Then
                    strInternet = myReaderSiemi.GetString(28)
                Else
                    strInternet = ""
                End If

                ' strEmail

                If Not myReaderSiemi.IsDBNull(29) Then
                    strEmail = myReaderSiemi.GetString(29)
                Else
                    strEmail = ""
                End If

                ' Text1 - Bemerkung1

                If Not myReaderSiemi.IsDBNull(30) Then
                    ' Text1 is appended to the ADR_TEXT value, with " / " between them only when
                    ' both are non-blank. For example, "Stammkunde" and "Rabatt 5%" give
                    ' "Stammkunde / Rabatt 5%". Bemerkung1 is sent with a declared size of 50.
                    If myReaderSiemi.GetString(30).Trim.Length > 0 Then
                        If strAdresse.Trim.Length > 0 Then
                            strAdresse &= " / "
                        End If
                        strAdresse &= myReaderSiemi.GetString(30)
                    End If
                Else
                    ' A NULL Text1 leaves a non-blank ADR_TEXT value untouched. Only a blank one
                    ' is normalised to an empty string.
                    If strAdresse.Trim.Length <= 0 Then
                        strAdresse = ""
                    End If
                End If

                ' Text2 - strBemerkung2

                If Not myReaderSiemi.IsDBNull(31) Then
                    strText2 = myReaderSiemi.GetString(31)
                Else
                    strText2 = ""
                End If

                ' Text3 - strBemerkung3

                If Not myReaderSiemi.IsDBNull(32) Then
                    strText3 = myReaderSiemi.GetString(32)
                Else
                    strText3 = ""
                End If

                ' Text4 - strBemerkung4

                If Not myReaderSiemi.IsDBNull(33) Then
                    strText4 = myReaderSiemi.GetString(33)
                Else
                    strText4 = ""
                End If

                ' Inaktiv - Gesperrt 

                If Not myReaderSiemi.IsDBNull(34) Then
                    ' The source flag is later written as Gesperrt 1 or 0.
                    blnInaktiv = myReaderSiemi.GetBoolean(34)
                Else
                    blnInaktiv = False
                End If

                ' Geburtsdatum

                If Not myReaderSiemi.IsDBNull(36) Then
                    dtmGeburtstag = myReaderSiemi.GetDateTime(36)
                Else
                    ' Date.MinValue marks a missing birthday. Because it is earlier than
                    ' 01.01.1800, it fails the birthday test further down, so no birthday
                    ' parameter is bound.
                    dtmGeburtstag = Date.MinValue
                End If

                ' Versichertennummer - AHVN

                If Not myReaderSiemi.IsDBNull(37) Then
                    strAHVN = myReaderSiemi.GetString(37)
                Else
                    strAHVN = ""
                End If

                ' Prüfen, ob Suchschlüssel bereits vorhanden ist

                intAdrNR = AdressenLesenFAdressenIdoSuchschluessel(intAdr_NrBO, strSuchschluessel)

                ' The first lookup is given both the source number and the search key. Only when
                ' it returns 0 is a second lookup by the search key alone tried. A result greater
                ' than 0 selects UPDATE below, and 0 selects INSERT.
                If intAdrNR = 0 Then
                    ' Neuvergabe und Dokumentation des neuen Suchschlüssels
                    intAdrNR = AdressenIdLesen(strSuchschluessel)
                End If

                ' The call is made with whatever id the lookups produced, which can be 0 before an
                ' insert.
                AdressenCodeLesen(intAdrNR)

                ' strSprache - SpracheId

                intSpracheId = CInt(strAnredeBrief)

                ' The extra text is split at carriage returns. The first part becomes Zusatz1 and
                ' the second Zusatz2, and any further lines are discarded. For "Abteilung Einkauf"
                ' CR LF "Haus B", the second part starts with a line feed, which the Trim on the
                ' parameter value removes.
                Dim strMessage() As String

                strMessage = Split(strZusatz,
                                            Chr(13))
                strZusatz = ""
                strZusatz2 = ""

                If strMessage.Length > 0 Then
                    If strMessage(0).Trim.Length > 0 Then
                        strZusatz = strMessage(0)
                    End If
                End If

                ' A blank part is left empty, so a text that starts with a line break gives an
                ' empty Zusatz1.
                If strMessage.Length > 1 Then
                    If strMessage(1).Trim.Length > 0 Then
                        strZusatz2 = strMessage(1)
                    End If
                End If

                ' An id greater than 0 means a matching row already exists, so all mapped fields
                ' are overwritten. The Suchschluessel column is not changed on update.
                If intAdrNR > 0 Then

                    ' Daten aktualisieren

                    ' Update erzeugen

                    SqlString = "UPDATE mAdressen Set FirmaId = @FirmaID, "
                    SqlString &= " Anrede = @Anrede, "
                    SqlString &= " Name = @Name, "
                    SqlString &= " VorName = @VorName, "
                    SqlString &= " Zusatz1 = @Zusatz1, "
                    SqlString &= " Zusatz2 = @Zusatz2, "
                    SqlString &= " Tel1B = @Tel1B, "
                    SqlString &= " Tel1 = @Tel1, "
                    SqlString &= " Tel2B = @Tel2B, "
                    SqlString &= " Tel2 = @Tel2, "
                    SqlString &= " Tel3B = @Tel3B, "
                    SqlString &= " Tel3 = @Tel3, "
                    SqlString &= " Tel4B = @Tel4B, "
                    SqlString &= " Tel4 = @Tel4, "
                    ' The SQL text and the parameter binding further down test the same condition.
                    ' They must stay in step, because a @Geburtstag placeholder without a bound
                    ' parameter, or the reverse, makes the command fail.
                    If Not dtmGeburtstag = dtpLeer And dtmGeburtstag > CDate("01.01.1800") Then
                        SqlString &= " Geburtstag = @Geburtstag, "
                    Else
                        SqlString &= " Geburtstag = NULL, "
                    End If

                    SqlString &= " Strasse = @Strasse, "
                    SqlString &= " Hausnummer = @Hausnummer, "
                    SqlString &= " AHV = @AHV, "
                    SqlString &= " AHVN = @AHVN, "
                    SqlString &= " PostFach = @PostFach, "
                    SqlString &= " Land = @Land, "
                    SqlString &= " PLZ = @PLZ, "
                    SqlString &= " Ort = @Ort, "
                    SqlString &= " SpracheId = @SpracheId, "
                    SqlString &= " Briefanrede1 = @Briefanrede1, "
                    SqlString &= " Bemerkung1 = @Bemerkung1, "
                    SqlString &= " Bemerkung2 = @Bemerkung2, "
                    SqlString &= " Bemerkung3 = @Bemerkung3, "
                    SqlString &= " Bemerkung4 = @Bemerkung4, "
                    SqlString &= " EMail1 = @Email1, "
                    SqlString &= " EMail2 = @Email2, "
                    SqlString &= " EMail3 = @Email3, "
                    SqlString &= " EMail4 = @Email4, "
                    SqlString &= " Homepage = @Homepage, "
                    SqlString &= " FAdressenId = @FAdressenId, "
                    SqlString &= " UID = @UID, "
                    SqlString &= " Gesperrt = @Gesperrt, "
                    SqlString &= " AdressenGruppen = @AdressenGruppen, "
                    SqlString &= " UpdatedBy = @UpdatedBy, "
                    SqlString &= " UpdatedDate = @UpdatedDate, "
                    ' The UPDATE sets Status to the literal 0. The @Status parameter added below
                    ' is not referenced by this statement.
                    SqlString &= " Status = 0 "
                    SqlString &= " Where AdressenId = @AdressenId "

                    Try

                        mySqlCommandSiemi.Connection = mySqlConnectionSiemi

                        mySqlCommandSiemi.CommandText = SqlString

                        ' The parameters are added to a command that is reused. The declared sizes
                        ' cap how much of each string is sent, so, for example, a street longer
                        ' than 30 characters arrives shortened.
                        mySqlCommandSiemi.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                        mySqlCommandSiemi.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = strAnredeModul.Trim
                        mySqlCommandSiemi.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = strName.Trim
                        mySqlCommandSiemi.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = strVorname.Trim
                        mySqlCommandSiemi.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = strZusatz.Trim
                        mySqlCommandSiemi.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = strZusatz2.Trim


                        mySqlCommandSiemi.Parameters.Add("@Tel1B", SqlDbType.VarChar, 1, "Tel1B").Value = strTelNr1B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel1", SqlDbType.VarChar, 20, "Tel1").Value = strTelNr1.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel2B", SqlDbType.VarChar, 1, "Tel2B").Value = strTelNr2B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel2", SqlDbType.VarChar, 20, "Tel2").Value = strTelNr2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel3B", SqlDbType.VarChar, 1, "Tel3B").Value = strTelNr3B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel3", SqlDbType.VarChar, 20, "Tel3").Value = strTelNr3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel4B", SqlDbType.VarChar, 1, "Tel4B").Value = strTelNr4B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel4", SqlDbType.VarChar, 20, "Tel4").Value = strTelNr4.Trim

                        If Not dtmGeburtstag = dtpLeer And dtmGeburtstag > CDate("01.01.1800") Then
                            mySqlCommandSiemi.Parameters.Add("@Geburtstag", SqlDbType.Date, 8, "Geburtstag").Value = dtmGeburtstag
                        End If

                        mySqlCommandSiemi.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = strStrasse.Trim
                        mySqlCommandSiemi.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = strHausnummer.Trim
                        ' AHV is always written as an empty string, and only the AHVN value from
                        ' ADR_VersichertenNr is carried over.
                        mySqlCommandSiemi.Parameters.Add("@AHV", SqlDbType.VarChar, 14, "AHV").Value = ""
                        mySqlCommandSiemi.Parameters.Add("@AHVN", SqlDbType.VarChar, 16, "AHVN").Value = strAHVN.Trim
                        mySqlCommandSiemi.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = strPostfach.Trim
                        mySqlCommandSiemi.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = strLand.Trim
                        mySqlCommandSiemi.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ.Trim
                        mySqlCommandSiemi.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt.Trim
                        mySqlCommandSiemi.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        mySqlCommandSiemi.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = strBriefanrede1.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung1", SqlDbType.VarChar, 50, "Bemerkung1").Value = strAdresse.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung2", SqlDbType.VarChar, 50, "Bemerkung2").Value = strText2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung3", SqlDbType.VarChar, 50, "Bemerkung3").Value = strText3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung4", SqlDbType.VarChar, 50, "Bemerkung4").Value = strText4.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email1", SqlDbType.VarChar, 100, "Email1").Value = strEmail.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email2", SqlDbType.VarChar, 100, "Email2").Value = strEmail2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email3", SqlDbType.VarChar, 100, "Email3").Value = strEmail3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email4", SqlDbType.VarChar, 100, "Email4").Value = strEmail4.Trim
                        mySqlCommandSiemi.Parameters.Add("@Homepage", SqlDbType.VarChar, 100, "Homepage").Value = strInternet.Trim
                        ' The source address number is stored as text in FAdressenId. This is the
                        ' value the first lookup receives together with the search key.
                        mySqlCommandSiemi.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = intAdr_NrBO
                        mySqlCommandSiemi.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = strUID.Trim
                        mySqlCommandSiemi.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strGruppen
                        mySqlCommandSiemi.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        ' UpdatedBy comes from the class-level gUserId, and UpdatedDate from the
                        ' timestamp taken at the start of the call.
                        mySqlCommandSiemi.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = strTime
                        mySqlCommandSiemi.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"

                        ' Gesperrt is declared as VarChar(1) but receives the integer 1 or 0,
                        ' which is sent as the text "1" or "0".
                        If blnInaktiv Then
                            mySqlCommandSiemi.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = 1
                        Else
                            mySqlCommandSiemi.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = 0
                        End If
                        ' The WHERE clause targets only the row found by the lookup, so at most
                        ' that one row is changed.
                        mySqlCommandSiemi.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrNR
                        mySqlCommandSiemi.ExecuteNonQuery()

                    Catch myeSql As DataException
                        ' Only DataException is shown here. A SqlException raised by
                        ' ExecuteNonQuery is not caught at this level and leaves the loop for the
                        ' outer Catch.
                        MsgBox(myeSql.Message, MsgBoxStyle.Critical, gSoftwareText)
                    End Try

                    ' The writing connection is closed and disposed right after its single
                    ' statement, so it is no longer usable in a later loop pass.
                    mySqlConnectionSiemi.Close()
                    mySqlConnectionSiemi.Dispose()
                    mySqlCommandSiemi.Dispose()

                Else
                    ' Neueintrag erzeugen

                    SqlString = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Anrede, Name, VorName, "
                    SqlString &= " Zusatz1, Zusatz2, Tel1B, Tel1, Tel2B, Tel2, Tel3B, Tel3, Tel4B, Tel4, "
                    ' The optional Geburtstag column and its @Geburtstag value are added under the
                    ' same condition in the column list, the VALUES list and the parameter
                    ' binding.
                    If Not dtmGeburtstag = dtpLeer And dtmGeburtstag > CDate("01.01.1800") Then
                        SqlString &= " Geburtstag, "
                    End If

                    SqlString &= " Strasse, Hausnummer, AHV, AHVN, PostFach, Land, PLZ, Ort, SpracheId, Briefanrede1,"
                    SqlString &= " Bemerkung1, Bemerkung2, Bemerkung3, Bemerkung4, "
                    SqlString &= " EMail1, EMail2, EMail3, EMail4, Homepage, "
                    SqlString &= " UID, Adressengruppen, FAdressenId, UpdatedBy, UpdatedDate, Status, Gesperrt) "
                    SqlString &= " VALUES (@FirmaID, @Suchschluessel, @Anrede, @Name, @VorName, @Zusatz1, @Zusatz2, @Tel1B, "
                    SqlString &= " @Tel1, @Tel2B, @Tel2, @Tel3B, @Tel3, @Tel4B, @Tel4, "
                    If Not dtmGeburtstag = dtpLeer And dtmGeburtstag > CDate("01.01.1800") Then
                        SqlString &= " @Geburtstag, "
                    End If
                    SqlString &= " @Strasse, @Hausnummer, @AHV, @AHVN, @PostFach, "
                    SqlString &= " @Land, @PLZ, @Ort, @SpracheId, @Briefanrede1, "
                    SqlString &= " @Bemerkung1, @Bemerkung2, @Bemerkung3, @Bemerkung4, @Email1, @Email2, @Email3, @Email4, @Homepage, "
                    SqlString &= " @UID, @AdressenGruppen, @FAdressenId, @UpdatedBy, @UpdatedDate, @Status , @Gesperrt)"

                    Try

                        mySqlCommandSiemi.Connection = mySqlConnectionSiemi

                        mySqlCommandSiemi.CommandText = SqlString

                        ' The INSERT binds the same values as the UPDATE, plus Suchschluessel, and
                        ' takes Status from the "0" parameter.
                        mySqlCommandSiemi.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                        ' The search key is sent untrimmed and upper-cased. It is the key the
                        ' lookup after the insert depends on.
                        mySqlCommandSiemi.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchschluessel
                        mySqlCommandSiemi.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = strAnredeModul.Trim
                        mySqlCommandSiemi.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = strName.Trim
                        mySqlCommandSiemi.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = strVorname.Trim
                        mySqlCommandSiemi.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = strZusatz.Trim
                        mySqlCommandSiemi.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = strZusatz2.Trim

                        mySqlCommandSiemi.Parameters.Add("@Tel1B", SqlDbType.VarChar, 1, "Tel1B").Value = strTelNr1B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel1", SqlDbType.VarChar, 20, "Tel1").Value = strTelNr1.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel2B", SqlDbType.VarChar, 1, "Tel2B").Value = strTelNr2B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel2", SqlDbType.VarChar, 20, "Tel2").Value = strTelNr2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel3B", SqlDbType.VarChar, 1, "Tel3B").Value = strTelNr3B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel3", SqlDbType.VarChar, 20, "Tel3").Value = strTelNr3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel4B", SqlDbType.VarChar, 1, "Tel4B").Value = strTelNr4B.Trim
                        mySqlCommandSiemi.Parameters.Add("@Tel4", SqlDbType.VarChar, 20, "Tel4").Value = strTelNr4.Trim

                        If Not dtmGeburtstag = dtpLeer And dtmGeburtstag > CDate("01.01.1800") Then
                            mySqlCommandSiemi.Parameters.Add("@Geburtstag", SqlDbType.Date, 8, "Geburtstag").Value = dtmGeburtstag
                        End If

                        mySqlCommandSiemi.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = strStrasse.Trim
                        mySqlCommandSiemi.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = strHausnummer.Trim
                        mySqlCommandSiemi.Parameters.Add("@AHV", SqlDbType.VarChar, 14, "AHV").Value = ""
                        mySqlCommandSiemi.Parameters.Add("@AHVN", SqlDbType.VarChar, 16, "AHVN").Value = strAHVN.Trim
                        mySqlCommandSiemi.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = strPostfach.Trim
                        mySqlCommandSiemi.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = strLand.Trim
                        mySqlCommandSiemi.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ.Trim
                        mySqlCommandSiemi.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt.Trim
                        mySqlCommandSiemi.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        mySqlCommandSiemi.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = strBriefanrede1.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung1", SqlDbType.VarChar, 50, "Bemerkung1").Value = strAdresse.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung2", SqlDbType.VarChar, 50, "Bemerkung2").Value = strText2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung3", SqlDbType.VarChar, 50, "Bemerkung3").Value = strText3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Bemerkung4", SqlDbType.VarChar, 50, "Bemerkung4").Value = strText4.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email1", SqlDbType.VarChar, 100, "Email1").Value = strEmail.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email2", SqlDbType.VarChar, 100, "Email2").Value = strEmail2.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email3", SqlDbType.VarChar, 100, "Email3").Value = strEmail3.Trim
                        mySqlCommandSiemi.Parameters.Add("@Email4", SqlDbType.VarChar, 100, "Email4").Value = strEmail4.Trim
                        mySqlCommandSiemi.Parameters.Add("@Homepage", SqlDbType.VarChar, 100, "Homepage").Value = strInternet.Trim
                        mySqlCommandSiemi.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = intAdr_NrBO
                        mySqlCommandSiemi.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = strUID.Trim
                        mySqlCommandSiemi.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strGruppen
                        mySqlCommandSiemi.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        mySqlCommandSiemi.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = strTime
                        mySqlCommandSiemi.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"

                        If blnInaktiv Then
                            mySqlCommandSiemi.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = 1
                        Else
                            mySqlCommandSiemi.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = 0
                        End If

                        ' No new id is returned by this statement. The id of the inserted row is
                        ' fetched afterwards.
                        mySqlCommandSiemi.ExecuteNonQuery()

                    Catch myeSql As DataException
                        MsgBox(myeSql.Message, MsgBoxStyle.Critical, gSoftwareText)
                    End Try

                    ' The writing connection is released here in the same way as in the update
                    ' branch.
                    mySqlConnectionSiemi.Close()
                    mySqlConnectionSiemi.Dispose()
                    mySqlCommandSiemi.Dispose()

                    ' After the insert, the new row id is obtained by looking it up again by
                    ' search key, and that id becomes the return value.
                    intAdrNR = AdressenIdLesen(strSuchschluessel)

                End If
            End While
            ' These releases follow the loop on the normal path. The Finally block repeats them
            ' for paths that leave early through an exception.
            mySqlCommandSiemi.Dispose()
            mySqlConnectionSiemi.Close()
            mySqlConnectionSiemi.Dispose()

            ' A billing address is written only when ADR_RechnungsNr differs from the source
            ' number, and it is linked to the target id. If no source row was read, both values
            ' are still 0, so the call happens whenever the incoming number is not 0.
            If intFAdressenIdRechnung <> intAdr_NrBO Then
                ' Rechnungsadresse in Siemi eintragen
                RechnungsadresseBOinSIEMIschreiben(intAdrNR, intFAdressenIdRechnung)
            End If

        Catch mySQLex As SqlClient.SqlException
            ' Any SqlException ends the whole method here after a message. intAdrNR is returned as
            ' it stood at the moment of failure.
            MsgBox(mySQLex.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            ' The reader must be closed before its connection. The other objects are released
            ' regardless of how the Try block ended.
            If myReaderSiemi IsNot Nothing Then myReaderSiemi.Close()
            myCommandSiemi.Dispose()
            myConnectionSqlSiemi.Close()
            myConnectionSqlSiemi.Dispose()
            mySqlCommandSiemi.Dispose()
            mySqlConnectionSiemi.Close()
            mySqlConnectionSiemi.Dispose()
        End Try

        ' The returned value is the mAdressen id that was updated or inserted, or 0 when none was
        ' found or created.
        Return intAdrNR

    End Function

#End Region

End Class
