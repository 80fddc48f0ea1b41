' Copies address data into a second database reached through myConnectionString2. It writes group
' assignments into two assignment tables and per-address field values into S_OBJEKTFELDER.
' BlueOfficeSchreibenGruppenLoeschen clears both assignment tables for one address.
' BlueOfficeSchreibenGruppen checks a code against a value table and inserts the assignment if the
' address lacks it, and BlueOfficeSchreibenDetail reads remarks and detail values of a local
' address and writes each to a named field, using the two reader functions to choose between
' update and insert. The writers share the form-level SqlString, open and close the connection
' around each statement, and return the expression bolReturn = False, so True means an error was
' flagged.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.Strings
Imports System.Data.SqlClient
Imports branevo.c.share

Imports System.Math
Imports Microsoft.Office.Interop
Imports GemBox.Document
Imports GemBox.Document.Tables
Imports GemBox.Document.Floating

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes every group assignment of one address from both assignment tables in a single batch
    ''' command, so a following run of BlueOfficeSchreibenGruppen starts from an empty set for that
    ''' address.
    ''' </summary>
    Private Function BlueOfficeSchreibenGruppenLoeschen(intADR_ID As Integer) As Boolean
        Dim bolReturn As Boolean = True
        Dim mySqlConnection As New SqlConnection()
        Dim mySqlCommand As New SqlCommand

        ' The two DELETE statements use distinct parameter names; both are bound below to the same
        ' address ID.
        SqlString = "delete from A_ZUTEILUNG0 where AZU_ADR=@AZU_ADR1 " 'Standard-gruppen SIEMI
        SqlString &= "delete from A_ZUTEILUNG1 where AZU_ADR=@AZU_ADR2 " 'Übergeordnete Kategorien: z. B.: Beratung oder interesse

        mySqlConnection.ConnectionString = myConnectionString2
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            mySqlCommand.Parameters.Add("@AZU_ADR1", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID
            mySqlCommand.Parameters.Add("@AZU_ADR2", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID

            ' Only DataException is caught below; an SqlException raised here is not a
            ' DataException and passes to the caller, as does a failure of Open above the Try.
            mySqlCommand.ExecuteNonQuery()

        Catch myError As System.Data.DataException
            MsgBox("Fehler beim Löschen der Gruppen! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
            bolReturn = False
        End Try

        mySqlCommand.Dispose()
        mySqlConnection.Close()
        mySqlConnection.Dispose()

        ' bolReturn stays True on success, so this returns False on success and True only after a
        ' caught DataException.
        Return bolReturn = False

    End Function

    ''' <summary>
    ''' Assigns one group code to an address in two tiers. If the first value table A_ZUTEILwert0
    ''' knows the code, it goes into A_ZUTEILUNG0; otherwise A_ZUTEILwert1 and A_ZUTEILUNG1 are
    ''' tried. bolUGruppe True lets some codes also assign a parent code through a recursive call,
    ''' and those calls pass False, so recursion is one level deep.
    ''' </summary>
    Private Function BlueOfficeSchreibenGruppen(intADR_ID As Integer, strCode As String, bolUGruppe As Boolean) As Boolean
        'Oberbegriff schreiben
        Dim bolReturn As Boolean = True
        ' Set when a value table contains strCode; it decides both whether the first-tier insert
        ' happens and whether the second tier runs at all.
        Dim bolCodeVorhanden As Boolean = False
        Dim bolOberCodeVorhanden As Boolean
        Dim mySqlConnection As New SqlConnection()
        Dim mySqlCommand As New SqlCommand

        ' The result of StartDBSQL2 only produces a message; the method continues either way with
        ' myConnectionString2.
        If StartDBSQL2("BRANEVO_AG", myServer) = False Then MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", vbOKOnly + vbInformation, gSoftware)

        'existiert ein Adressgruppeneintrag?
        SqlString = "select AZW_ID, AZW_Text from A_ZUTEILwert0 where AZW_Text=@AZW_Text"

        mySqlConnection.ConnectionString = myConnectionString2
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            mySqlCommand.Parameters.Add("@AZW_Text", SqlDbType.VarChar, 50, "AZW_Text").Value = strCode

            ' HasRows only tests existence; no row is read, so any number of matches counts the
            ' same.
            If mySqlCommand.ExecuteReader().HasRows Then
                bolCodeVorhanden = True
            End If
            mySqlCommand.Dispose()

            mySqlConnection.Close()
            mySqlConnection.Dispose()

            'SIEMI -> Wenn Codeeintrag = "SIEMI Ehemalige", dann schauen
            'hier wird Codeeintrag = "SIEMI Ehemalige" geändert in "SIEMI", also das der richtige Code gefunden wird

            If Not bolCodeVorhanden Then
                ' A code missing from the first value table but containing this phrase in any
                ' letter case is treated as present and rewritten to the shorter base code on the
                ' next line. The base code is then assigned in the first tier and the second tier
                ' is skipped.
                If InStr(strCode.ToUpper, "SIEMI EHEMALIGE") > 0 Then
                    bolCodeVorhanden = True
                    strCode = "SIEMI"
                End If
            End If

            'existiert schon ein Listeneintrag in blue-office? Wenn nicht, dann einfügen
            bolOberCodeVorhanden = False
            ' Checks whether this address already has the code, so a repeated run does not insert
            ' a duplicate row into A_ZUTEILUNG0.
            SqlString = "select AZU_ADR, AZU_Text from A_ZUTEILUNG0 where AZU_Text=@AZU_Text2 and AZU_ADR=@AZU_ADR2"
            mySqlConnection.ConnectionString = myConnectionString2
            mySqlConnection.Open()
            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = SqlString

                mySqlCommand.Parameters.Add("@AZU_ADR2", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID
                mySqlCommand.Parameters.Add("@AZU_Text2", SqlDbType.VarChar, 50, "AZU_Text").Value = strCode

                If mySqlCommand.ExecuteReader().HasRows Then
                    bolOberCodeVorhanden = True
                End If
                mySqlCommand.Dispose()

                mySqlConnection.Close()
                mySqlConnection.Dispose()

            Catch myError As System.Exception
                MsgBox("Fehler beim Prüfen ob vorhanden! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
                bolReturn = False
            End Try

            ' Inserts only when no error was flagged, the code exists in the value table and the
            ' address does not have it yet. An already assigned code skips the parent checks below
            ' as well.
            If bolReturn And bolCodeVorhanden And bolOberCodeVorhanden = False Then
                'Codeeintrag existiert. Jetzt certifizieren: Prüfung ob code - Event vorhanden.

                'einfügen
                SqlString = "Insert into A_ZUTEILUNG0 (AZU_ADR, AZU_Text) Values (@AZU_ADR, @AZU_Text)"

                mySqlConnection.ConnectionString = myConnectionString2
                mySqlConnection.Open()
                Try
                    mySqlCommand.Connection = mySqlConnection
                    mySqlCommand.CommandText = SqlString

                    mySqlCommand.Parameters.Add("@AZU_ADR", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID
                    mySqlCommand.Parameters.Add("@AZU_Text", SqlDbType.VarChar, 50, "AZU_Text").Value = strCode

                    mySqlCommand.ExecuteNonQuery()

                Catch myError As System.Data.DataException
                    MsgBox("Fehler beim Einfügen des Artikels! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
                    bolReturn = False
                End Try

                mySqlConnection.Close()
                mySqlConnection.Dispose()

                'Wenn der Oberbegriff geschrieben wird, dann auch alle Oberbegriffe schreiben
                'hier SofTax prüfen, ob der Oberbegriff geschrieben werden muss
                'hier TAX Software prüfen, ob der Oberbegriff geschrieben werden muss
                'hier Finanzverwaltung Finanz NB schreiben
                'hier Finanzverwaltung Handel schreiben


                If Mid(strCode.ToUpper, 1, 6) = "SOFTAX" And bolUGruppe = True Then

                    ' Compares the first six upper-cased characters, so every code starting with
                    ' this word also assigns the parent code. The parent is written only if its
                    ' own value-table lookup succeeds, and the recursive result is ignored here.
                    BlueOfficeSchreibenGruppen(intADR_ID, "SofTax", False)
                End If

                ' Same rule with a twelve-character prefix; codes that are shorter or differ in
                ' those characters do not trigger the parent assignment.
                If Mid(strCode.ToUpper, 1, 12) = "TAX SOFTWARE" And bolUGruppe = True Then

                    BlueOfficeSchreibenGruppen(intADR_ID, "TAX SOFTware", False)
                End If

                ' Matches the phrase anywhere in the code, not just as a prefix, so any code
                ' containing it pulls in the parent code.
                If InStr(strCode.ToUpper, "FINANZ MIT NB") > 0 And bolUGruppe = True Then

                    BlueOfficeSchreibenGruppen(intADR_ID, "Infoniqa ONE 50 Finanz mit NB", False)
                End If

                ' Any code containing this word anywhere, including the parent code itself,
                ' matches. The recursive call passes False, which stops it from calling itself
                ' again.
                If InStr(strCode.ToUpper, "HANDEL") > 0 And bolUGruppe = True Then

                    BlueOfficeSchreibenGruppen(intADR_ID, "Infoniqa ONE 50 Handel", False)
                End If

            End If

        Catch myError As System.Data.SqlClient.SqlException
            ' This outer handler catches only SqlException and leaves bolReturn unchanged. If the
            ' code lookup failed, bolCodeVorhanden is still False and the second tier below runs.
            MsgBox("Artikel konnten in blue office nicht gelesen werden! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'nun untergeordneten Schlüsselcode f. d. KD
        If bolReturn And bolCodeVorhanden = False Then 'SW-Anfang if

            ' The second tier runs only when the first value table lacked the code and the rename
            ' rule did not apply. It repeats the same sequence against the second tables: check
            ' the value table, check the existing assignment, then insert.
            SqlString = "select AZW_ID, AZW_Text from A_ZUTEILwert1 where AZW_Text=@AZW_Text2"

            mySqlConnection.ConnectionString = myConnectionString2
            mySqlConnection.Open()
            Try
                mySqlCommand.Connection = mySqlConnection
                mySqlCommand.CommandText = SqlString

                mySqlCommand.Parameters.Add("@AZW_Text2", SqlDbType.VarChar, 50, "AZW_Text").Value = strCode

                If mySqlCommand.ExecuteReader().HasRows Then
                    bolCodeVorhanden = True
                End If
                mySqlCommand.Dispose()

                mySqlConnection.Close()
                mySqlConnection.Dispose()

                'existiert schon ein Listeneintrag in blue-office? Wenn nicht, dann einfügen
                bolOberCodeVorhanden = False
                SqlString = "select AZU_ADR, AZU_Text from A_ZUTEILUNG1 where AZU_Text=@AZU_Text4 and AZU_ADR=@AZU_ADR4"
                mySqlConnection.ConnectionString = myConnectionString2
                mySqlConnection.Open()
                Try
                    mySqlCommand.Connection = mySqlConnection
                    mySqlCommand.CommandText = SqlString

                    mySqlCommand.Parameters.Add("@AZU_ADR4", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID
                    mySqlCommand.Parameters.Add("@AZU_Text4", SqlDbType.VarChar, 50, "AZU_Text").Value = strCode

                    If mySqlCommand.ExecuteReader().HasRows Then
                        bolOberCodeVorhanden = True
                    End If
                    mySqlCommand.Dispose()

                    mySqlConnection.Close()
                    mySqlConnection.Dispose()
                Catch myError As System.Exception
                    MsgBox("Fehler beim Einfügen der Adressgruppe! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
                    bolReturn = False
                End Try

                ' The same three conditions as the first tier: no error so far, the code is known
                ' in A_ZUTEILwert1, and the address lacks it in A_ZUTEILUNG1.
                If bolReturn And bolCodeVorhanden And bolOberCodeVorhanden = False Then
                    'Codeeintrag existiert. Jetzt certifizieren: Prüfung ob code - Event vorhanden.

                    'einfügen
                    SqlString = "Insert into A_ZUTEILUNG1 (AZU_ADR, AZU_Text) Values (@AZU_ADR5, @AZU_Text5)"

                    mySqlConnection.ConnectionString = myConnectionString2
                    mySqlConnection.Open()
                    Try
                        mySqlCommand.Connection = mySqlConnection
                        mySqlCommand.CommandText = SqlString

                        mySqlCommand.Parameters.Add("@AZU_ADR5", SqlDbType.Int, 4, "AZU_ADR").Value = intADR_ID
                        mySqlCommand.Parameters.Add("@AZU_Text5", SqlDbType.VarChar, 50, "AZU_Text").Value = strCode

                        mySqlCommand.ExecuteNonQuery()

                    Catch myError As System.Data.DataException
                        MsgBox("Fehler beim Einfügen der Adressgruppe! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
                        bolReturn = False
                    End Try
                End If


            Catch myError As System.Data.SqlClient.SqlException
                MsgBox("Adressgruppe konnte in blue office nicht gelesen werden! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
                bolReturn = False
            End Try

        End If 'SW-Ende if

        ' Final close after either tier. Every path above has already closed its connection before
        ' reaching this point.
        mySqlConnection.Close()
        mySqlConnection.Dispose()

        ' Same convention as the other writers: False means success, True means an error was
        ' flagged.
        Return bolReturn = False
    End Function

    ''' <summary>
    ''' Copies detail data of the local address intAdrIdSIEMI into named fields of target object
    ''' intAdrIDbo. Each field follows one pattern: look up its SOF_ID, update it when found and
    ''' insert it when the lookup returns 0. A lookup result of -1 matches neither branch, so
    ''' nothing is written. With bolNurUpdate True, only S_Bemerkungen and S_Bemerkung 1 to 4 are
    ''' written.
    ''' </summary>
    Private Function BlueOfficeSchreibenDetail(intAdrIDbo As Integer, intAdrIdSIEMI As Integer, strBem1 As String, strBem2 As String, strBem3 As String, strBem4 As String, strAdressGruppenRetour As String, bolNurUpdate As Boolean) As Boolean
        'Wichtige Details schreiben: KD-Nr., Nicht kündigen, installierte Version, offene Kündigungen, SIEMI - Bem 1 bis 4
        Dim bolReturn As Boolean = True
        Dim intS_ObjektFelderID As Integer
        ' Set to 1 once a customer number is present; later it routes the cancellation value to
        ' the register-1 field instead of the register-3 field.
        Dim intKuendSiWob As Short = 0
        Dim strModell, strKuendigungen, strObjektfelder, strBemerkung, strKDNR, strInstVersionS, strInstVersionA, strInstVersionB, strTreuhaenderC As String
        Dim strCodeS As String
        Dim strBööömmer() As String
        Dim strWert As String

        ' The code string serves as source for every DetailAdressenLesen call and is appended to
        ' Bemerkung 4 at the end.
        strCodeS = AdressenCodeLesen(intAdrIdSIEMI)
        strBemerkung = AdressenBemerkungLesen(intAdrIdSIEMI) 'für Bemerkung
        ' Detail values are read by index from the code string. Each block below trims its value
        ' and writes nothing when the result is empty.
        strKDNR = DetailAdressenLesen(strCodeS, 27, " ") 'KD-Nr.
        strInstVersionS = DetailAdressenLesen(strCodeS, 28, " ") 'Installierte Version SIEMI
        strInstVersionA = DetailAdressenLesen(strCodeS, 31, " ") 'Installierte Version Anbieter
        strModell = DetailAdressenLesen(strCodeS, 33, " ") 'Modell Anbieter
        strInstVersionB = DetailAdressenLesen(strCodeS, 34, " ") 'Installierte Version BüFo
        strKuendigungen = DetailAdressenLesen(strCodeS, 30, " ") 'weiterbetrieb(Kümdigungen = nicht kündigen!)
        strTreuhaenderC = DetailAdressenLesen(strCodeS, 35, " ")

        strObjektfelder = "T_Treuhänder-Code"

        strBööömmer = {"Kunden-Nr.", "Installierte Version", "Offene Kündigungen", "Bemerkung 1", "Bemerkung 2", "Bemerkung 3", "Bemerkung 4", "Memo 1", "Bemerkungen", "T_Installierte Version", Nothing, Nothing}
        strBööömmer(10) = strObjektfelder

        'S_KUNDEN-NR

        If strKDNR.Trim.Length > 0 And bolNurUpdate = False Then 'S_KUNDEN-NR
            ' The customer number and the provider's installed version are written together; the
            ' version step runs only if the customer-number write succeeded.
            intKuendSiWob = 1
            intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "I_Kunden-Nr.", 1)
            ' Updates only an existing field whose value is blank, so a value already present in
            ' the target is never overwritten. The value comes from a second query with the same
            ' filters.
            If intS_ObjektFelderID > 0 And BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "I_Kunden-Nr.", 1).Trim.Length = 0 Then 'S_KUNDEN-NR
                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strKDNR, "Text")
            ElseIf intS_ObjektFelderID = 0 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "I_Kunden-Nr.", strKDNR, 1)
            End If

            If bolReturn Then
                'I_Installierte Version
                intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "I_Installierte Version", 1)
                If intS_ObjektFelderID > 0 And BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "I_Installierte Version", 1).Trim.Length = 0 Then
                    bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strInstVersionA, "Text")
                ElseIf intS_ObjektFelderID = 0 Then
                    bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "I_Installierte Version", strInstVersionA, 1)
                End If
            End If

        End If


        ' Uses the field name held in strObjektfelder on register 2 with the same fill-if-blank
        ' rule. bolReturn now holds only this write's result, so an earlier failure can be
        ' replaced by a later success.
        If strTreuhaenderC.Trim.Length > 0 And bolNurUpdate = False Then
            intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, strObjektfelder, 2)
            If intS_ObjektFelderID > 0 And BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, strObjektfelder, 2).Trim.Length = 0 Then
                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strTreuhaenderC, "Text")
            ElseIf intS_ObjektFelderID = 0 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, strObjektfelder, strTreuhaenderC, 2)
            End If

        End If


        'S_Installierte Version: S_WOBverkauft
        If strInstVersionS.Trim.Length > 0 And bolNurUpdate = False Then
            ' Same fill-if-blank rule on register 3; it runs whether or not a customer number was
            ' present.
            intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Installierte Version", 3)
            If intS_ObjektFelderID > 0 And BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "S_Installierte Version", 3).Trim.Length = 0 Then
                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strInstVersionS, "Text")
            ElseIf intS_ObjektFelderID = 0 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Installierte Version", strInstVersionS, 3)
            End If
        End If

        'B_Installierte Version: B_WOBverkauft
        If strInstVersionB.Trim.Length > 0 And bolNurUpdate = False Then
            ' Same fill-if-blank rule for the register-5 version field.
            intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "B_Installierte Version", 5)
            If intS_ObjektFelderID > 0 And BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "B_Installierte Version", 5).Trim.Length = 0 Then
                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strInstVersionB, "Text")
            ElseIf intS_ObjektFelderID = 0 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "B_Installierte Version", strInstVersionB, 5)
            End If
        End If

        ' The cancellation value goes to I_Kündigungen on register 1 when a customer number was
        ' present, otherwise to S_Kündigungen on register 3. Example: strKDNR "4711" sets
        ' intKuendSiWob to 1, so the lookup and any insert use register 1.
        If bolReturn And bolNurUpdate = False Then
            strWert = ""

            'Kündigungen: S_WOBaufgegeben
            If intKuendSiWob = 1 Then
                intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "I_Kündigungen", 1)
                strWert = BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "I_Kündigungen", 1)
            Else
                intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Kündigungen", 3)
                strWert = BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "S_Kündigungen", 3)
            End If
            ' strWert comes from the same register as the ID, so the blank check and the update
            ' refer to the same field.
            If intS_ObjektFelderID > 0 And strWert.Trim.Length = 0 Then 'S_OET Wob Kündigung
                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strKuendigungen, "Text")
            ElseIf intS_ObjektFelderID = 0 And intKuendSiWob = 1 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "I_Kündigungen", strKuendigungen, 1)
            ElseIf intS_ObjektFelderID = 0 Then
                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Kündigungen", strKuendigungen, 3)
            End If
        End If

        If bolReturn Then

            If bolReturn Then
                If bolNurUpdate = False Then
                    'S_Memo 1
                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Memo 1", 3)
                    strWert = BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "S_Memo 1", 3)
                    If intS_ObjektFelderID > 0 And strWert.Trim.Length = 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBemerkung, "Memo")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Memo 1", strBemerkung, 3)
                    End If
                End If

                If bolReturn Then

                    'nun Alle Ansprechpersonen hinzufügen
                    If strAlleAnsprechpersonen.Length > 0 Then
                        strBemerkung = strBemerkung & vbCrLf & strAlleAnsprechpersonen
                    End If

                    ' Unlike the fields above, S_Bemerkungen is overwritten on every run,
                    ' including update-only runs, with no blank check.
                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkungen", 4)
                    If intS_ObjektFelderID > 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBemerkung, "Memo")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkungen", strBemerkung, 4)
                    End If
                End If

                If bolReturn Then
                    ' Bemerkung 1 to 3 are overwritten unconditionally, even when the passed text
                    ' is empty.
                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 1", 4)
                    If intS_ObjektFelderID > 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBem1, "Text")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 1", strBem1, 4)
                    End If
                End If

                If bolReturn Then
                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 2", 4)
                    If intS_ObjektFelderID > 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBem2, "Text")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 2", strBem2, 4)
                    End If
                End If

                If bolReturn Then
                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 3", 4)
                    If intS_ObjektFelderID > 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBem3, "Text")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 3", strBem3, 4)
                    End If
                End If

                If bolReturn Then

                    intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 4", 4)
                    ' Example: strBem4 " Hinweis " with code string "A,B" gives "Hinweis / A,B";
                    ' an empty or blank strBem4 gives just "A,B".
                    If strBem4.Trim.Length > 0 Then
                        strBemerkung = strBem4.Trim & " / " & strCodeS
                    Else
                        strBemerkung = strCodeS
                    End If
                    If intS_ObjektFelderID > 0 Then
                        bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strBemerkung, "Text")
                    ElseIf intS_ObjektFelderID = 0 Then
                        bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Bemerkung 4", strBemerkung, 4)
                    End If
                End If

            End If

            ' The model field is first made to exist, either inserted blank or reset to blank if
            ' already blank. This guarantees the loop below finds an ID.
            If bolNurUpdate = False Then
                'arbeits - Modell schreiben
                Dim astrGruppen As String() = Split(strAdressGruppenRetour, ",")

                intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Modell", 3)
                strWert = BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "S_Modell", 3)
                If intS_ObjektFelderID > 0 And strWert.Trim.Length = 0 Then
                    bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, "", "Text")
                ElseIf intS_ObjektFelderID = 0 Then
                    bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Modell", "", 3)
                End If


                ' The first recognised code decides the model, and every branch exits the loop
                ' after it. Example: "'01A','02W'" skips '01A', maps '02W' to the contract licence
                ' and writes it only if the field is still blank. A non-blank existing value ends
                ' the loop with no write.
                For C1 As Integer = 0 To astrGruppen.Length - 1
                    If astrGruppen(C1) <> "" Then
                        Dim bolSpeichern As Boolean = False
                        If astrGruppen(C1) = "02M" Or astrGruppen(C1) = "'02M'" Then
                            strModell = "Abo"
                            bolSpeichern = True
                        ElseIf astrGruppen(C1) = "02W" Or astrGruppen(C1) = "'02W'" Then
                            strModell = "Lizenz mit Vertrag"
                            bolSpeichern = True
                        ElseIf astrGruppen(C1) = "04K" Or astrGruppen(C1) = "'04K'" Then
                            strModell = "Lizenz ohne Vertrag"
                            bolSpeichern = True
                        Else
                            strModell = ""
                        End If
                        If bolSpeichern Then
                            intS_ObjektFelderID = BlueOfficeLesen_S_OBJEKTFELDER(intAdrIDbo, "S_Modell", 3)
                            strWert = BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrIDbo, "S_Modell", 3)
                            If intS_ObjektFelderID > 0 And strWert.Trim.Length = 0 Then
                                bolReturn = BlueOfficeUpdate_S_OBJEKTFELDER(intS_ObjektFelderID, strModell, "Text")
                                Exit For
                            ElseIf intS_ObjektFelderID = 0 Then
                                bolReturn = BlueOfficeInsert_S_OBJEKTFELDER(intAdrIDbo, "S_Modell", strModell, 3)
                                Exit For
                            Else
                                Exit For
                            End If

                        End If
                    End If
                Next

            End If

        End If

        ' Returns True when the last recorded write failed, False otherwise.
        Return bolReturn = False
    End Function

    ''' <summary>
    ''' Returns the SOF_ID of the field with this name and register on the CRM object, or 0 when
    ''' there is none. Callers treat 0 as "insert". With several matching rows the last one read
    ''' wins. On an error a message is shown and -1 is returned, so callers neither update nor insert.
    ''' </summary>
    Private Function BlueOfficeLesen_S_OBJEKTFELDER(intAdrID As Integer, strSuche As String, intRegister As Short) As Integer
        Dim mySqlConnection As New SqlConnection()
        Dim mySqlCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim intS_ObjektFelder As Integer = 0
        Dim strText1 As String

        ' Failure to start the database only shows a message; the query still runs against
        ' myConnectionString2.
        If StartDBSQL2("BRANEVO_AG", myServer) = False Then MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", vbOKOnly + vbInformation, gSoftware)

        ' The WHERE filters on SOD_Name and SOD_ControlIndex, so rows without a matching
        ' definition are dropped despite the outer join. A field counts only if its definition
        ' name and register both match.
        SqlString = "select S_OBJEKTFELDER.SOF_ObjektID, S_OBJEKTFELDER_DEF.SOD_Name,S_OBJEKTFELDER.SOF_ValueText,S_OBJEKTFELDER.SOF_ID "
        SqlString &= "from S_OBJEKTFELDER left outer join S_OBJEKTFELDER_DEF on S_OBJEKTFELDER.SOF_Key = S_OBJEKTFELDER_DEF.SOD_Key "
        SqlString &= "WHERE S_OBJEKTFELDER.SOF_ObjektID = @AdrId "
        SqlString &= "And S_OBJEKTFELDER_DEF.SOD_Name = @Suche "
        SqlString &= "And S_OBJEKTFELDER_DEF.SOD_ControlIndex = @Register "

        mySqlConnection.ConnectionString = myConnectionString2
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString


            mySqlCommand.Parameters.Add("@AdrId", SqlDbType.Int, 4, "SOF_ObjektID").Value = intAdrID
            mySqlCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 50, "SOD_Name").Value = strSuche
            mySqlCommand.Parameters.Add("@Register", SqlDbType.Int, 4, "SOD_ControlIndex").Value = intRegister

            myReader = mySqlCommand.ExecuteReader()

            ' Each row overwrites the previous one, so the SOF_ID of the last row returned is
            ' kept. No rows leaves the initial 0.
            Do While (myReader.Read())
                strText1 = myReader.GetValue(2).ToString() 'SOF_ValueText
                intS_ObjektFelder = myReader.GetValue(3) 'SOF_ID
            Loop

            mySqlCommand.Dispose()

        Catch myError As System.Exception
            MsgBox("Fehler beim Suchen von " & strSuche & " in blue office! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
            intS_ObjektFelder = -1
        End Try
        mySqlConnection.Close()
        mySqlConnection.Dispose()

        Return intS_ObjektFelder
    End Function

    ''' <summary>
    ''' Returns SOF_ValueText of the matching field, or "" when no row matches or an error occurs.
    ''' With several rows, the last row's text wins. A NULL value becomes "" through ToString, so
    ''' callers treat it as blank.
    ''' </summary>
    Private Function BlueOfficeLesen_S_OBJEKTFELDER_Wert(intAdrID As Integer, strSuche As String, intRegister As Short) As String
        Dim mySqlConnection As New SqlConnection()
        Dim mySqlCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim strAdressGruppenRetour As String = ""
        Dim intS_ObjektFelder As Integer

        ' Same database start as the ID lookup; a failure there only shows a message.
        If StartDBSQL2("BRANEVO_AG", myServer) = False Then MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", vbOKOnly + vbInformation, gSoftware)

        SqlString = "select S_OBJEKTFELDER.SOF_ObjektID, S_OBJEKTFELDER_DEF.SOD_Name,S_OBJEKTFELDER.SOF_ValueText,S_OBJEKTFELDER.SOF_ID "
        SqlString &= "from S_OBJEKTFELDER left outer join S_OBJEKTFELDER_DEF on S_OBJEKTFELDER.SOF_Key = S_OBJEKTFELDER_DEF.SOD_Key "
        SqlString &= "WHERE S_OBJEKTFELDER.SOF_ObjektID = @AdrId "
        SqlString &= "And S_OBJEKTFELDER_DEF.SOD_Name = @Suche "
        SqlString &= "And S_OBJEKTFELDER_DEF.SOD_ControlIndex = @Register "

        mySqlConnection.ConnectionString = myConnectionString2
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString


            mySqlCommand.Parameters.Add("@AdrId", SqlDbType.Int, 4, "SOF_ObjektID").Value = intAdrID
            mySqlCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 50, "SOD_Name").Value = strSuche
            mySqlCommand.Parameters.Add("@Register", SqlDbType.Int, 4, "SOD_ControlIndex").Value = intRegister

            myReader = mySqlCommand.ExecuteReader()

            ' The loop mirrors the ID lookup, so with duplicates the ID and the text read by the
            ' callers come from the same last row, given the same row order.
            Do While (myReader.Read())
                strAdressGruppenRetour = myReader.GetValue(2).ToString() 'SOF_ValueText
                intS_ObjektFelder = myReader.GetValue(3) 'SOF_ID

            Loop

            mySqlCommand.Dispose()

        Catch myError As System.Exception
            ' No sentinel is set on error; the caller sees "" as if the field were blank. The
            ' matching ID lookup returns -1 in that case, so neither update nor insert runs.
            MsgBox("Fehler beim Suchen von " & strSuche & " in blue office! " & myError.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mySqlConnection.Close()
        mySqlConnection.Dispose()

        Return strAdressGruppenRetour
    End Function

End Class
