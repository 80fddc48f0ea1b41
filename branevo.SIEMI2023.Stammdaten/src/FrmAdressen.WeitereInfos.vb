' Builds a read-only summary of further information about one address, and exchanges contact
' persons and address numbers with a second database reached through myConnectionString2.
' AnzeigeWeitereInfos fills LbWeitereInfos in a fixed order of sections: extra fields read from
' the form's controls, then contact persons, sub-addresses, main addresses and remarks. Each
' section gets a header only when it has content. BlueOfficeSchreibenAnsprechperson adds a contact
' person to the second database unless a matching one exists, and BlueOffice_Lesen_AdrNr maps a
' local address to an address number there. Every method builds its statements in the class-level
' SqlString, so each call overwrites it, and SqlExceptions caught in the Try blocks are shown in a
' message box rather than passed on.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generierter Code "

#End Region


    ''' <summary>
    ''' Fills LbWeitereInfos for the address whose search key is strSuchschl. The list and the form
    ''' fields are reset first, so a blank key leaves both empty and runs no query. boAusgabe is
    ''' reset at the start of each section and records whether that section's header has been
    ''' written yet.
    ''' </summary>
    Private Sub AnzeigeWeitereInfos(strSuchschl As String)
        Dim myLabel As System.Windows.Forms.Label
        Dim myText As Infragistics.Win.UltraWinEditors.UltraTextEditor
        Dim myTextN As Infragistics.Win.UltraWinEditors.UltraTextEditor
        Dim strInfo As String
        Dim strInfoHeader As String
        Dim boAusgabe As Boolean

        boAusgabe = False
        LbWeitereInfos.Items.Clear()
        FelderNeu2()
        If strSuchschl.Trim.Length > 0 Then
            ' intSuchId is looked up once and reused by the main-address and remark queries, which
            ' filter by id instead of by key. DatenLesen2 runs before the loop below, so the loop
            ' reads whatever that call leaves in the extra-field controls.
            Dim intSuchId As Integer = AdressenIdLesen(strSuchschl)
            DatenLesen2(strSuchschl)

            'Zusatzfelder
            For i As Int16 = 1 To 20
                strInfo = ""
                ' Controls are found by name on TabPage3 inside TabControl1, numbered 1 to 20.
                ' TryCast yields Nothing for a missing or differently typed control, which the
                ' checks below rely on.
                myLabel = TryCast(Me.Controls("TabControl1").Controls("TabPage3").Controls(String.Format("LblZusatz{0}", i)), System.Windows.Forms.Label)
                myText = TryCast(Me.Controls("TabControl1").Controls("TabPage3").Controls(String.Format("TxtZus{0}", i)), Infragistics.Win.UltraWinEditors.UltraTextEditor)
                myTextN = TryCast(Me.Controls("TabControl1").Controls("TabPage3").Controls(String.Format("TxtZusN{0}", i)), Infragistics.Win.UltraWinEditors.UltraTextEditor)

                ' A slot is skipped entirely when its TxtZus control is missing, even if TxtZusN
                ' exists. Example: label "Farbe", text "rot" and second field "2" give "Farbe: rot
                ' 2". Without a label, only the trimmed text is used.
                If IsNothing(myText) = False Then
                    If myText.Text.Trim.Length > 0 Then
                        If IsNothing(myLabel) = False Then
                            strInfo = myLabel.Text.Trim & ": " & myText.Text
                        Else
                            strInfo = myText.Text.Trim
                        End If
                    End If
                    If IsNothing(myTextN) = False Then
                        If myTextN.Text.Trim.Length > 0 Then
                            ' If the main text is empty but the second field is filled, the entry
                            ' starts with a space, e.g. " 2". It is still listed, because only the
                            ' trimmed length is tested.
                            strInfo = strInfo & " " & myTextN.Text.Trim
                        End If
                    End If

                    If strInfo.Trim.Length > 0 Then
                        ' The "Zusatzfelder" header is written once, just before the first
                        ' non-empty slot, so a form with no filled slots shows no such section.
                        If boAusgabe = False Then
                            LbWeitereInfos.Items.Add("Zusatzfelder")
                            boAusgabe = True
                        End If
                        LbWeitereInfos.Items.Add(strInfo)
                    End If
                End If
            Next

            'Ansprechpersonen
            Dim myConnection As New SqlConnection
            ' One connection and one command serve all four queries below. Parameters is never
            ' cleared, so parameters from earlier queries stay attached. That is why each later
            ' query uses names not taken before, such as @Suchschluessel2 and @FirmaId3.
            Dim myCommand As New SqlCommand
            Dim myReader As SqlDataReader
            boAusgabe = False
            ' Contacts are found through the address's search key, limited to the current company
            ' gFirma and sorted by name.
            SqlString = "SELECT mAdressenAnsprechpersonen.AnsprechpersonenId, mAdressen.Suchschluessel, mAdressenAnsprechpersonen.Name, mAdressenAnsprechpersonen.Code, mAdressenAnsprechpersonen.Tel_direkt, mAdressenAnsprechpersonen.Tel_Natel, mAdressenAnsprechpersonen.Email  FROM mAdressenAnsprechpersonen "
            SqlString = SqlString & "INNER JOIN mAdressen on mAdressen.AdressenId = mAdressenAnsprechpersonen.AdressenId Where "
            SqlString = SqlString & " mAdressen.Suchschluessel = @Suchschluessel AND "
            SqlString = SqlString & " mAdressenAnsprechpersonen.FirmaId = @FirmaId "
            SqlString = SqlString & " ORDER By mAdressenAnsprechpersonen.Name"
            myConnection.ConnectionString = myConnectionString
            ' The connection stays open until the end of the method. Each reader is closed before
            ' the next query reuses the same connection and command.
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuchschl
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    strInfo = ""
                    If boAusgabe = False Then
                        ' A blank item separates this section from earlier ones, but only when the
                        ' list already holds more than one item. The header is written on the
                        ' first row, even if that row yields no text.
                        If LbWeitereInfos.Items.Count > 1 Then
                            LbWeitereInfos.Items.Add(" ")
                        End If
                        LbWeitereInfos.Items.Add("Ansprechpersonen")
                        boAusgabe = True
                    End If

                    ' Each row becomes "Code: Name direct mobile email", and null columns are left
                    ' out. For example, a row with only a code and an email gives "Code: email".
                    If myReader.IsDBNull(3) = False Then
                        strInfo = strInfo & myReader.GetString(3) & ": "
                    End If

                    If myReader.IsDBNull(2) = False Then
                        strInfo = strInfo & myReader.GetString(2) & " "
                    End If

                    If myReader.IsDBNull(4) = False Then
                        strInfo = strInfo & myReader.GetString(4) & " " 'Tel direkt
                    End If

                    If myReader.IsDBNull(5) = False Then
                        strInfo = strInfo & myReader.GetString(5) & " " 'Tel mobil
                    End If

                    If myReader.IsDBNull(6) = False Then
                        strInfo = strInfo & myReader.GetString(6) 'eMail
                    End If

                    If strInfo.Trim.Length > 0 Then
                        LbWeitereInfos.Items.Add(strInfo)
                    End If
                End While
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message)
            End Try

            'Unteradressen
            boAusgabe = False
            ' Lists the addresses linked as sub-addresses of this one. HauptID is matched through
            ' a subquery on key and company, and the left join keeps link rows whose UnterId has
            ' no address.
            SqlString = "SELECT mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode, mAdressenUnterAdressen.UnterId "
            SqlString = SqlString & " From mAdressenUnterAdressen Left JOIN mAdressen ON mAdressen.AdressenId = mAdressenUnterAdressen.UnterId Where "
            SqlString = SqlString & " mAdressenUnterAdressen.HauptID = (Select AdressenId from mAdressen Where Suchschluessel = @Suchschluessel2 "
            SqlString = SqlString & " And mAdressen.FirmaId = @FirmaId2 "
            SqlString = SqlString & ")"
            SqlString = SqlString & " Order by mAdressen.Suchschluessel"
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@Suchschluessel2", SqlDbType.VarChar, 50, "Suchschluessel2").Value = strSuchschl
                myCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId2").Value = gFirma
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    strInfo = ""
                    If myReader.IsDBNull(2) = False Then
                        ' intUnterAdressenId is a class-level field, so this loop overwrites it
                        ' for the rest of the form. Rows whose id is zero or negative are skipped.
                        intUnterAdressenId = CInt(myReader.GetValue(2))
                        If intUnterAdressenId > 0 Then
                            If myReader.IsDBNull(1) = False Then
                                strInfo = strInfo & myReader.GetString(1) & ": "
                            End If
                            ' Line breaks in the text from AdressenLesen are turned into commas,
                            ' so a three-line block with a code becomes "Code: line1, line2,
                            ' line3".
                            strInfoHeader = AdressenLesen(intUnterAdressenId, True, False, False, False)
                            strInfo = strInfo & Replace(strInfoHeader, Chr(13) & Chr(10), ", ")
                            If strInfo.Trim.Length > 0 Then
                                If boAusgabe = False Then
                                    If LbWeitereInfos.Items.Count > 1 Then
                                        LbWeitereInfos.Items.Add(" ")
                                    End If
                                    LbWeitereInfos.Items.Add("Unteradressen")
                                    boAusgabe = True
                                End If
                                LbWeitereInfos.Items.Add(strInfo)
                            End If
                        End If
                    End If
                End While
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message)
            End Try

            'Hauptadressen
            boAusgabe = False
            ' Works in the reverse direction: finds links in which this address is the sub-address
            ' and shows the search key of each main address. Rows whose main address is missing
            ' come back with a null key and are skipped.
            SqlString = "SELECT mAdressen.Suchschluessel, mAdressenUnterAdressen.UnterAdressenCode, mAdressenUnterAdressen.UnterId "
            SqlString = SqlString & " From mAdressenUnterAdressen Left OUTER JOIN mAdressen ON mAdressen.AdressenId = mAdressenUnterAdressen.HauptId Where "
            SqlString = SqlString & " mAdressenUnterAdressen.UnterId =  @UnterId "
            SqlString = SqlString & " Order by mAdressen.Suchschluessel"
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                ' This query filters only by intSuchId and does not use gFirma.
                myCommand.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intSuchId
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    strInfo = ""
                    If myReader.IsDBNull(0) = False Then
                        If myReader.IsDBNull(1) = False Then
                            strInfo = myReader.GetString(1) & ": "
                        End If
                        ' Column 0 is read only after its null check; the code prefix is optional,
                        ' giving either "Code: Key" or just "Key".
                        strInfo = strInfo & myReader.GetString(0)
                        If strInfo.Trim.Length > 0 Then
                            If boAusgabe = False Then
                                If LbWeitereInfos.Items.Count > 1 Then
                                    LbWeitereInfos.Items.Add(" ")
                                End If
                                LbWeitereInfos.Items.Add("Hauptadresse für")
                                boAusgabe = True
                            End If
                            LbWeitereInfos.Items.Add(strInfo)
                        End If
                    End If
                End While
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message)
            End Try

            'Bemerkungen
            Dim asplit() As String
            boAusgabe = False
            ' Remarks are read by address id and current company.
            SqlString = "SELECT Bemerkung From mAdressenBemerkung Where AdressenId = @AdressenId "
            SqlString = SqlString & " And FirmaId = @FirmaId3 "
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intSuchId
                myCommand.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId3").Value = gFirma
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    ' The header is written on the first row, even if that row's remark is null.
                    If boAusgabe = False Then
                        If LbWeitereInfos.Items.Count > 1 Then
                            LbWeitereInfos.Items.Add(" ")
                        End If
                        LbWeitereInfos.Items.Add("Bemerkungen")
                        boAusgabe = True
                    End If

                    If myReader.IsDBNull(0) = False Then
                        strInfo = myReader.GetString(0)
                        ' Each remark is split at CR LF, and every non-empty line becomes its own
                        ' list item. Lines holding only spaces are kept, because their length is
                        ' not trimmed.
                        asplit = Split(strInfo, Chr(13) & Chr(10))
                        For iLine As Int16 = 0 To asplit.Length - 1
                            If asplit(iLine).Length > 0 Then
                                LbWeitereInfos.Items.Add(asplit(iLine))
                            End If
                        Next
                    End If
                End While
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message)
            End Try

            myConnection.Close()

        End If
    End Sub

    ''' <summary>
    ''' The recursion always climbs to the topmost control, and each level replaces its own match
    ''' with the result from above. So the function returns the top-level control when that control
    ''' implements IFormAction, and Nothing otherwise, even when ctrl or an intermediate parent
    ''' implements it. For a Nothing argument both tests fail and Nothing is returned.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As branevo.SIEMI2023.Common.IFormAction
        Dim result As branevo.SIEMI2023.Common.IFormAction = Nothing
        If TypeOf ctrl Is branevo.SIEMI2023.Common.IFormAction Then
            result = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
        End If
        If Not ctrl Is Nothing AndAlso Not ctrl.Parent Is Nothing Then
            result = GetMIDParent(ctrl.Parent)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Writes a contact person for address intAdrID to the second database only when no matching
    ''' one is found. Returns False on success and also when nothing is written; it returns True
    ''' only after an SqlException in the lookup or the insert. strTelG is used only as a fallback
    ''' for the direct number.
    ''' </summary>
    Private Function BlueOfficeSchreibenAnsprechperson(intAdrID As Integer, strName As String, strTelD As String, strTelM As String, strTelF As String, strTelG As String, strEMail As String, strCode As String, strBem As String, strBriefanrede1 As String,
                                                       Optional strStrasse As String = "", Optional strPostfach As String = "", Optional strLand As String = "", Optional strPLZ As String = "", Optional strOrt As String = "", Optional strAnrede As String = "", Optional strIntenet As String = "") As Boolean
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim asplit As String()
        Dim intAASId As Integer = 0
        BlueOfficeSchreibenAnsprechperson = False
        'Lesen: (Name muss passen)
        asplit = Split(strName, " ")
        ' Address id and code must always match exactly; only the name test is loosened.
        SqlString = "select AAS_ID, AAS_ADR_ID from A_ANSPRECHPARTNER where AAS_ADR_ID=@AdrIdTest and AAS_Code0=@AAS_Code0Test "
        SqlString = SqlString & "and (AAS_Namen=@NameTest "
        If asplit.Count > 0 Then
            If asplit(0).Trim.Length > 0 Then
                SqlString = SqlString & "or AAS_Namen like @NameLike0 Or AAS_Vorname like @NameLike0 "
                myCommand.Parameters.Add("@NameLike0", SqlDbType.VarChar, 32).Value = "%" & Mid(asplit(0), 1, 30) & "%"
            End If
        End If
        If asplit.Count > 1 Then
            If asplit(1).Trim.Length > 0 Then
                SqlString = SqlString & "or AAS_Namen like @NameLike1 Or AAS_Vorname like @NameLike1 "
                myCommand.Parameters.Add("@NameLike1", SqlDbType.VarChar, 32).Value = "%" & Mid(asplit(1), 1, 30) & "%"
            End If
        End If
        If asplit.Count > 2 Then
            If asplit(2).Trim.Length > 0 Then
                SqlString = SqlString & "or AAS_Namen like @NameLike2 Or AAS_Vorname like @NameLike2 "
                myCommand.Parameters.Add("@NameLike2", SqlDbType.VarChar, 32).Value = "%" & Mid(asplit(2), 1, 30) & "%"
            End If
        End If
        SqlString = SqlString & ") "
        Try
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add("@AdrIdTest", SqlDbType.Int, 4, "AAS_ADR_ID").Value = intAdrID
            myCommand.Parameters.Add("@NameTest", SqlDbType.VarChar, 30, "AAS_Namen").Value = Mid(strName, 1, 30)
            myCommand.Parameters.Add("@AAS_Code0Test", SqlDbType.VarChar, 30, "AAS_Code0").Value = Mid(strCode, 1, 30)
            ' If several contacts match, the id of the last row with a non-null id is kept. Any id
            ' above zero suppresses the insert below.
            myReader = myCommand.ExecuteReader()
            intAASId = 0
            While myReader.Read()
                If myReader.IsDBNull(0) = False Then
                    intAASId = CInt(myReader.GetValue(0))
                End If
            End While
            ' Closing the connection also ends the reader, which must be gone before the same
            ' command and connection are used for the insert.
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
            ' On a lookup error the function returns True at once, so no insert is attempted and
            ' the phone numbers are not processed.
            BlueOfficeSchreibenAnsprechperson = True
            myConnection.Close()
            Exit Function
        End Try

        strTelD = FncStr_TrimAll(strTelD)
        If strTelD.Length > 0 Then
            ' A leading double zero is replaced by "+". A single leading zero is replaced by
            ' the Swiss prefix, e.g. "0441234567" becomes
            ' "+41441234567". Numbers without a leading zero are kept as they are. The same
            ' rule applies to the three numbers below.
            If Mid(strTelD, 1, 2) = "00" Then
                ' Example: "0041441234567" becomes "+41441234567".
                strTelD = "+" & Mid(strTelD, 3)
            ElseIf Mid(strTelD, 1, 1) = "0" Then
                strTelD = "+41" & Mid(strTelD, 2, strTelD.Length - 1)
            End If
        End If

        strTelG = FncStr_TrimAll(strTelG)
        If strTelG.Length > 0 Then
            If Mid(strTelG, 1, 2) = "00" Then
                strTelG = "+" & Mid(strTelG, 3)
            ElseIf Mid(strTelG, 1, 1) = "0" Then
                strTelG = "+41" & Mid(strTelG, 2, strTelG.Length - 1)
            End If
        End If

        strTelM = FncStr_TrimAll(strTelM)
        If strTelM.Length > 0 Then
            If Mid(strTelM, 1, 2) = "00" Then
                strTelM = "+" & Mid(strTelM, 3)
            ElseIf Mid(strTelM, 1, 1) = "0" Then
                strTelM = "+41" & Mid(strTelM, 2, strTelM.Length - 1)
            End If
        End If

        strTelF = FncStr_TrimAll(strTelF)
        If strTelF.Length > 0 Then
            If Mid(strTelF, 1, 2) = "00" Then
                strTelF = "+" & Mid(strTelF, 3)
            ElseIf Mid(strTelF, 1, 1) = "0" Then
                strTelF = "+41" & Mid(strTelF, 2, strTelF.Length - 1)
            End If
        End If

        ' The lookup's parameters are still attached to myCommand, which is why the insert uses
        ' different parameter names.
        If intAASId <= 0 Then
            SqlString = "INSERT INTO A_ANSPRECHPARTNER "
            SqlString = SqlString & "(AAS_ADR_ID, AAS_Code0, AAS_Namen, AAS_SBTEL1, AAS_SBTEL2, AAS_SBFAX, AAS_Email, AAS_Memo, AAS_Briefanrede, AAS_Strasse, AAS_Postfach, AAS_Land, AAS_PLZ, AAS_Ort, AAS_Anrede, AAS_Internet) Values "
            SqlString = SqlString & "(@AAS_ADR_ID, @AAS_Code0, @AAS_Namen, @AAS_SBTEL1, @AAS_SBTEL2, @AAS_SBFAX, @AAS_Email, @AAS_Memo, @AAS_Briefanrede, @AAS_Strasse, @AAS_Postfach, @AAS_Land, @AAS_PLZ, @AAS_Ort, @AAS_Anrede, @AAS_Internet) "
            Try
                myConnection.ConnectionString = myConnectionString2
                myConnection.Open()
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@AAS_ADR_ID", SqlDbType.Int, 4, "AAS_ADR_ID").Value = intAdrID
                ' Salutation, name and code are cut to 30 characters. The other text values are
                ' passed without cutting.
                myCommand.Parameters.Add("@AAS_Anrede", SqlDbType.VarChar, 30, "AAS_Anrede").Value = Mid(strAnrede.Trim, 1, 30)
                myCommand.Parameters.Add("@AAS_Namen", SqlDbType.VarChar, 30, "AAS_Namen").Value = Mid(strName.Trim, 1, 30)
                myCommand.Parameters.Add("@AAS_Code0", SqlDbType.VarChar, 30, "AAS_Code0").Value = Mid(strCode, 1, 30)
                ' The first phone column takes the direct number, or strTelG when the direct
                ' number is empty after normalization.
                If strTelD.Length > 0 Then
                    myCommand.Parameters.Add("@AAS_SBTEL1", SqlDbType.VarChar, 25, "AAS_SBTEL1").Value = strTelD
                Else
                    myCommand.Parameters.Add("@AAS_SBTEL1", SqlDbType.VarChar, 25, "AAS_SBTEL1").Value = strTelG
                End If
                myCommand.Parameters.Add("@AAS_SBTEL2", SqlDbType.VarChar, 25, "AAS_SBTEL2").Value = strTelM
                myCommand.Parameters.Add("@AAS_SBFAX", SqlDbType.VarChar, 25, "AAS_SBFAX").Value = strTelF
                myCommand.Parameters.Add("@AAS_Email", SqlDbType.VarChar, 100, "AAS_Email").Value = strEMail
                myCommand.Parameters.Add("@AAS_Memo", SqlDbType.VarChar, 5000, "AAS_Memo").Value = strBem
                myCommand.Parameters.Add("@AAS_Briefanrede", SqlDbType.VarChar, 50, "AAS_Briefanrede").Value = strBriefanrede1
                myCommand.Parameters.Add("@AAS_Strasse", SqlDbType.VarChar, 30, "AAS_Strasse").Value = strStrasse
                myCommand.Parameters.Add("@AAS_Postfach", SqlDbType.VarChar, 30, "AAS_Postfach").Value = strPostfach
                myCommand.Parameters.Add("@AAS_Land", SqlDbType.VarChar, 20, "AAS_Land").Value = strLand
                myCommand.Parameters.Add("@AAS_PLZ", SqlDbType.VarChar, 10, "AAS_PLZ").Value = strPLZ
                myCommand.Parameters.Add("@AAS_Ort", SqlDbType.VarChar, 30, "AAS_Ort").Value = strOrt
                myCommand.Parameters.Add("@AAS_Internet", SqlDbType.VarChar, 255, "AAS_Internet").Value = strIntenet
                myCommand.ExecuteNonQuery()
            Catch myException As SqlException
                MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                ' An insert error is reported only through the True result and the message box.
                BlueOfficeSchreibenAnsprechperson = True
            End Try
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        End If
    End Function

    ''' <summary>
    ''' Returns the address number ADR_NR in the second database for local address intReAdrId. A
    ''' number already stored in FAdressenID is checked for existence there; if none is stored, the
    ''' number is searched for by exact name, first name and postal code. Returns 0 when nothing is
    ''' found.
    ''' </summary>
    Private Function BlueOffice_Lesen_AdrNr(intReAdrId As Integer) As Integer
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim strNameR As String
        Dim strVornameR As String
        Dim strPLZR As String
        Dim intReAdrNr As Integer
        Dim intReAdrId_BlueOffice As Integer = 0
        BlueOffice_Lesen_AdrNr = 0
        intReAdrNr = 0
        strNameR = ""
        strVornameR = ""
        strPLZR = ""
        ' The inner join with mSprache means an address without a matching language row returns no
        ' row. In that case name, first name and postal code stay empty, and FAdressenID counts as
        ' 0.
        SqlString = "SELECT mAdressen.Suchschluessel, mAdressen.Name, mAdressen.VorName, mSprache.SpracheName, mAdressen.PLZ, mAdressen.FAdressenID "
        SqlString = SqlString & "FROM mAdressen INNER JOIN mSprache ON mAdressen.SpracheId = mSprache.SpracheId "
        SqlString = SqlString & "Where mAdressen.AdressenId = @AdressenId "
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intReAdrId
            myReader = myCommand.ExecuteReader()
            While myReader.Read()
                If myReader.IsDBNull(1) = True Then
                    strNameR = ""
                Else
                    strNameR = myReader.GetString(1)
                End If

                If myReader.IsDBNull(2) = True Then
                    strVornameR = ""
                Else
                    strVornameR = myReader.GetString(2)
                End If

                If myReader.IsDBNull(4) = True Then
                    strPLZR = ""
                Else
                    strPLZR = myReader.GetString(4)
                End If

                ' A FAdressenID that is null or not numeric counts as 0, which sends the lookup to
                ' the name search below.
                If myReader.IsDBNull(5) = True Then
                    intReAdrNr = 0
                Else
                    If IsNumeric(myReader.GetValue(5)) = True Then
                        intReAdrNr = CInt(myReader.GetValue(5))
                    Else
                        intReAdrNr = 0
                    End If
                End If
            End While
            myReader.Close()
            myCommand.Dispose()
        Catch myException As SqlException
            MsgBox("Fehler beim Lesen der Rechnungsadresse", MsgBoxStyle.Exclamation, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()

        If intReAdrNr = 0 Then
            ' Name, first name and postal code must all match exactly. If several addresses match,
            ' the ADR_NR of the last row is kept; if none match, the result stays 0.
            SqlString = "select ADR_ID, ADR_NR from A_ADRESSEN where ADR_Name=@Name and ADR_Vorname=@Vorname and ADR_PLZ=@PLZ"
            ' StartDBSQL2 is called before myConnectionString2 is used. A False result only shows
            ' a message, and the open below still runs.
            If StartDBSQL2("BRANEVO_AG", myServer) = False Then
                MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
            End If
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = Mid(strNameR, 1, 50)
                myCommand.Parameters.Add("@Vorname", SqlDbType.VarChar, 30, "Vorname").Value = Mid(strVornameR, 1, 30)
                myCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = Mid(strPLZR, 1, 10)
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    intReAdrNr = myReader.GetInt32(1)
                End While
                myCommand.Dispose()
            Catch myException As SqlException
                MsgBox("Rechnungsadresse konnte in blue office nicht gelesen werden! " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
        Else
            ' A stored number is only accepted if a row with that ADR_NR exists.
            SqlString = "select ADR_ID, ADR_NR from A_ADRESSEN where ADR_NR=@AdrNrId"
            If StartDBSQL2("BRANEVO_AG", myServer) = False Then
                MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
            End If
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@AdrNrId", SqlDbType.Int, 4, "ADR_NR").Value = intReAdrNr
                myReader = myCommand.ExecuteReader()
                While myReader.Read()
                    intReAdrId_BlueOffice = myReader.GetInt32(0)
                End While
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
                ' -1 marks a failed query, so a database error does not clear the stored link.
                ' Only an empty result, which leaves the value at 0, clears it.
                intReAdrId_BlueOffice = -1
            End Try
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
            If intReAdrId_BlueOffice = 0 Then
                intReAdrNr = 0
                ' UpdateFAdressenId(intReAdrId, 0) removes the stored number, so the next call
                ' falls back to the name search. Example: FAdressenID 1234 with no row ADR_NR 1234
                ' returns 0 and clears the stored number.
                UpdateFAdressenId(intReAdrId, 0)
            End If
        End If
        ' This closes the connection left open by the name-search branch. After the other branch,
        ' Close and Dispose run a second time here, which has no further effect.
        myConnection.Close()
        myConnection.Dispose()
        BlueOffice_Lesen_AdrNr = intReAdrNr

    End Function


End Class
