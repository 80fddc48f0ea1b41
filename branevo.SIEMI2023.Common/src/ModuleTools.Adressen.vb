' Reads single values from SQL Server tables: currency factors, service group ids and names,
' address ids and search keys, birthdays, formatted address blocks, contact names and emails, code
' ids, and country names and ids. Each function creates its own SqlConnection from
' myConnectionString, runs one parameterized query, and returns a default value (1, 0 or an empty
' string) when the input is blank or no row matches. Most functions loop over the reader so that
' the last returned row wins. A SqlException is shown in a message box and the default is
' returned, while other exceptions reach the caller. Many queries are limited to the module-wide
' gFirma. AdressenLesen builds on the other functions: it calls AdressenZusatz2Lesen,
' AdressenEMailLesen and LandLesen, and each of those opens a connection of its own.
Imports branevo.SIEMI2023.Common.NewEnums
Imports System.Data.SqlClient
Imports System.Web
Imports System.Text

Partial Public Module ModuleTools

#Region "Leistungen"
#Region "Leistungen Tabelle"
    ''' <summary>
    ''' Returns the Faktor column of the mWaehrung row whose Code matches within gFirma. It falls
    ''' back to 1 when the code is blank, no row matches, Faktor is NULL or a SqlException occurs,
    ''' so callers can always multiply by the result. For example, a matching row with Faktor 0.95
    ''' turns an amount of 200 into 190 when the caller multiplies.
    ''' </summary>
    Function WaehrungFaktorLesen(ByVal strCode As String) As Double

        'Von welcher Währung auf CHF
        'Von welcher Währung auf CHF
        Dim dWaehFaktor As Double = 1

        ' The SqlCommand and SqlConnection are created per call and are not shared with other
        ' functions.
        Dim strAbfrage As String
        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try block, so a failure to open it is not handled
        ' here and goes to the caller.
        mySqlConnection.Open()
        Try

            ' A blank code skips the query entirely, and the default factor of 1 is returned.
            If strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT WaehrungId,Code,Faktor from mWaehrung where FirmaId = @FirmaId "
                strAbfrage &= " AND Code = @Code "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    ' gFirma limits the lookup to the current firm, so the same currency code can
                    ' carry different factors in different firms.
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = strCode
                End With

                ' The reader must be closed before the connection closes and before the command
                ' runs again. The Close below does this on the normal path.
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read
                    If Not myReader.IsDBNull(2) Then
                        ' GetDecimal requires Faktor to be a decimal or numeric SQL column. The
                        ' value is widened to Double, and if several rows match, the last one read
                        ' is kept.
                        dWaehFaktor = myReader.GetDecimal(2)
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            ' After the message box the function still disposes the command, closes the connection
            ' and returns whatever factor was set so far.
            MsgBox(mySqlException.Message)
        End Try
        ' This cleanup also runs after a caught SqlException, because the Catch does not leave the
        ' function.
        mySqlCommand.Dispose()
        mySqlConnection.Close()
        Return dWaehFaktor
    End Function
    ''' <summary>
    ''' Looks up a service group id by its exact Bezeichnung, with no gFirma filter, so groups are
    ''' matched across all firms. Returns 0 for a blank name, for no match or after a SqlException.
    ''' </summary>
    Function LstGruppenIdLesen(ByVal strBez As String) As Integer

        'Leistungsgruppen selektieren
        Dim lngGruppenId As Integer = 0
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand
        ' The connection is only opened for a non-blank name. The Close further down is still
        ' called when the connection was never opened, which SqlConnection allows.
        If strBez.Trim.Length > 0 Then
            Try

                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()

                strAbfrage = "SELECT LeistungenGruppenId,Bezeichnung from mLeistungenGruppen where "
                strAbfrage &= " Bezeichnung = @Bezeichnung "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = strBez
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read
                    ' GetValue returns an Object, which is converted implicitly to Integer. If
                    ' several groups share the name, the last row read is kept.
                    lngGruppenId = myReader.GetValue(0)
                End While
                myReader.Close()

            Catch mySqlException As SqlException
                MsgBox(mySqlException.Message)
            End Try
        End If
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return lngGruppenId
    End Function
    ''' <summary>
    ''' This is the reverse of LstGruppenIdLesen: it reads the Bezeichnung of a group id. Ids of
    ''' zero or below skip the query, and the result is an empty string for no match, a NULL name or
    ''' a SqlException.
    ''' </summary>
    Function LstGruppenLesen(ByVal intLstGruppenId As Integer) As String

        'Gruppennamen lesen
        Dim strAbfrage As String
        Dim strGruppenBez As String = ""

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intLstGruppenId > 0 Then

                strAbfrage = "SELECT LeistungenGruppenId,Bezeichnung from mLeistungenGruppen where "
                strAbfrage &= " LeistungenGruppenId = @LeistungenGruppenId "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intLstGruppenId
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read
                    ' A NULL Bezeichnung leaves the empty default, so callers cannot tell it apart
                    ' from a missing group.
                    If Not myReader.IsDBNull(1) Then
                        strGruppenBez = myReader.GetString(1)
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlConnection.Close()
        mySqlCommand.Dispose()



        Return strGruppenBez
    End Function
#End Region

#Region "Kunden Sub"
    ''' <summary>
    ''' Maps an address search key (Suchschluessel) within gFirma to its AdressenId, and returns 0
    ''' when nothing is found. A blank key does not return 0. Instead it returns the first address
    ''' id the server yields for the firm, which gives callers some valid address whenever the firm
    ''' has any.
    ''' </summary>
    Function AdressenIdLesen(ByVal strCode As String) As Integer

        'Adress id lesen
        Dim lngAdrId As Integer = 0
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try
            ' The reader is declared outside both branches so the single Close after the If can
            ' release whichever query ran.
            Dim myReader As SqlDataReader

            If strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT AdressenId from mAdressen where FirmaId = @FirmaId "
                strAbfrage &= " AND Suchschluessel = @Suchschluessel "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strCode
                End With

                myReader = mySqlCommand.ExecuteReader

                ' With a key, every matching row overwrites the id, so duplicate search keys
                ' return the last one read.
                While myReader.Read
                    lngAdrId = myReader.GetInt32(0)
                End While
            Else
                strAbfrage = "SELECT AdressenId from mAdressen where FirmaId = @FirmaId "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                End With

                ' The query has no ORDER BY, so which address comes first in this branch is
                ' decided by the server.
                myReader = mySqlCommand.ExecuteReader

                While myReader.Read
                    lngAdrId = myReader.GetInt32(0)
                    ' Only the first row is used in the blank-key branch.
                    Exit While
                End While
            End If
            myReader.Close()
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return lngAdrId
    End Function
    ''' <summary>
    ''' Returns the Geburtstag of the address with the given search key. The query has no gFirma
    ''' filter, so it can match addresses of any firm. A blank key or a NULL value gives an empty
    ''' string.
    ''' </summary>
    Function AdresseGebDatlesen(ByVal strSuche As String) As String
        Dim strAdrGebdat As String = ""
        ' Connection and command exist only inside this block, so a blank search key never touches
        ' the database.
        If strSuche.Trim.Length > 0 Then

            Dim mySqlConnection As New SqlConnection
            Dim mySqlCommand As New SqlCommand
            Dim strAbfrage As String
            Dim myReader As SqlDataReader

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()
            Try

                'Geburtstag
                strAbfrage = "SELECT Geburtstag from mAdressen where "
                strAbfrage &= " Suchschluessel = @Suchschluessel "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuche
                End With


                myReader = mySqlCommand.ExecuteReader
                While myReader.Read
                    If Not myReader.IsDBNull(0) Then
                        ' The value is converted to String by Visual Basic's implicit conversion.
                        ' If Geburtstag is a date column, the text therefore follows the current
                        ' culture's date format.
                        strAdrGebdat = myReader.GetValue(0)
                    End If
                End While

                myReader.Close()

            Catch mySqlException As SqlException
                MsgBox(mySqlException.Message)
            End Try
            mySqlCommand.Dispose()
            mySqlConnection.Close()
        End If
        Return strAdrGebdat
    End Function
    ''' <summary>
    ''' Looks up the address with the search key within gFirma, but returns its AdresseSTE column
    ''' (ordinal 1) rather than its AdressenId. It returns 0 when the key is blank, no row matches
    ''' or AdresseSTE is NULL.
    ''' </summary>
    Function AdressenIdTAXLesen(ByVal strCode As String) As Integer

        'Adress id lesen
        Dim lngAdrId As Integer = 0
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT AdressenId, AdresseSTE from mAdressen where FirmaId = @FirmaId "
                strAbfrage &= " AND Suchschluessel = @Suchschluessel "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strCode
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read

                    If Not myReader.IsDBNull(1) Then
                        ' GetInt32 requires AdresseSTE to be an int column. The last matching row
                        ' wins.
                        lngAdrId = myReader.GetInt32(1)
                    End If

                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return lngAdrId
    End Function
    ''' <summary>
    ''' Builds a multi-line address block for one address of gFirma. The block contains a name line,
    ''' optional extra lines, street and house number, post box, postcode and city, and the country.
    ''' An optional salutation is put in front, and phone numbers and email can be added at the end.
    ''' The flags work as follows: bolSte adds a second name line, bolRech swaps in the invoice
    ''' contact name and email, bolTelefon adds phones and EMail1, and bolEMail adds an email line.
    ''' An id of zero or below returns an empty string.
    ''' </summary>
    Function AdressenLesen(ByVal intAdrId As Integer, ByVal bolTelefon As Boolean, _
                            Optional bolSte As Boolean = False, Optional bolRech As Boolean = False, Optional bolEMail As Boolean = False) As String

        Dim strAdresse As String = ""
        ' strTel is reused as scratch text: first for the street line, then for the phone labels.
        Dim strTel As String
        Dim myReader As SqlDataReader
        Dim strAbfrage As String
        ' strLand is still empty when the postcode line of the first row is built, because the
        ' country is read only after Ort.
        Dim strLand As String = ""
        ' This variable holds SpracheId, not a country id. It is passed to LandLesen as the
        ' language of the country name.
        Dim intLandId As Integer = 0
        ' This flag is not reset per row, so once a row sets it, later rows keep it.
        Dim bolFrauVerwenden As Boolean = False
        Dim strSTEAdresse As String = ""
        Dim strTaxAdresse As String = ""
        Dim strEMailAdresse As String = ""

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intAdrId > 0 Then

                'STE Adresse
                If bolRech Then
                    ' Both lookups run before the main query, each on a connection of its own. An
                    ' empty result means no invoice contact exists, and the normal Zusatz2 and
                    ' EMail1 columns are used instead.
                    strTaxAdresse = AdressenZusatz2Lesen(intAdrId, "R")
                    strEMailAdresse = AdressenEMailLesen(intAdrId, "R")
                End If
                'Adresse

                strAbfrage = "SELECT Name, VorName, Zusatz1, Zusatz2, Strasse, Postfach, PLZ, Ort, AdressenId, Anrede, Tel1B, Tel1, Tel2B, Tel2, EMail1, Land, FrauName, FrauVorname, FrauVerwenden, Anrede, SpracheId, Hausnummer from mAdressen"
                strAbfrage &= " where FirmaId = @FirmaId "
                strAbfrage &= " AND AdressenId = @AdressenId "
                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                End With

                ' The reads below depend on the column ordinals of the SELECT: 0 Name, 1 VorName,
                ' 2 Zusatz1, 3 Zusatz2, 4 Strasse, 5 Postfach, 6 PLZ, 7 Ort, 9 Anrede, 10 Tel1B,
                ' 11 Tel1, 12 Tel2B, 13 Tel2, 14 EMail1, 15 Land, 16 FrauName, 17 FrauVorname, 18
                ' FrauVerwenden, 20 SpracheId, 21 Hausnummer. Reordering or inserting columns in
                ' the query shifts every one of them.
                myReader = mySqlCommand.ExecuteReader

                '******* Achtung wenn mehr als ein Datensatz kommt!!!

                While myReader.Read

                    ' The second name line is built only when bolSte is set and FrauVerwenden is
                    ' exactly "1" after trimming. It consists of FrauVorname and FrauName, and
                    ' falls back to Name when FrauName is empty. Example: FrauVorname "F",
                    ' FrauName empty, Name "N" gives "F N".
                    If bolSte Then
                        'prüfen welche STE
                        If Not myReader.IsDBNull(18) Then
                            ' GetString requires FrauVerwenden to be a character column. Any other
                            ' value, such as "0" or "J", leaves the flag false.
                            If myReader.GetString(18).Trim = "1" Then
                                bolFrauVerwenden = True
                            End If
                        End If

                        If bolFrauVerwenden Then
                            strSTEAdresse = ""
                            If Not myReader.IsDBNull(16) Then
                                If myReader.GetString(16).Trim.Length > 0 Then
                                    strSTEAdresse = myReader.GetString(16).Trim
                                End If
                            End If
                            If strSTEAdresse.Trim.Length = 0 Then
                                If Not myReader.IsDBNull(0) Then
                                    strSTEAdresse = myReader.GetString(0).Trim
                                End If
                            End If

                            If Not myReader.IsDBNull(17) Then
                                If myReader.GetString(17).Trim.Length > 0 Then
                                    strSTEAdresse = myReader.GetString(17).Trim & " " & strSTEAdresse
                                End If
                            End If

                        Else
                            strSTEAdresse = ""
                        End If

                    End If

                    ' The name line is VorName, a space, then Name. When one of the two is NULL,
                    ' the other is used alone. When VorName is present but blank, only Name is
                    ' used. Example: VorName "V" and Name "N" give "V N".
                    If myReader.IsDBNull(1) Then
                        If Not myReader.IsDBNull(0) Then
                            strAdresse = myReader.GetString(0).Trim
                        End If
                    Else
                        If myReader.IsDBNull(0) Then
                            strAdresse = myReader.GetString(1).Trim
                        Else
                            If myReader.GetString(1).Trim.Length > 0 Then
                                ' Unlike the single-name cases, this concatenation does not trim,
                                ' so padding from fixed-width columns is kept.
                                strAdresse = myReader.GetString(1) + " " + myReader.GetString(0)
                            Else
                                strAdresse = myReader.GetString(0)
                            End If
                        End If
                    End If

                    'STE
                    If strSTEAdresse.Trim.Length > 0 Then
                        ' strSTEAdresse can only be non-empty when bolSte is set, so without that
                        ' flag no second name line appears.
                        strAdresse &= vbNewLine & strSTEAdresse
                    End If

                    'Zusatzfeld 1
                    If Not myReader.IsDBNull(2) Then
                        If myReader.GetString(2).Trim.Length > 0 Then
                            strAdresse = strAdresse + vbNewLine + myReader.GetString(2)
                        End If
                    End If

                    'Zusatzfeld 2
                    If strTaxAdresse.Trim.Length > 0 Then
                        ' The invoice contact name, which is only present when bolRech is set and
                        ' a contact was found, takes the place of Zusatz2. It does not appear in
                        ' addition to it.
                        strAdresse &= vbNewLine & strTaxAdresse
                    Else
                        If Not myReader.IsDBNull(3) Then
                            If myReader.GetString(3).Trim.Length > 0 Then
                                strAdresse = strAdresse + vbNewLine + myReader.GetString(3)
                            End If
                        End If
                    End If
                    'Strasse
                    strTel = ""
                    If Not myReader.IsDBNull(4) Then
                        If myReader.GetString(4).Trim.Length > 0 Then
                            ' The street line starts with its own line break, so the house number
                            ' appended below ends up on the same line. For example, Strasse "S"
                            ' and Hausnummer "5" give "S 5".
                            strTel = vbNewLine & myReader.GetString(4)
                        End If
                    End If
                    'Hausnummer
                    'Wenn hinter die Straße anhängen
                    If Not myReader.IsDBNull(21) Then
                        If myReader.GetString(21).Trim.Length > 0 Then
                            strTel = strTel & " " & myReader.GetString(21)
                        End If
                    End If
                    ' The street line is only appended when it holds more than whitespace.
                    If strTel.Trim.Length > 0 Then
                        strAdresse &= strTel
                    End If
                    'Postfach
                    If Not myReader.IsDBNull(5) Then
                        If myReader.GetString(5).Trim.Length > 0 Then
                            strAdresse = strAdresse + vbNewLine + myReader.GetString(5)
                        End If
                    End If
                    'PLZ
                    If Not myReader.IsDBNull(6) Then
                        If myReader.GetString(6).Trim.Length > 0 Then
                            ' The postcode is followed by a space, and Ort is appended directly
                            ' after it, so both form one line, e.g. "8000 Z". A blank postcode
                            ' still starts a new line so that Ort does not join the previous line.
                            strAdresse = strAdresse + vbNewLine + strLand + myReader.GetString(6) + " "
                        Else
                            strAdresse &= vbNewLine
                        End If
                    End If
                    'Ort
                    If Not myReader.IsDBNull(7) Then
                        strAdresse &= myReader.GetString(7)
                    End If
                    'Sprache
                    If Not myReader.IsDBNull(20) Then
                        ' The address's SpracheId chooses the language of the country name. If it
                        ' is NULL, the value stays 0 on the first row, and LandLesen then returns
                        ' an empty name.
                        intLandId = myReader.GetInt32(20)
                    End If
                    'Land
                    If Not myReader.IsDBNull(15) Then
                        If myReader.GetString(15).Trim.Length > 0 Then
                            strLand = myReader.GetString(15)

                            ' The stored Land code is replaced by its name from dLand. When no
                            ' name exists for that code and language, no country line is added.
                            strLand = LandLesen(strLand, intLandId)
                            If strLand.Trim.Length > 0 Then
                                strAdresse = strAdresse + vbNewLine + strLand
                            End If
                        End If
                    End If
                    ' The salutation is put in front as the first line, but only for the normal
                    ' block. With bolSte the second name line is used instead.
                    If Not bolSte Then
                        'Anrede
                        If Not myReader.IsDBNull(9) Then
                            If myReader.GetString(9).Trim.Length > 0 Then
                                strAdresse = myReader.GetString(9) + vbNewLine + strAdresse
                            End If
                        End If
                    End If

                    ' The phone block adds Tel1, Tel2 and EMail1, each number preceded by its
                    ' label column (Tel1B, Tel2B) when that label is not blank.
                    If bolTelefon Then
                        'Telefon
                        strTel = ""
                        If Not myReader.IsDBNull(10) Then
                            If myReader.GetString(10).Trim.Length > 0 Then
                                strTel = myReader.GetString(10) & " "
                            End If
                        End If
                        'Telefon
                        If Not myReader.IsDBNull(11) Then
                            ' Tel1 always starts a new line. Its label is already included in
                            ' strTel from the step above.
                            If myReader.GetString(11).Trim.Length > 0 Then
                                strAdresse = strAdresse + vbNewLine + strTel + myReader.GetString(11)
                            End If
                        End If
                        ' The label is reset so that Tel1's label cannot carry over to Tel2 when
                        ' Tel2B is empty.
                        strTel = ""
                        If Not myReader.IsDBNull(12) Then
                            If myReader.GetString(12).Trim.Length > 0 Then
                                strTel = myReader.GetString(12) & " "
                            End If
                        End If
                        'Telefax
                        If Not myReader.IsDBNull(13) Then
                            If myReader.GetString(13).Trim.Length > 0 Then
                                ' Tel2 goes on the same line as Tel1, behind " / ", or on a line
                                ' of its own when Tel1 is empty, and each
                                ' number is preceded by its label. For example, labels "P" and "G"
                                ' give "P 044 111 / G 044 222".
                                If Not myReader.IsDBNull(11) AndAlso myReader.GetString(11).Trim.Length > 0 Then
                                    strAdresse = strAdresse + " / " + strTel + myReader.GetString(13)
                                Else
                                    strAdresse = strAdresse + vbNewLine + strTel + myReader.GetString(13)
                                End If
                            End If
                        End If
                        'E-Mail
                        If Not myReader.IsDBNull(14) Then
                            ' EMail1 is added here whenever bolTelefon is set. The bolEMail step
                            ' below adds an email line independently.
                            If myReader.GetString(14).Trim.Length > 0 Then
                                strAdresse = strAdresse + vbNewLine + myReader.GetString(14)
                            End If
                        End If
                    End If

                    'Telefon und EMail
                    If bolEMail Then
                        ' Preference order for the email line: first the invoice contact email
                        ' (only filled when bolRech is set), then EMail1 of the address.
                        ' AdressenEMailLesen itself may already have fallen back to Email1.
                        If strEMailAdresse.Length > 0 Then
                            strAdresse &= vbNewLine & strEMailAdresse
                        Else
                            If Not myReader.IsDBNull(14) Then
                                If myReader.GetString(14).Trim.Length > 0 Then
                                    strAdresse = strAdresse + vbNewLine + myReader.GetString(14)
                                End If
                            End If
                        End If

                    End If

                End While

                ' When the id is zero or below, the query never runs, and the empty string built
                ' so far is returned.
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message, MsgBoxStyle.Critical, Title:="SIEMI")
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strAdresse
    End Function
    ''' <summary>
    ''' Returns the Name of a contact person (mAdressenAnsprechpersonen) of the address with the
    ''' given code. The code "R" matches both 'R' and 'Rechnungsadresse'. The last matching row
    ''' wins, and the result is empty when none matches or the id is zero or below.
    ''' </summary>
    Function AdressenZusatz2Lesen(ByVal intAdrId As Integer, ByVal strCode As String) As String

        Dim strZusatz2 As String = ""
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intAdrId > 0 Then

                strAbfrage = "SELECT Name, Code FROM mAdressenAnsprechpersonen where "
                strAbfrage &= "AdressenId = @AdressenId "
                ' For "R" the two accepted codes are written into the SQL as literals, so no @Code
                ' parameter is needed in that branch.
                If strCode = "R" Then
                    strAbfrage &= " AND (Code = 'R' or Code = 'Rechnungsadresse') "
                Else
                    strAbfrage &= " AND Code = @Code "

                End If

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    ' @Code is only added when the query text refers to it, matching the branch
                    ' above.
                    If strCode <> "R" Then
                        .Parameters.Add("@Code", SqlDbType.VarChar, 16, "Code").Value = strCode
                    End If
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader
                ' Without rows, the loop and the Close are skipped. Closing the connection below
                ' also ends the reader.
                If myReader.HasRows Then
                    While myReader.Read
                        If Not myReader.IsDBNull(0) Then
                            strZusatz2 = myReader.GetString(0).Trim
                        End If

                    End While
                    myReader.Close()
                End If
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message, MsgBoxStyle.Critical, Title:="SIEMI")
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strZusatz2
    End Function
    ''' <summary>
    ''' Works like AdressenZusatz2Lesen but returns the Email column. If no contact row exists for
    ''' the code, it falls back to Email1 of mAdressen for the same id, without a gFirma filter. A
    ''' contact row with a NULL Email still counts as found and gives an empty string.
    ''' </summary>
    Function AdressenEMailLesen(ByVal intAdrId As Integer, ByVal strCode As String) As String

        Dim strEMail As String = ""
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intAdrId > 0 Then

                strAbfrage = "SELECT Email, Code FROM mAdressenAnsprechpersonen where "
                strAbfrage &= "AdressenId = @AdressenId "
                If strCode = "R" Then
                    strAbfrage &= " AND (Code = 'R' or Code = 'Rechnungsadresse') "
                Else
                    strAbfrage &= " AND Code = @Code "

                End If

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    If strCode <> "R" Then
                        .Parameters.Add("@Code", SqlDbType.VarChar, 16, "Code").Value = strCode
                    End If
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader
                If myReader.HasRows Then
                    While myReader.Read
                        If Not myReader.IsDBNull(0) Then
                            strEMail = myReader.GetString(0).Trim
                        End If

                    End While
                    myReader.Close()
                Else
                    ' The first reader must be closed before the same connection runs another
                    ' query. A connection allows only one open reader unless multiple active
                    ' result sets are enabled.
                    myReader.Close()
                    ' The command object is reused, and its parameter collection still holds
                    ' @AdressenId (and @Code for codes other than "R"). The new name @AdressenId2
                    ' keeps the added parameter separate, and the leftover parameters are passed
                    ' unused.
                    strAbfrage = "SELECT Email1 from mAdressen where AdressenId = @AdressenId2 "

                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandText = strAbfrage
                        .Parameters.Add("@AdressenId2", SqlDbType.Int, 4, "AdressenId").Value = intAdrId

                    End With
                    myReader = mySqlCommand.ExecuteReader
                    If myReader.HasRows Then
                        While myReader.Read
                            If Not myReader.IsDBNull(0) Then
                                strEMail = myReader.GetString(0).Trim
                            End If

                        End While
                        myReader.Close()
                    End If

                End If
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message, MsgBoxStyle.Critical, Title:="SIEMI")
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strEMail
    End Function
    ''' <summary>
    ''' Builds a text of the form "Vorname Name, Ort" from the sub-addresses linked to the main
    ''' address through mAdressenUnterAdressen with the given UnterAdressenCode. Each additional row
    ''' is appended directly after the previous text. An id of zero or below, or no link, gives an
    ''' empty string.
    ''' </summary>
    Function AdressenBetreffLesen(ByVal intAdrId As Integer, ByVal strCode As String) As String

        Dim strBetreff As String = ""
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intAdrId > 0 Then

                strAbfrage = "SELECT a.Vorname, a.Name, a.Ort FROM mAdressen AS a inner join mAdressenUnterAdressen As b On b.UnterId = a.AdressenId WHERE "
                strAbfrage &= "b.HauptId = @HauptId "
                strAbfrage &= " AND b.UnterAdressenCode = @UnterAdressenCode "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intAdrId
                    .Parameters.Add("@UnterAdressenCode", SqlDbType.VarChar, 16, "UnterAdressenCode").Value = strCode
                End With
                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader
                strBetreff = ""
                If myReader.HasRows Then
                    While myReader.Read

                        ' The space is only inserted when something precedes Name. Ort always gets
                        ' ", " in front, so a row with only Ort gives ", O".
                        If Not myReader.IsDBNull(0) Then
                            strBetreff &= myReader.GetString(0).Trim
                        End If
                        If Not myReader.IsDBNull(1) Then
                            If strBetreff.Length > 0 Then
                                strBetreff &= " "
                            End If
                            strBetreff &= myReader.GetString(1).Trim
                        End If
                        If Not myReader.IsDBNull(2) Then
                            strBetreff &= ", "
                            strBetreff &= myReader.GetString(2).Trim
                        End If

                    End While
                    myReader.Close()
                End If
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message, MsgBoxStyle.Critical, Title:="SIEMI")
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strBetreff
    End Function
#End Region

#Region "Code Tabelle"
    ''' <summary>
    ''' Returns the CodeId of the mCode row with the given code. The result is a String converted
    ''' from an Integer, so a blank or unknown code gives "0" and not an empty string.
    ''' </summary>
    Function CodeIdLesen(ByVal strCode As String) As String

        'tCode Id lesen
        Dim intId As Integer = 0
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT CodeId from mCode where Code = @Code "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@Code", SqlDbType.VarChar, 40, "Code").Value = strCode
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read                    'Spaltennummer gleich bleibt
                    If Not myReader.IsDBNull(0) Then
                        ' GetValue is converted implicitly to Integer, and the last matching row
                        ' wins.
                        intId = myReader.GetValue(0)
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return intId
    End Function
#End Region

#Region "Adressen 2022"
    ''' <summary>
    ''' Returns the name of the country in dLand with the given code (sent as VarChar 3) in the
    ''' language SpracheId. A language id of zero or below, or a blank code, skips the query and
    ''' returns an empty string. AdressenLesen relies on this when an address has no SpracheId.
    ''' </summary>
    Function LandLesen(ByVal strCode As String, ByVal intSpracheId As Integer) As String

        Dim strLand As String = ""

        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            ' The plain And evaluates both conditions, so strCode is trimmed even when the
            ' language id already fails the check.
            If intSpracheId > 0 And strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT Name from dLand where Code = @Code AND SpracheId = @SpracheId "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                    .Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strCode
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read                    'Spaltennummer gleich bleibt
                    If Not myReader.IsDBNull(0) Then
                        strLand = myReader.GetString(0)                        'Spaltenname in " und stimmen muss
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strLand
    End Function
    ''' <summary>
    ''' Returns the LandId of the dLand row with the given code and language, or 0. Unlike
    ''' LandLesen, it does not check SpracheId, and the value is passed to the query as it is.
    ''' </summary>
    Function LandIdLesen(ByVal strCode As String, ByVal intSpracheId As Integer) As Integer

        Dim strAbfrage As String
        ' Without an explicit value, the Integer starts at 0. That is the result for a blank code,
        ' no match or a SqlException.
        Dim intId As Integer

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If strCode.Trim.Length > 0 Then

                strAbfrage = "SELECT LandId, Name from dLand where Code = @Code and SpracheId = @SpracheId "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                    .Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strCode
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read                    'Spaltennummer gleich bleibt
                    If Not myReader.IsDBNull(0) Then
                        intId = myReader.GetInt32(0)                        'Spaltenname in " und stimmen muss
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message)
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return intId
    End Function
    ''' <summary>
    ''' This is the inverse of AdressenIdLesen: it returns the Suchschluessel of an address id
    ''' within gFirma. An id of zero or below, no row or a NULL key gives an empty string.
    ''' </summary>
    Function AdressenCodeLesen(ByVal intAdrId As Integer) As String

        Dim strAdrCode As String = ""
        Dim strAbfrage As String

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try

            If intAdrId > 0 Then

                strAbfrage = "SELECT Suchschluessel from mAdressen"
                strAbfrage &= " where FirmaId = @FirmaId "
                strAbfrage &= " AND AdressenId = @AdressenId "

                With mySqlCommand
                    .Connection = mySqlConnection
                    .CommandText = strAbfrage
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                End With

                Dim myReader As SqlDataReader = mySqlCommand.ExecuteReader

                While myReader.Read    'Spaltennummer gleich bleibt
                    If Not myReader.IsDBNull(0) Then
                        ' The last matching row wins. GetString requires Suchschluessel to be a
                        ' character column.
                        strAdrCode = myReader.GetString(0)                        'Spaltenname in " und stimmen muss
                    End If
                End While
                myReader.Close()
            End If
        Catch mySqlException As SqlException
            MsgBox(mySqlException.Message, MsgBoxStyle.Critical, Title:="SIEMI")
        End Try
        mySqlCommand.Dispose()
        mySqlConnection.Close()

        Return strAdrCode
    End Function
#End Region
#End Region

End Module
