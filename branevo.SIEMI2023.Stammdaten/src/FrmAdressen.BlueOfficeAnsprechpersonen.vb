' Copies contact persons from the BlueOffice database into the SIEMI table
' mAdressenAnsprechpersonen and looks up SIEMI address and contact-person ids.
' AnsprechpersonenBlueOfficeLesenSIEMIschreiben reads rows over myConnectionString2 and writes
' them over myConnectionString. It reads either one A_ANSPRECHPARTNER row or the A_ADRESSEN row
' itself, which is stored as a "Rechnungsadresse" contact. For each row it calls
' AnsprechpersonIDlesen to decide between UPDATE and INSERT, matching on the composed name within
' the company gFirma and the target address. AdressenLesenFAdressenIdoSuchschluessel resolves a
' SIEMI AdressenId from a BlueOffice address number or a search key, and the caller can pass that
' id on as intAdrId.
Imports System.Data
Imports System.Data.SqlClient

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports GemBox.Document
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region " Funktionen "

    ''' <summary>
    ''' Returns the mAdressen.AdressenId of company gFirma whose FAdressenId equals intFAdrId or
    ''' whose Suchschluessel equals strSuchschluessel. Returns 0 when nothing matches, when
    ''' intFAdrId is 0 or negative, or when the query fails.
    ''' </summary>
    Private Function AdressenLesenFAdressenIdoSuchschluessel(ByVal intFAdrId As Int32, ByVal strSuchschluessel As String) As Int32

        Dim objSqlConnection As New SqlConnection
        Dim objSqlCommand As New SqlCommand
        Dim objSqlDatareader As SqlDataReader
        Dim SqlString As String
        Dim intAdrId As Int32 = 0

        objSqlConnection.ConnectionString = myConnectionString
        objSqlConnection.Open() 'Open connection.

        Try
            ' A non-positive intFAdrId skips the query entirely, even when a search key is given,
            ' so the key alone never finds an address.
            If intFAdrId > 0 Then
                SqlString = "SELECT AdressenId from mAdressen"
                SqlString &= " where FirmaId = @FirmaId "
                SqlString &= " AND (FAdressenId = @FAdressenId "
                SqlString &= " OR Suchschluessel = @Suchschluessel) "

                objSqlCommand.Connection = objSqlConnection
                objSqlCommand.CommandText = SqlString
                objSqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' FAdressenId is compared as text, so 123 is sent as the string "123".
                objSqlCommand.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 16, "FAdressenId").Value = CStr(intFAdrId)
                ' The key is upper-cased before comparing. A stored key in mixed case then only
                ' matches if the column's collation ignores case.
                objSqlCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchschluessel.ToUpper
                objSqlDatareader = objSqlCommand.ExecuteReader

                ' When several addresses match, either by id or by key, the loop keeps the id of
                ' the last row read.
                Do While objSqlDatareader.Read
                    If Not objSqlDatareader.IsDBNull(0) Then intAdrId = objSqlDatareader.GetValue(0)
                Loop

                objSqlDatareader.Close()
            End If
        Catch objSqlException As SqlException
            ' After an SQL error the message is shown and the function still returns. intAdrId
            ' then holds whatever was read before the failure, usually 0.
            MsgBox(objSqlException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        objSqlCommand.Dispose()
        objSqlConnection.Close()

        Return intAdrId

    End Function

#End Region


#Region " BlueOffice "

    ''' <summary>
    ''' Imports one BlueOffice contact (bolAusAdresse False, selected by intAAS_ID) or the
    ''' BlueOffice address intAdr_NrBO itself (bolAusAdresse True) into the contacts of SIEMI
    ''' address intAdrId. Returns False only when an SqlException escapes the outer Try. Failures of
    ''' the individual UPDATE or INSERT are shown and the function carries on.
    ''' </summary>
    Private Function AnsprechpersonenBlueOfficeLesenSIEMIschreiben(ByVal intAAS_ID As Int32, ByVal intAdrId As Int32, ByVal intAdr_NrBO As Int32, ByVal bolAusAdresse As Boolean) As Boolean

        ' Starts as True, so the result also stays True when neither source is selected and
        ' nothing is done.
        Dim bolRecordWritten As Boolean = True
        Dim objSqlConnection As New SqlConnection
        Dim objSqlConnectionSIEMI As New SqlConnection
        Dim objSqlCommand As New SqlCommand
        Dim objSqlCommandSIEMI As New SqlCommand
        Dim objSqlDatareader As SqlDataReader
        Dim intCodeLaenge, intCodeCounter As Int32
        Dim intAnsprechpersonenId As Int32
        Dim strAnrede As String
        Dim strVorname As String
        Dim strName As String
        Dim strBriefanrede As String
        Dim strTelefon As String
        Dim strNatel As String
        Dim strEMail As String
        Dim strBemerkung As String
        Dim strCode As String
        Dim strGruppe As String
        Dim myDate As String

        ' The timestamp is taken once, so every row written in this call gets the same
        ' UpdatedDate.
        myDate = DateTime.Now
        ' Counts the processed source rows; the count is used as a suffix on the parameter names
        ' of the reused SIEMI command.
        intCodeCounter = 0

        ' Something is imported only when a contact id is given or when the address itself is
        ' requested.
        If intAAS_ID > 0 Or bolAusAdresse = True Then

            If bolAusAdresse = False Then

                ' SqlString is not declared in this method, so it is a variable from the enclosing
                ' class or an imported module. It is overwritten here and again for each row
                ' below.
                SqlString = "SELECT AAS_ID, "
                SqlString &= "AAS_ADR_ID, "
                SqlString &= "AAS_Anrede, "
                SqlString &= "AAS_Namen, "
                SqlString &= "AAS_Abteilung, "
                SqlString &= "AAS_Funktion, "
                SqlString &= "AAS_SBTEL1, "
                SqlString &= "AAS_SBTEL2, "
                SqlString &= "AAS_SBFAX, "
                SqlString &= "AAS_SBTELBESCHR, "
                SqlString &= "AAS_SBTEL3, "
                SqlString &= "AAS_PERSANREDE, "
                SqlString &= "AAS_Briefanrede, "
                SqlString &= "AAS_GEBURTSDATUM, "
                SqlString &= "AAS_Titel, "
                SqlString &= "AAS_Vorname, "
                SqlString &= "AAS_Zusatz, "
                SqlString &= "AAS_Strasse, "
                SqlString &= "AAS_Postfach, "
                SqlString &= "AAS_Land, "
                SqlString &= "AAS_PLZ, "
                SqlString &= "AAS_Ort, "
                SqlString &= "AAS_Code0, "
                SqlString &= "AAS_Memo, "
                SqlString &= "AAS_Email, "
                SqlString &= "AAS_SpamList, "
                SqlString &= "AAS_Internet, "
                SqlString &= "AAS_Inaktiv, "
                SqlString &= "AAS_EShopUser, "
                SqlString &= "AAS_EShopPw, "
                SqlString &= "AAS_EShopGesperrt, "
                SqlString &= "AAS_ERFDAT, "
                SqlString &= "AAS_ERFUSER, "
                SqlString &= "AAS_MUTDAT, "
                SqlString &= "AAS_MUTUSER "
                SqlString &= "FROM A_ANSPRECHPARTNER where AAS_ID=@AAS_Id "
            Else
                ' In address mode the query reads from A_ADRESSEN keyed by ADR_Nr instead of the
                ' contact table.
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
                SqlString &= " ADR_VersichertenNr, "
                SqlString &= " ADR_Nr "
                SqlString &= " From A_ADRESSEN Where ADR_Nr = @Adr_Nr "

            End If

            Try

                'For Blue Office
                objSqlConnection.ConnectionString = myConnectionString2
                ' The source connection uses myConnectionString2, while the target writes open a
                ' separate connection with myConnectionString.
                objSqlConnection.Open() 'Open connection.

                objSqlCommand.Connection = objSqlConnection
                objSqlCommand.CommandText = SqlString
                ' Exactly one key parameter is bound, matching whichever SELECT was built above.
                If bolAusAdresse = False Then
                    objSqlCommand.Parameters.Add("@AAS_Id", SqlDbType.Int, 4, "AAS_Id").Value = intAAS_ID
                Else
                    objSqlCommand.Parameters.Add("@ADR_Nr", SqlDbType.Int, 4, "ADR_Nr").Value = intAdr_NrBO
                End If
                objSqlDatareader = objSqlCommand.ExecuteReader

                Do While objSqlDatareader.Read
                    ' The fields are reset per row so that NULL columns do not keep values from a
                    ' previous row.
                    strName = ""
                    strVorname = ""
                    strTelefon = ""
                    strNatel = ""
                    strBriefanrede = ""
                    strCode = ""
                    strBemerkung = ""
                    strEMail = ""

                    If bolAusAdresse = False Then
                        ' The indexes follow the contact SELECT: 3 = AAS_Namen, 6 = AAS_SBTEL1
                        ' (phone), 7 = AAS_SBTEL2 (mobile), 12 = AAS_Briefanrede, 15 =
                        ' AAS_Vorname, 22 = AAS_Code0, 23 = AAS_Memo, 24 = AAS_Email.
                        If Not objSqlDatareader.IsDBNull(1) Then intAdr_NrBO = objSqlDatareader.GetValue(1)
                        If Not objSqlDatareader.IsDBNull(2) Then strAnrede = objSqlDatareader.GetString(2)
                        If Not objSqlDatareader.IsDBNull(3) Then strName = objSqlDatareader.GetString(3)
                        If Not objSqlDatareader.IsDBNull(6) Then strTelefon = objSqlDatareader.GetString(6)
                        If Not objSqlDatareader.IsDBNull(7) Then strNatel = objSqlDatareader.GetString(7)
                        If Not objSqlDatareader.IsDBNull(12) Then strBriefanrede = objSqlDatareader.GetString(12)
                        If Not objSqlDatareader.IsDBNull(15) Then strVorname = objSqlDatareader.GetString(15)
                        If Not objSqlDatareader.IsDBNull(22) Then strCode = objSqlDatareader.GetString(22)
                        If Not objSqlDatareader.IsDBNull(23) Then strBemerkung = objSqlDatareader.GetString(23)
                        If Not objSqlDatareader.IsDBNull(24) Then strEMail = objSqlDatareader.GetString(24)
                    Else
                        ' The indexes follow the address SELECT: 38 = ADR_Nr, 2 = ADR_Name, 3 =
                        ' ADR_Vorname, 11 = ADR_Briefanrede, 12 = ADR_Tel1 (phone), 16 = ADR_Tel3
                        ' (mobile), 29 = ADR_Email.
                        If Not objSqlDatareader.IsDBNull(38) Then intAdr_NrBO = objSqlDatareader.GetValue(38)
                        If Not objSqlDatareader.IsDBNull(0) Then strAnrede = objSqlDatareader.GetString(0)
                        If Not objSqlDatareader.IsDBNull(2) Then strName = objSqlDatareader.GetString(2)
                        If Not objSqlDatareader.IsDBNull(3) Then strVorname = objSqlDatareader.GetString(3)
                        If Not objSqlDatareader.IsDBNull(12) Then strTelefon = objSqlDatareader.GetString(12)
                        If Not objSqlDatareader.IsDBNull(16) Then strNatel = objSqlDatareader.GetString(16)
                        If Not objSqlDatareader.IsDBNull(11) Then strBriefanrede = objSqlDatareader.GetString(11)
                        ' The address row is always stored under the code "Rechnungsadresse" with
                        ' an empty remark. The code check below still clears it if CodeIdLesen
                        ' returns 0 for it.
                        strCode = "Rechnungsadresse"
                        strBemerkung = ""
                        If Not objSqlDatareader.IsDBNull(29) Then strEMail = objSqlDatareader.GetString(29)

                    End If


                    ' An empty code is not looked up. A code for which CodeIdLesen returns 0 is
                    ' blanked, so only codes it accepts are written.
                    If strCode.Length > 0 Then
                        intCodeLaenge = CodeIdLesen(strCode)
                    Else
                        intCodeLaenge = 0
                    End If

                    If intCodeLaenge = 0 Then strCode = ""

                    ' The stored name is first name plus last name. For example, Vorname "A" and
                    ' Name "B" give "A B", and a blank Vorname gives "B". This composed value is
                    ' both the lookup key and the value written to Name.
                    If strVorname.Trim.Length > 0 Then
                        strGruppe = strVorname & " " & strName
                    Else
                        strGruppe = strName
                    End If

                    ' The existing contact is found by exact composed name under the same company
                    ' and address. A renamed person in BlueOffice therefore produces a new contact
                    ' instead of updating the old one.
                    intAnsprechpersonenId = AnsprechpersonIDlesen(strGruppe, intAdrId)

                    ' Incremented before the statement is built, so the first row uses suffix 1,
                    ' the second suffix 2, and so on.
                    intCodeCounter = intCodeCounter + 1

                    ' A positive id means a contact with this name already exists and is updated;
                    ' 0 means it is inserted.
                    If intAnsprechpersonenId > 0 Then

                        ' The UPDATE leaves AdressenId unchanged and rewrites code, company, name,
                        ' salutation, phones, e-mail, remark and audit fields.
                        SqlString = "UPDATE mAdressenAnsprechpersonen Set Code = @Code" & CStr(intCodeCounter) & ", "
                        SqlString &= " FirmaId = @FirmaId" & CStr(intCodeCounter) & ", "
                        SqlString &= " Name = @Name" & CStr(intCodeCounter) & ", "
                        SqlString &= " Briefanrede = @Briefanrede" & CStr(intCodeCounter) & ", "
                        SqlString &= " Tel_direkt = @Tel_direkt" & CStr(intCodeCounter) & ", "
                        SqlString &= " Tel_Natel = @Tel_Natel" & CStr(intCodeCounter) & ", "
                        SqlString &= " EMail = @Email" & CStr(intCodeCounter) & ", "
                        SqlString &= " Bemerkungen = @Bemerkungen" & CStr(intCodeCounter) & ", "
                        SqlString &= " UpdatedBy = @Updatedby" & CStr(intCodeCounter) & ", "
                        SqlString &= " UpdatedDate = @UpdatedDate" & CStr(intCodeCounter) & " "
                        SqlString &= " Where AnsprechpersonenId = @AnsprechpersonenId" & CStr(intCodeCounter)

                        Try
                            ' The target connection is opened on the first write only and then
                            ' reused for all further rows.
                            If objSqlConnectionSIEMI.State <> ConnectionState.Open Then
                                objSqlConnectionSIEMI.ConnectionString = myConnectionString
                                objSqlConnectionSIEMI.Open()
                            End If

                            objSqlCommandSIEMI.Connection = objSqlConnectionSIEMI
                            objSqlCommandSIEMI.CommandText = SqlString

                            ' objSqlCommandSIEMI is the same command for every row, and
                            ' Parameters.Add keeps earlier rows' parameters in its collection. The
                            ' counter suffix (@Code1, @Code2, …) keeps each row's names distinct
                            ' from those already added.
                            objSqlCommandSIEMI.Parameters.Add("@Code" & CStr(intCodeCounter), SqlDbType.VarChar, 40, "Code").Value = strCode
                            objSqlCommandSIEMI.Parameters.Add("@FirmaId" & CStr(intCodeCounter), SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            objSqlCommandSIEMI.Parameters.Add("@Name" & CStr(intCodeCounter), SqlDbType.VarChar, 81, "Name").Value = strGruppe
                            objSqlCommandSIEMI.Parameters.Add("@Briefanrede" & CStr(intCodeCounter), SqlDbType.VarChar, 80, "Briefanrede").Value = strBriefanrede
                            objSqlCommandSIEMI.Parameters.Add("@Tel_direkt" & CStr(intCodeCounter), SqlDbType.VarChar, 20, "Tel_direkt").Value = strTelefon
                            objSqlCommandSIEMI.Parameters.Add("@Tel_Natel" & CStr(intCodeCounter), SqlDbType.VarChar, 20, "Tel_Natel").Value = strNatel
                            objSqlCommandSIEMI.Parameters.Add("@EMail" & CStr(intCodeCounter), SqlDbType.VarChar, 100, "EMail").Value = strEMail
                            objSqlCommandSIEMI.Parameters.Add("@Bemerkungen" & CStr(intCodeCounter), SqlDbType.VarChar, 300, "Bemerkungen").Value = strBemerkung
                            objSqlCommandSIEMI.Parameters.Add("@Updatedby" & CStr(intCodeCounter), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            objSqlCommandSIEMI.Parameters.Add("@UpdatedDate" & CStr(intCodeCounter), SqlDbType.DateTime, 8, "UpdatedDate").Value = myDate
                            objSqlCommandSIEMI.Parameters.Add("@AnsprechpersonenId" & CStr(intCodeCounter), SqlDbType.Int, 4, "AnsprechpersonenId").Value = intAnsprechpersonenId
                            objSqlCommandSIEMI.ExecuteNonQuery()

                        Catch myexception As Exception
                            ' An error on one row is only reported. The loop continues with the
                            ' next row, and bolRecordWritten is not changed.
                            MsgBox(myexception.Message)
                        End Try

                    Else

                        ' The INSERT links the new contact to intAdrId, the SIEMI address passed
                        ' in by the caller, not to the BlueOffice address number.
                        SqlString = "Insert Into mAdressenAnsprechpersonen (AdressenId, FirmaId, Code, Name, Briefanrede, Tel_direkt, Tel_Natel, EMail, Bemerkungen, UpdatedBy, UpdatedDate)"
                        SqlString &= " Values (@AdressenId" & CStr(intCodeCounter) & ", @FirmaId" & CStr(intCodeCounter) & ", @Code" & CStr(intCodeCounter) & ", @Name" & CStr(intCodeCounter) & ", @Briefanrede" & CStr(intCodeCounter) & ", @Tel_direkt" & CStr(intCodeCounter) & ", @Tel_Natel" & CStr(intCodeCounter) & ", @EMail" & CStr(intCodeCounter) & ", @Bemerkungen" & CStr(intCodeCounter) & ", @UpdatedBy" & CStr(intCodeCounter) & ", @UpdatedDate" & CStr(intCodeCounter) & ") "
                        Try
                            If objSqlConnectionSIEMI.State <> ConnectionState.Open Then
                                objSqlConnectionSIEMI.ConnectionString = myConnectionString
                                objSqlConnectionSIEMI.Open()
                            End If

                            objSqlCommandSIEMI.Connection = objSqlConnectionSIEMI
                            objSqlCommandSIEMI.CommandText = SqlString
                            ' AdressenId is bound only on the insert path, since the update path
                            ' matches by AnsprechpersonenId.
                            objSqlCommandSIEMI.Parameters.Add("@AdressenId" & CStr(intCodeCounter), SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                            objSqlCommandSIEMI.Parameters.Add("@FirmaId" & CStr(intCodeCounter), SqlDbType.Int, 4, "FirmaId").Value = gFirma
                            objSqlCommandSIEMI.Parameters.Add("@Code" & CStr(intCodeCounter), SqlDbType.VarChar, 40, "Code").Value = strCode
                            objSqlCommandSIEMI.Parameters.Add("@Name" & CStr(intCodeCounter), SqlDbType.VarChar, 81, "Name").Value = strGruppe
                            objSqlCommandSIEMI.Parameters.Add("@Briefanrede" & CStr(intCodeCounter), SqlDbType.VarChar, 80, "Briefanrede").Value = strBriefanrede
                            objSqlCommandSIEMI.Parameters.Add("@Tel_direkt" & CStr(intCodeCounter), SqlDbType.VarChar, 20, "Tel_direkt").Value = strTelefon
                            objSqlCommandSIEMI.Parameters.Add("@Tel_Natel" & CStr(intCodeCounter), SqlDbType.VarChar, 20, "Tel_Natel").Value = strNatel
                            objSqlCommandSIEMI.Parameters.Add("@EMail" & CStr(intCodeCounter), SqlDbType.VarChar, 100, "EMail").Value = strEMail
                            objSqlCommandSIEMI.Parameters.Add("@Bemerkungen" & CStr(intCodeCounter), SqlDbType.VarChar, 300, "Bemerkungen").Value = strBemerkung
                            objSqlCommandSIEMI.Parameters.Add("@Updatedby" & CStr(intCodeCounter), SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            objSqlCommandSIEMI.Parameters.Add("@UpdatedDate" & CStr(intCodeCounter), SqlDbType.DateTime, 8, "UpdatedDate").Value = myDate
                            objSqlCommandSIEMI.ExecuteNonQuery()

                        Catch myexception As Exception
                            MsgBox(myexception.Message, MsgBoxStyle.Critical, gSIEMI)
                        End Try

                    End If

                Loop

                ' On the normal path everything is closed here. The Finally block below repeats
                ' the disposal, and repeated Close and Dispose on these ADO.NET objects has no
                ' further effect.
                objSqlDatareader.Close()

                objSqlCommand.Dispose()
                objSqlCommandSIEMI.Dispose()
                objSqlConnectionSIEMI.Close()
                objSqlConnectionSIEMI.Dispose()
                objSqlConnection.Close()
                objSqlConnection.Dispose()

            Catch objSqlException As SqlException

                ' An SqlException from the BlueOffice connection or query is the only case that
                ' makes the function return False.
                MsgBox(objSqlException.Message, MsgBoxStyle.Critical, "SIEMI")
                bolRecordWritten = False

            Finally
                ' The reader is checked for Nothing because the exception may occur before
                ' ExecuteReader has assigned it.
                If objSqlDatareader IsNot Nothing Then objSqlDatareader.Close()
                objSqlCommand.Dispose()
                objSqlCommandSIEMI.Dispose()
                objSqlConnectionSIEMI.Dispose()
                objSqlConnection.Dispose()

            End Try

        Else

            'theoretisch sollte man nie hier landen
        End If

        ' True means the source query ran, or nothing was requested. It does not guarantee that
        ' every row was written.
        Return bolRecordWritten

    End Function

    ''' <summary>
    ''' Returns the AnsprechpersonenId of the contact named strSuche under address intAdrId and
    ''' company gFirma. Returns 0 when the name is empty, when intAdrId is not positive, when
    ''' nothing matches, or when the query fails.
    ''' </summary>
    Private Function AnsprechpersonIDlesen(ByVal strSuche As String, ByVal intAdrId As Int32) As Int32

        Dim intAnsprechpersonenId As Int32 = 0
        Dim objSqlConnection As New SqlConnection
        Dim objSqlCommand As New SqlCommand
        Dim objSqlDatareader As SqlDataReader
        Dim SqlString As String

        objSqlConnection.ConnectionString = myConnectionString
        objSqlConnection.Open() 'Open connection.

        Try
            ' Both conditions must hold. An empty name or a missing address id skips the query and
            ' yields 0, which the caller treats as "insert".
            If strSuche.Length > 0 And intAdrId > 0 Then
                SqlString = "SELECT AnsprechpersonenId from mAdressenAnsprechpersonen "
                SqlString &= " where FirmaId = @FirmaId "
                SqlString &= " AND AdressenId = @AdrId "
                ' The name is compared with equality, so the result depends on the exact composed
                ' text, including spacing.
                SqlString &= " AND Name = @Name "

                objSqlCommand.Connection = objSqlConnection
                objSqlCommand.CommandText = SqlString
                objSqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                objSqlCommand.Parameters.Add("@AdrId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                objSqlCommand.Parameters.Add("@Name", SqlDbType.VarChar, 81, "Name").Value = strSuche
                objSqlDatareader = objSqlCommand.ExecuteReader

                ' If several contacts share the name, the id of the last row read is returned.
                Do While objSqlDatareader.Read
                    If Not objSqlDatareader.IsDBNull(0) Then intAnsprechpersonenId = objSqlDatareader.GetValue(0)
                Loop

                objSqlDatareader.Close()
            End If
        Catch objSqlException As SqlException
            ' The error is shown and 0 is returned, so the caller falls back to inserting a new
            ' contact.
            MsgBox(objSqlException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        objSqlCommand.Dispose()
        objSqlConnection.Close()

        Return intAnsprechpersonenId

    End Function

#End Region

End Class
