' Shared helpers that set up and test database connections, check a user registry key, and convert
' user-entered numbers and dates using the current culture's separators. The four Start functions
' build a connection string into a module-level variable that other code shares, open a connection
' once to test it, and report the result as a Boolean. StartDBSQL reads myDB and myServer, and the
' dBASE variants read the folder in myTAXSOFTwareDaten, so those must be set before the calls. The
' conversion functions mostly turn bad input into 0, "0" or the 01.01.1900 date rather than
' throwing, and several of them show a message box on rejection.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Globalization
Imports Microsoft.Win32

Imports combit.Reporting
Imports combit

Partial Public Module ModuleTools

    Private LL As ListLabel
    ''' <summary>
    ''' LCID of the neutral German culture, computed once when the module is initialised.
    ''' </summary>
    Private ReadOnly _designerLanguageLCIDde As Integer = New CultureInfo("de").LCID()
    Private ReadOnly RegEncoder As New DesignerFunction()


    ''' <summary>
    ''' Builds the SQL Server connection string from myServer and myDB and tries one connection with
    ''' it. It returns True only when Open succeeded. myConnectionString is assigned before the
    ''' test, so it keeps the new value even when the test fails.
    ''' </summary>
    Public Function StartDBSQL() As Boolean

        Dim strMyUser As String
        Dim strMyPassword As String

        '-------------------------------------------
        '               S Q L
        '-------------------------------------------
        '     By Function: Initialisierung
        '-------------------------------------------
        If myDB.ToUpper = "SIEMI_BRANEVO_AG" Then
            ' Each test compares the upper-cased catalog name exactly. The If chain stops at its
            ' first match, so when a name could satisfy more than one branch, the earlier one
            ' supplies the account.
            strMyUser = "branevoSIEMI"
            strMyPassword = "<DB_PASSWORD_01>"

        ElseIf myDB.ToUpper = "SIEMI_VERKAUF_EBI" Or myDB.ToUpper = "SIEMI_MUSTER_PRIVAT" Then
            strMyUser = "SIEMISPEZ"
            strMyPassword = "<DB_PASSWORD_02>"
        ElseIf Mid(myDB.ToUpper, 1, 10) = "SIEMI_DEMO" Then
            ' Prefix test on the first ten characters: a catalog such as siemi_demo_x upper-cases
            ' to SIEMI_DEMO_X and takes this branch.
            strMyUser = "SIEMIDemo"
            strMyPassword = "<DB_PASSWORD_03>"
        ElseIf myDB.ToUpper = "SIEMI_GALRANIA_GR" Then
            strMyUser = "siemi_kunde01"
            strMyPassword = "<DB_PASSWORD_04>"
        ElseIf myDB.ToUpper = "SIEMI_EVVOLIA_TR" Then
            strMyUser = "siemi_kunde02"
            strMyPassword = "<DB_PASSWORD_05>"
        ElseIf myDB.ToUpper = "SIEMI_KANZLEI_NORD" Or myDB.ToUpper = "SIEMI_PRIVERIA" Then
            strMyUser = "siemi_kunde03"
            strMyPassword = "<DB_PASSWORD_06>"
        ElseIf myDB.ToUpper = "SIEMI_IXVALIO" Or myDB.ToUpper = "SIEMI_TALSATRA" Then
            strMyUser = "siemi_kunde04"
            strMyPassword = "<DB_PASSWORD_07>"
        ElseIf myDB.ToUpper = "SIEMI_FIDUZIA_OST" Then
            strMyUser = "siemi_kunde05"
            strMyPassword = "<DB_PASSWORD_08>"
        ElseIf myDB.ToUpper = "SIEMI_GEO_GRISCHA" Or myDB.ToUpper = "SIEMI_BAUAMT" Then
            strMyUser = "siemi_kunde06"
            strMyPassword = "<DB_PASSWORD_09>"
        ElseIf myDB.ToUpper = "SIEMI_VALTARIX" Then
            strMyUser = "sa"
            strMyPassword = "<DB_PASSWORD_10>"
        ElseIf myDB.ToUpper = "SIEMI_KANZLEI_SUED" Then
            strMyUser = "siemi_kunde07"
            strMyPassword = "<DB_PASSWORD_11>"
        ElseIf myDB.ToUpper = "SIEMI_ENGADIN_REM" Then
            strMyUser = "siemi_kunde08"
            strMyPassword = "<DB_PASSWORD_12>"
        ElseIf myDB.ToUpper = "SIEMI_GALVIBEX_ELVAREL" Then
            strMyUser = "siemi_kunde09"
            strMyPassword = "<DB_PASSWORD_13>"
        ElseIf Mid(myDB.ToUpper, 1, 10) = "SIEMI_DEMO" And myServer = "db-sql1.example" Then
            strMyUser = "branevo"
            strMyPassword = "<DB_PASSWORD_14>"
        ElseIf myDB.ToUpper = "SIEMI_MUSTER_KUNDE" Then
            strMyUser = "siemi_kunde10"
            strMyPassword = "<DB_PASSWORD_15>"
        ElseIf myDB.ToUpper = "SIEMI_NATIONALPARK" Then
            strMyUser = "siemi_kunde11"
            strMyPassword = "<DB_PASSWORD_16>"
        ElseIf myDB.ToUpper = "SIEMI_INSTITUT_FUER_LOGOTHERAPIE" Then
            strMyUser = "siemi_kunde12"
            strMyPassword = "<DB_PASSWORD_17>"
        Else

            ' Any catalog name not matched above falls back to this default account.
            strMyUser = "SIEMI"
            strMyPassword = "<DB_PASSWORD_18>"
        End If
        ' Values are inserted without quoting, so server and catalog names must not contain ';' or
        ' '=', which would start new connection-string keywords.
        myConnectionString = "data source=" & myServer & ";"
        myConnectionString = myConnectionString & "initial catalog=" & myDB & ";"
        ' Sets the SQL Server session language, which governs how the server reads date literals
        ' and words its messages for connections using this string.
        myConnectionString = myConnectionString + "Current Language=GERMAN;"
        myConnectionString = myConnectionString & "User ID=" & strMyUser & ";"
        myConnectionString = myConnectionString & "Password=" & strMyPassword & ""

        ' The connection only checks that the server, catalog and login are usable. It is closed
        ' again before returning.
        Try
            Dim objconn As New SqlConnection
            objconn.ConnectionString = myConnectionString
            objconn.Open()
            If objconn.State = ConnectionState.Open Then
                StartDBSQL = True
            Else
                StartDBSQL = False
            End If
            objconn.Close()

        Catch objerror As SqlException
            ' Only SqlException is caught here. Other exceptions, for example from a malformed
            ' connection string, reach the caller.
            MsgBox("Fehler DBSQL " & objerror.Message, MsgBoxStyle.Critical, "SIEMI")
            StartDBSQL = False
        End Try

    End Function

    ''' <summary>
    ''' Same test as StartDBSQL, but the server and catalog come from the parameters and the result
    ''' goes to myConnectionString2. The user name is fixed.
    ''' </summary>
    Public Function StartDBSQL2(strDB As String, strServerInstanz As String) As Boolean

        Dim strMyUser As String
        Dim strMyPassword As String

        '-------------------------------------------
        '               S Q L
        '-------------------------------------------
        '     By Function: Initialisierung
        '-------------------------------------------
        strMyUser = "branevoSIEMI"
        ' The password choice reads the shared myDB, not strDB, so it depends on which catalog
        ' StartDBSQL last served.
        If myDB.ToUpper = "SIEMI_BRANEVO_AG" Then
            strMyPassword = "<DB_PASSWORD_01>"
        Else
            strMyPassword = "<DB_PASSWORD_18>"
        End If


        ' Same unquoted concatenation as in StartDBSQL: strServerInstanz and strDB must not
        ' contain ';'.
        myConnectionString2 = "data source=" & strServerInstanz & ";"
        myConnectionString2 = myConnectionString2 & "initial catalog=" & strDB & ";"
        myConnectionString2 = myConnectionString2 + "Current Language=GERMAN;"
        myConnectionString2 = myConnectionString2 & "User ID=" & strMyUser & ";"
        myConnectionString2 = myConnectionString2 & "Password=" & strMyPassword & ""

        Try
            Dim objconn As New SqlConnection
            objconn.ConnectionString = myConnectionString2
            objconn.Open()
            If objconn.State = ConnectionState.Open Then
                StartDBSQL2 = True
            Else
                StartDBSQL2 = False
            End If
            objconn.Close()

        Catch objerror As SqlException
            MsgBox("Fehler DBSQL " & objerror.Message, MsgBoxStyle.Critical, "SIEMI")
            StartDBSQL2 = False
        End Try

    End Function
    ''' <summary>
    ''' Tests access to the dBASE files in the myTAXSOFTwareDaten folder through the ODBC dBASE
    ''' driver and stores the string in myConnectionStringODBC. Exclusive=False opens the files in
    ''' shared mode.
    ''' </summary>
    Public Function StartDBODBC() As Boolean

        '-------------------------------------------
        '             O D B C
        '-------------------------------------------
        '           By Function: Initialisierung
        '-------------------------------------------

        myConnectionStringODBC = "Driver={Microsoft dBASE Driver (*.dbf)};DriverID=277;Dbq=" & myTAXSOFTwareDaten & ";Exclusive=False"
        Try
            Dim objconn As New System.Data.Odbc.OdbcConnection
            objconn.ConnectionString = myConnectionStringODBC
            objconn.Open()
            If objconn.State = ConnectionState.Open Then
                StartDBODBC = True
            Else
                StartDBODBC = False
            End If
            objconn.Close()

        Catch objerror As System.Data.Odbc.OdbcException
            ' Only OdbcException is handled. The caller sees False after the message box.
            MsgBox("Fehler ODBC " & objerror.Message, MsgBoxStyle.Critical, "SIEMI/TAX SOFTware")
            StartDBODBC = False
        End Try

    End Function
    ''' <summary>
    ''' Tests the same dBASE folder through the Jet 4.0 OLE DB provider with dBASE IV format and
    ''' stores the string in myConnectionStringOLE. The Jet 4.0 provider exists only for 32-bit
    ''' processes.
    ''' </summary>
    Public Function StartDBOLE() As Boolean

        '-------------------------------------------
        '             O L E
        '-------------------------------------------
        '             By Function: Initialisierung
        '-------------------------------------------
        '--------- OLE-CONNECTION --------------------------
        myConnectionStringOLE = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & myTAXSOFTwareDaten & ";Extended Properties=dBASE IV;"
        Try
            Dim objconn As New OleDb.OleDbConnection
            objconn.ConnectionString = myConnectionStringOLE
            objconn.Open()
            If objconn.State = ConnectionState.Open Then
                StartDBOLE = True
            Else
                StartDBOLE = False
            End If
            objconn.Close()

        Catch objerror As OleDb.OleDbException
            MsgBox("Fehler OLE " & objerror.Message, MsgBoxStyle.Critical, "TAX SOFTware")
            StartDBOLE = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when a value named strWert exists under HKCU\Software\strVersion\strSchluessel.
    ''' Along the way it creates the Software\SIEMI2023 key and the strSchluessel key (under
    ''' gSoftware) if they are missing. Only strArt "CurrentUser" does anything; any other strArt
    ''' returns the default False.
    ''' </summary>
    Public Function FuncRegistry(ByVal strArt As String, ByVal strSchluessel As String, ByVal strWert As String, Optional ByVal strVersion As String = "SIEMI2023") As Boolean
        Dim objSubkey As RegistryKey
        Dim varListKeys() As String
        Dim Count As Integer
        Dim blnFound As Boolean = False
        Dim blnErg As Boolean

        ' Any runtime error jumps to L1, which returns False. A key that cannot be opened yields
        ' Nothing, and the next GetSubKeyNames call raises the error that lands there.
        On Error GoTo L1

        Select Case strArt
            Case "CurrentUser"  'In HKEY CurrentUser
                ' GetSubKeyNames gives an empty array when there are no subkeys. LBound 0 with
                ' UBound -1 then skips the loop.
                objSubkey = Registry.CurrentUser.OpenSubKey("Software")
                varListKeys = objSubkey.GetSubKeyNames
                For Count = LBound(varListKeys) To UBound(varListKeys)

                    If varListKeys(Count) = "SIEMI2023" Then
                        blnFound = True
                        Exit For
                    End If
                Next Count
                'not found
                objSubkey.Close()
                objSubkey = Nothing
                If blnFound = False Then
                    ' The key name here is fixed, independent of strVersion.
                    objSubkey = Registry.CurrentUser.CreateSubKey("Software\SIEMI2023")
                    objSubkey.Close()
                    objSubkey = Nothing
                End If

                ' Reopened read-only only to list its subkeys, and closed again before any key is
                ' created.
                objSubkey = Registry.CurrentUser.OpenSubKey("Software\SIEMI2023")

                varListKeys = objSubkey.GetSubKeyNames
                Dim SubKeyFound As Boolean = False
                For Count = LBound(varListKeys) To UBound(varListKeys)

                    If varListKeys(Count) = strSchluessel Then
                        SubKeyFound = True
                    End If
                Next Count
                'not found
                objSubkey.Close()
                objSubkey = Nothing
                If SubKeyFound = False Then
                    ' The new key goes under gSoftware, while the search above looked under
                    ' SIEMI2023. The two places are the same only when gSoftware holds that name.
                    objSubkey = Registry.CurrentUser.CreateSubKey("Software\" & gSoftware & "\" & strSchluessel)
                    objSubkey.Close()
                    objSubkey = Nothing
                End If

                ' Opened with write access even though only value names are read, so missing write
                ' permission raises an error and leads to False.
                objSubkey = Registry.CurrentUser.OpenSubKey("Software\" & strVersion & "\" & strSchluessel, True)
                If Not objSubkey Is Nothing Then

                    varListKeys = objSubkey.GetValueNames
                    blnErg = False
                    For Count = LBound(varListKeys) To UBound(varListKeys)

                        If varListKeys(Count) = strWert Then
                            blnErg = True
                            Exit For
                        End If
                    Next Count
                Else
                    blnErg = False
                End If

                ' The value names are compared exactly with =. The value's data is not read; only
                ' its existence counts.
                FuncRegistry = blnErg

                If Not objSubkey Is Nothing Then objSubkey.Close()
                objSubkey = Nothing

        End Select

        Exit Function
' Error exit: releases any open key and reports False.
L1:
        If Not objSubkey Is Nothing Then objSubkey.Close()
        objSubkey = Nothing
        FuncRegistry = False
        Exit Function
    End Function

    ''' <summary>
    ''' arbeitet auf 0.005 klaamern
    ''' </summary>
    ''' <param name="dblNumb"></param>
    ''' <returns></returns>
    Public Function FncConvertToDec05(dblNumb As Double) As Double
        ' Rounds a magnitude to the nearest 0.05 by splitting it into a count of hundredths plus
        ' its last two decimal digits, then reapplies the sign. This makes negatives round
        ' symmetrically with positives.
        Dim intPlus05 As Int16
        Dim intPlusToEven As Int16
        Dim intEndZiffer As Int16
        Dim intEndZiffer3 As Int16
        Dim lng2Ziffer As Long
        Dim str2Ziffer As String
        Dim intSign As Integer

        'Zahlen in Abhängigkeit von 0.01 erstellen
        If dblNumb = 0 Then dblNumb = 0

        ' The sign is stored separately so the digit arithmetic below works on a non-negative
        ' value.
        If dblNumb < 0 Then
            dblNumb = Math.Abs(dblNumb)
            intSign = -1
        Else
            intSign = 1
        End If

        ' Math.Round uses round-half-to-even by default, so a value exactly midway at the fourth
        ' decimal goes to the even third decimal.
        dblNumb = Math.Round(dblNumb, 3)

        ' Right takes the last character of the number's string form. This relies on the
        ' thousandths count printing as plain digits, not in exponent notation.
        intEndZiffer3 = CInt(Right(Int(Math.Round(dblNumb * 1000)), 1)) 'dritte Nachkommastelle
        ' Truncates to whole hundredths: 12.347 gives 12347 thousandths and "1234" here, and its
        ' last digit 4 is the second decimal.
        str2Ziffer = Int(Math.Round(dblNumb * 1000) / 10)               'zweite Nachkommastelle
        intEndZiffer = CInt(Right(str2Ziffer, 1))           'letzte Ziffer vor der zweiten Nachkomma
        lng2Ziffer = CLng(str2Ziffer)                       'zur Berechnung des Betrages,
        ' der addiert werden soll

        If intEndZiffer3 >= 5 Then
            ' A third decimal of 5 or more becomes a carry of one hundredth, so .xx5 rounds up.
            intEndZiffer3 = 1
        Else
            intEndZiffer3 = 0
        End If

        'Falls 0,5 dazugezählt werden muß
        intPlus05 = intEndZiffer + intEndZiffer3
        ' Second decimal plus carry decides the step: 0–2 drops to .x0, 3–7 moves to .x5, 8–10
        ' goes up to the next .x0. Trace for 12.347: 4+1=5, adjustment 5-4=1, giving 1235
        ' hundredths, or 12.35. For 12.378: 7+1=8, adjustment 10-7=3, giving 12.40.
        Select Case intPlus05
            Case 0 To 2
                intPlusToEven = -intEndZiffer
            Case 3 To 7
                intPlusToEven = 5 - intEndZiffer
            Case Else
                intPlusToEven = 10 - intEndZiffer
        End Select

        ' Dividing the adjusted hundredths by 100 restores the amount. For -1.024, 102 hundredths
        ' with adjustment -2 gives 1.00, then -1.00.
        dblNumb = (lng2Ziffer + intPlusToEven) / 100 * intSign

        Return dblNumb

    End Function

    ''' <summary>
    ''' Reformats a numeric string with group separators and exactly the given decimal part, using
    ''' the current culture. Non-numeric input shows a message and returns zero with two decimals.
    ''' </summary>
    Public Function FncSetFormatControl(ByVal strVal As String) As String
        ' Muster einer Funktion
        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        ' CChar keeps only the first character of each culture separator.
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)

        Dim strVorKomma As String
        Dim strNachKomma As String
        Dim strBetragNeu As String
        Dim intPos As Integer
        Dim I As Integer
        Dim booVZ As Boolean


        ' Existing group separators are removed first, so already formatted input such as 1.234,5
        ' (de-DE) is regrouped instead of doubled.
        If IsNumeric(strVal) Then
            'strVal hinsichtlich Punkt und Komma füttern
            strVal = Replace(strVal, strGR, "")

            'Minus Zeichen bereinigen
            If Mid(strVal, 1, 1) = "-" Then
                ' Only a leading minus is handled. It is put back in front of the finished result.
                booVZ = True
                strVal = Mid(strVal, 2)
            End If

            intPos = InStr(strVal, strDE)

            If intPos > 0 Then
                strVorKomma = Mid(strVal, 1, intPos - 1)
                strNachKomma = Mid(strVal, intPos + 1)
                ' One decimal digit is padded to two. Three or more digits are kept as entered,
                ' without rounding.
                If Len(Trim(strNachKomma)) = 1 Then
                    strNachKomma = strNachKomma & "0"
                End If

            Else
                strVorKomma = strVal
                strNachKomma = "00"
            End If

            If strVorKomma.Trim.Length = 0 Then strVorKomma = "0"
            ' A whole part that is blank or only zeros becomes "0". Other leading zeros stay, so
            ' 007,5 becomes 007,50.
            If Math.Abs(CDbl(strVorKomma)) = 0 Then strVorKomma = "0"

            strVal = strVorKomma
            strBetragNeu = ""

            ' The loop cuts three digits at a time from the right while more than three remain. In
            ' de-DE, 1234567 becomes .567 then .234.567, and the leftover 1 gives 1.234.567,50 for
            ' input 1234567,5.
            For I = 3 To Len(strVorKomma) Step 3
                If Len(strVal) > 3 Then
                    strBetragNeu = strGR & Right(strVal, 3) & strBetragNeu
                    strVal = Mid(strVal, 1, Len(strVal) - 3)
                End If
            Next I

            strBetragNeu = strVal & strBetragNeu
            strBetragNeu = strBetragNeu & strDE & strNachKomma
            If booVZ = True Then strBetragNeu = "-" & strBetragNeu

            FncSetFormatControl = strBetragNeu
        Else
            MsgBox("Nur Zahlen zugelassen!", MsgBoxStyle.Exclamation)
            FncSetFormatControl = "0" & strDE & "00"
        End If

    End Function

    ''' <summary>
    ''' Strips group separators and surrounding blanks but keeps the decimal separator, so CDbl can
    ''' read the result in the same culture: 1.234,50 becomes 1234,50 in de-DE.
    ''' </summary>
    Public Function FncRemoveFormatControl(ByVal strVal As String) As String

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strZahl As String

        ' Is compares references, so only an empty string that is the same instance as the literal
        ' takes this branch.
        If strVal Is "" Then
            strZahl = "0"
        Else
            strZahl = Replace(strVal, strGR, "")
        End If

        FncRemoveFormatControl = Trim(strZahl)

    End Function

    ''' <summary>
    ''' The Nothing test is also true for an empty string, so blank input gives 0. Text CDbl cannot
    ''' convert raises InvalidCastException, which also yields 0.
    ''' </summary>
    Public Function FncStr_Dbl(ByVal strVal As String) As Double

        Try
            If strVal = Nothing Then
                FncStr_Dbl = 0
            Else
                FncStr_Dbl = CDbl(FncRemoveFormatControl(strVal))
            End If
        Catch ex As InvalidCastException
            FncStr_Dbl = 0
        End Try

    End Function

    ''' <summary>
    ''' Left-pads the two-decimal, culture-formatted amount with intAnz spaces, then keeps the
    ''' rightmost characters for right-aligned output.
    ''' </summary>
    Public Function FormatBetrag(ByVal dblBetrag As Double, ByVal intAnz As Int16) As String

        Dim strBet As String
        Dim I As Int16

        strBet = ""
        For I = 1 To intAnz
            strBet &= " "
        Next
        strBet &= FormatNumber(dblBetrag, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        ' Mid starting at Len-intAnz keeps intAnz+1 characters. With intAnz 10, 1.234,50 comes out
        ' with three leading spaces. A formatted number longer than that loses its leftmost
        ' characters.
        strBet = Mid(strBet, Len(strBet) - intAnz, Len(strBet))
        Return strBet
    End Function

    ''' <summary>
    ''' Converts text to a date, using 01.01.1900 as the result for blank or unconvertible input.
    ''' IstDatum treats that same text as "no date".
    ''' </summary>
    Public Function FncStr_Date(ByVal strVal As String) As Date

        Try
            If strVal = Nothing Then
                FncStr_Date = CDate("01.01.1900")
            Else
                FncStr_Date = CDate(strVal)
            End If
        Catch ex As InvalidCastException
            FncStr_Date = CDate("01.01.1900")
        End Try

    End Function

    ''' <summary>
    ''' False for blank text, for the exact text 01.01.1900, and for anything IsDate rejects. The
    ''' check is textual, so 1.1.1900 still counts as a date.
    ''' </summary>
    Public Function IstDatum(ByVal strVal As String) As Boolean

        Try
            If strVal = Nothing Then
                IstDatum = False
            Else
                If strVal.Trim = "01.01.1900" Then
                    IstDatum = False
                Else
                    If IsDate(strVal) Then
                        IstDatum = True
                    Else
                        IstDatum = False
                    End If

                End If
            End If
        Catch ex As NotFiniteNumberException
            IstDatum = False
        End Try


    End Function

    ''' <summary>
    ''' True for any non-numeric text. False for empty text, the 01.01.1900 value, or a number that
    ''' CInt turns into 0. CInt rounds half to even, so "0,5" → False and "1,5" → True. Numbers
    ''' outside the Integer range return True.
    ''' </summary>
    Public Function IstDaten(ByVal strVal As String) As Boolean

        Try
            If strVal = Nothing Then
                IstDaten = False
            Else
                If strVal.Trim = "01.01.1900" Or strVal.Trim Is "" Then
                    IstDaten = False
                Else
                    If IsNumeric(strVal) Then
                        ' CInt runs only after IsNumeric accepted the text, so the conversion
                        ' itself can fail only through the range overflow handled below.
                        If CInt(strVal) = 0 Then
                            IstDaten = False
                        Else
                            IstDaten = True
                        End If
                    Else
                        IstDaten = True
                    End If

                End If
            End If
        Catch ex As NotFiniteNumberException
            IstDaten = False
        Catch ex As OverflowException
            IstDaten = True
        End Try


    End Function

    ''' <summary>
    ''' Group separators are removed before parsing. A non-numeric or blank string makes CDbl throw
    ''' InvalidCastException, giving 0, and values outside the Integer range give 0 through
    ''' OverflowException.
    ''' </summary>
    Public Function FncInteger(ByVal strVal As String) As Integer

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strText As String

        strText = Replace(strVal, strGR, "")

        Try
            If strText Is Nothing Then
                FncInteger = 0
            Else
                If CDbl(strText.Trim) = 0 Then
                    FncInteger = 0
                ElseIf IsNumeric(strText) Then
                    ' CInt rounds half to even, so 2,5 gives 2 and 3,5 gives 4 in de-DE.
                    FncInteger = CInt(Trim(strText))
                Else
                    FncInteger = 0
                End If
            End If
        Catch ex As InvalidCastException
            FncInteger = 0
        Catch ex As OverflowException
            FncInteger = 0
        End Try

    End Function

    ''' <summary>
    ''' Int64 counterpart of FncInteger. Trim turns Nothing into an empty string, which CDbl
    ''' rejects, so Nothing and blank give 0. OverflowException is not caught here, so a value
    ''' outside the Int64 range reaches the caller.
    ''' </summary>
    Public Function FncLongInteger(ByVal strVal As String) As Int64

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strText As String

        strText = Replace(strVal, strGR, "")

        Try
            If CDbl(Trim(strText)) = 0 Then
                FncLongInteger = 0
            ElseIf IsNumeric(strText) Then
                FncLongInteger = CLng(Trim(strText))
            Else
                FncLongInteger = 0
            End If
        Catch ex As InvalidCastException
            FncLongInteger = 0
        End Try

    End Function

    ''' <summary>
    ''' Accepts Nothing, blank, zero and any numeric text, including fractions such as 1,5. False,
    ''' with a message box, comes only from text CDbl cannot convert.
    ''' </summary>
    Public Function FncLongIntegerOK(ByVal strVal As String) As Boolean

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strText As String

        strText = Replace(strVal, strGR, "")

        Try
            If IsNothing(strText) Then
                FncLongIntegerOK = True
            ElseIf strText.Trim.Length = 0 OrElse CDbl(strText.Trim) = 0 Then
                FncLongIntegerOK = True
            ElseIf IsNumeric(strText) Then
                FncLongIntegerOK = True
            Else
                FncLongIntegerOK = False
            End If
        Catch ex As InvalidCastException
            FncLongIntegerOK = False
        End Try

        If FncLongIntegerOK = False Then
            MsgBox("Nur Zahlen zugelassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
        End If

    End Function

    ''' <summary>
    ''' True for any text CDbl accepts. Blank text makes CDbl throw, so it is rejected with the
    ''' message just like non-numeric text.
    ''' </summary>
    Public Function FncDoubleTest(ByVal strVal As String) As Boolean

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strText As String
        Dim doblErgebnis As Double

        strText = Replace(strVal, strGR, "")

        Try
            If CDbl(Trim(strText)) = 0 Then
                FncDoubleTest = True
            ElseIf IsNumeric(strText) Then
                doblErgebnis = CDbl(Trim(strText))
                FncDoubleTest = True
            Else
                FncDoubleTest = False
                MsgBox("Zahl nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            End If
        Catch ex As InvalidCastException
            FncDoubleTest = False
            MsgBox("Zahl nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
        End Try


    End Function

    ''' <summary>
    ''' Returns the text without group separators and surrounding blanks when it is numeric, and "0"
    ''' when it is blank or non-numeric. IsNumeric also accepts fractions, so 2,5 is returned
    ''' unchanged.
    ''' </summary>
    Public Function FncIntegerFormat(ByVal strVal As String) As String

        Dim currentInfo As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim strDE As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberDecimalSeparator)
        Dim strGR As Char = CChar(CType(currentInfo, System.Globalization.NumberFormatInfo).NumberGroupSeparator)
        Dim strText As String

        strText = Replace(strVal, strGR, "")

        Try
            If Trim(strText).Length = 0 Then
                FncIntegerFormat = "0"
            ElseIf IsNumeric(strText) Then
                FncIntegerFormat = Trim(strText)
            Else
                FncIntegerFormat = "0"
                MsgBox("Nur ganze Zahlen zugelassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            End If
        Catch ex As NotFiniteNumberException
            FncIntegerFormat = "0"
            MsgBox("Nur ganze Zahlen zugelassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Function

End Module
