' Database lookups and text helpers for invoicing. They read the company UID and a bank's ESR
' value, find an invoice's id, and propose the next invoice or project number. They also look up a
' canton by postal code, read the employee or project of a report, delete an invoice's document
' files, prepare an Outlook mail with a stored signature, and format dates and digit strings.
' Every database helper opens its own SqlConnection from ModuleVariablen.myConnectionString before
' its Try block, so a failure to open reaches the caller. Errors raised while querying are shown
' in a MsgBox, and the function returns its default value. The company filter comes from
' ModuleVariablen.gFirma, and LesenUID writes its result into ModuleVariablen.gUIDNummer instead
' of returning it.
#Region " IMPORTS "

Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports combit.Reporting
Imports Microsoft.Office.Interop

#End Region

Partial Public Module ModuleTools

    ''' <summary>
    ''' Stores the UID of the current company (gFirma) in ModuleVariablen.gUIDNummer. If no row
    ''' matches, gUIDNummer keeps whatever value it had before. If several rows match, the last one
    ''' read wins. A NULL column sets it to an empty string.
    ''' </summary>
    Public Sub LesenUID()

        Dim strSQL As String
        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            strSQL = "SELECT UID from mFirma2012 where FirmaId = @FirmaId "

            With ProdComm
                .Connection = ProdConnection
                .CommandText = strSQL
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            End With

            ProdReader = ProdComm.ExecuteReader()

            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    ModuleVariablen.gUIDNummer = ProdReader.GetString(0)
                Else
                    ModuleVariablen.gUIDNummer = ""
                End If

            End While

            ' The reader is closed inside the Try, so after a SqlException only the command and
            ' the connection are released below.
            ProdReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        ProdComm.Dispose()

        ProdConnection.Close()

    End Sub

    ''' <summary>
    ''' Returns the ESR column of the bank row that matches both the current company and intBankId.
    ''' A bank id of 0 or less returns "" without touching the database, as do a missing row and a
    ''' NULL value.
    ''' </summary>
    Public Function ESRKundeLesen(ByVal intBankId As Integer) As String

        Dim strReturn As String = ""

        If intBankId > 0 Then

            Dim ProdConnection As New SqlConnection
            Dim ProdComm As New SqlCommand
            Dim ProdReader As SqlDataReader
            Dim strSQL As String

            strSQL = "SELECT BankId, BankCode, BankNummer, Bank, ESR, Konto, BankFlag FROM dBank"
            strSQL = strSQL & " where FirmaId = @FirmaId "
            strSQL = strSQL & " AND BankId = @BankId "

            ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
            ProdConnection.Open()

            Try

                With ProdComm
                    .Connection = ProdConnection
                    .CommandText = strSQL
                    .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
                    .Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intBankId
                End With

                ProdReader = ProdComm.ExecuteReader()

                While (ProdReader.Read() = True)

                    ' Index 4 is ESR in the select list order BankId(0), BankCode(1),
                    ' BankNummer(2), Bank(3), ESR(4). Reordering the SELECT would change which
                    ' value is returned.
                    If ProdReader.IsDBNull(4) = False Then
                        strReturn = ProdReader.GetString(4)
                    End If

                End While

                ProdReader.Close()

            Catch myerror As SqlException
                MsgBox(myerror.Message)
            End Try

            ProdConnection.Close()

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts one at a time, which here means the digits.
    ''' For example, " CHE-123.456.789 " gives "123456789". Passing Nothing throws at Trim.
    ''' </summary>
    Public Function FormatUID(ByVal strUID As String) As String

        Dim strReturn As String = ""

        ' Trimming first does not change the result, since spaces are dropped anyway. It only
        ' shortens the loop.
        strUID = strUID.Trim()

        For intCtr As Int16 = 1 To strUID.Length

            If IsNumeric(Mid(strUID, intCtr, 1)) = True Then
                strReturn = strReturn & Mid(strUID, intCtr, 1)
            End If

        Next

        Return strReturn

    End Function

    ''' <summary>
    ''' Handles a List &amp; Label designer function evaluation. It shows the parameter in a message
    ''' box and builds a ~dNNN escape string from its UTF-8 bytes. The value it hands back to the
    ''' report is fixed text typed as a string.
    ''' </summary>
    Public Sub DesignerFunction1_StringToUTF8(ByVal sender As Object, ByVal e As EvaluateFunctionEventArgs)

        Dim text As String = e.Parameter1.ToString()
        Dim utf8Bytes As Byte() = Encoding.UTF8.GetBytes(text)

        Dim escapedString As New StringBuilder()

        Dim strTest As String = "Test" & " " & text
        MsgBox(strTest, vbInformation)

        ' Each byte is written as ~d plus three decimal digits. For example, "ä" is the two UTF-8
        ' bytes 195 and 164, which become "~d195~d164".
        For Each b As Byte In utf8Bytes
            ' b must be escaped in a way that ListLabel can understand.
            ' A common way used by many applications is to use percent escapes in the form %AE
            '
            ' However this would lead to problems since % is used for variables and conditions in ListLabel expressions.
            ' Therefore, we recommend %-Escapes to use a different ansatz in the form ~d169
            escapedString.AppendFormat("~d{0:000}", b)
        Next

        ' ResultValue does not depend on Parameter1. The report always receives this literal.
        e.ResultValue = "Dies ist ein Test äöéèü"
        e.ResultType = LlParamType.String

    End Sub

    ''' <summary>
    ''' Returns the FakturenId of the invoice whose number is intFakNr and whose FakturenArt is '1'
    ''' or '2'. It returns 1 when there is no match, the value is NULL, or any exception occurs.
    ''' When several rows match, the last one read wins.
    ''' </summary>
    Public Function LesenFakturenID(ByVal intFakNr As Integer) As Integer

        Dim intReturn As Integer = 1
        Dim strSQL As String

        strSQL = "select FakturenId from mRechnung where ((FakturenArt = '1' or FakturenArt='2') and FakturenNummer = @FakNr)"

        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            ProdComm.Connection = ProdConnection
            ProdComm.CommandText = strSQL
            ProdComm.Parameters.Add("@FakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
            ProdReader = ProdComm.ExecuteReader

            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    ' GetValue with CInt accepts any numeric column type, unlike GetInt32.
                    intReturn = CInt(ProdReader.GetValue(0))
                End If

            End While

            ProdReader.Close()

        Catch myerror As Exception
            MsgBox("Fehler beim Einlesen der letzten RapporteId! " & myerror.Message)
        End Try

        ProdConnection.Close()

        Return intReturn

    End Function

    ''' <summary>
    ''' Builds a compact year-month-day string with month and day padded to two digits. Month 3 and
    ''' day 15 give the four-digit year followed by "0315".
    ''' </summary>
    Public Function DatumInJJJJMMTT(ByVal dteDatum As Date) As String

        Dim strReturn As String = "01.01.1900"
        Dim intTag, intMonat, intJahr As Integer

        If IsDate(dteDatum) = True Then

            intJahr = Year(dteDatum)
            intMonat = Month(dteDatum)
            intTag = DateAndTime.Day(dteDatum)

            ' The year is assigned without padding, so only years 1000 to 9999 give an
            ' eight-character result.
            strReturn = intJahr

            If intMonat < 10 Then
                strReturn = strReturn & "0" & intMonat
            Else
                strReturn = strReturn & intMonat
            End If

            If intTag < 10 Then
                strReturn = strReturn & "0" & intTag
            Else
                strReturn = strReturn & intTag
            End If

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Proposes the next project number: the highest numeric ProjekteNummer plus 1. With existing
    ''' numbers "998", "999" and "1000", the first row read is "1000", so 1001 is returned.
    ''' </summary>
    Public Function NeueProjektNummerBestimmen() As Integer

        Dim lngReturn As Long
        Dim strSQL As String

        ' Only the first non-null row in this order decides the result. ProjekteNummer is read as
        ' a string, so it is ordered by length first and then textually: "1000" sorts before
        ' "999" and is taken as the highest.
        strSQL = "Select ProjekteNummer From mProjekte Order By LEN(ProjekteNummer) DESC, ProjekteNummer DESC"

        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader
        Dim strProjektNummer As String
        Dim lngProjektNummer As Long

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            ' Resetting to 0 inside the Try means that after a SqlException the result still comes
            ' out as 1.
            lngReturn = 0
            ProdComm.Connection = ProdConnection
            ProdComm.CommandText = strSQL
            ProdReader = ProdComm.ExecuteReader

            ' Every branch that reads a non-null value leaves the loop. Only NULL rows are
            ' skipped, until the first non-null value decides the result.
            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    strProjektNummer = ProdReader.GetString(0)

                    If IsNumeric(strProjektNummer) = True Then
                        lngProjektNummer = FncLongInteger(strProjektNummer)
                        If lngProjektNummer > lngReturn Then
                            lngReturn = lngProjektNummer
                        Else
                            Exit While
                        End If
                        Exit While
                    Else
                        ' An alphanumeric top value only warns. lngReturn stays 0, so the caller
                        ' receives 1 and is expected to enter the number by hand.
                        MsgBox("Es sind alphanumerische " & gProjektBezeichnungEW & "-Nummern vorhanden. Neue " & gProjektBezeichnungMZ & " müssen von Hand erfasst werden.", MsgBoxStyle.Exclamation, "SIEMI")
                        lngProjektNummer = -1
                        Exit While
                    End If

                End If

            End While

            ' The limit is checked for exact equality with ten nines, so only that exact top value
            ' triggers the message and the reset to 0.
            If lngReturn = 9999999999 Then
                MsgBox("Höchste " & gProjektBezeichnungEW & "-Nr. erreicht!", MsgBoxStyle.Exclamation, "SIEMI")
                lngReturn = 0
            End If

            ProdReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        ProdConnection.Close()

        ' Returns 1 for an empty table, a non-numeric top value, a top value of 0 or less, or when
        ' the 9999999999 limit is reached. CInt throws OverflowException, outside the Try, once
        ' lngReturn + 1 exceeds 2147483647.
        Return CInt(lngReturn + 1)

    End Function

    ''' <summary>
    ''' Deletes the stored documents of one invoice from the employee folder named by
    ''' AdressenLesenZuFakNr(intFakNr, "R"). It tries every combination of 3 prefixes, 7 suffixes
    ''' and 3 extensions, which is 63 candidate paths. Missing files are skipped silently.
    ''' </summary>
    Public Sub FakturaDateienLoeschen(ByVal intFakNr As Integer)

        Dim strMitarbeiter As String = AdressenLesenZuFakNr(intFakNr, "R")
        ' The invoice number becomes a string through implicit conversion, without padding.
        ' Invoice 42 is looked up as "RE42", not as a zero-padded name.
        Dim strFakNr As String = intFakNr
        Dim strPrefix As String
        Dim strSuffix As String
        Dim strEndung As String
        Dim strDatei As String

        For intPrefix As Integer = 0 To 2

            Select Case intPrefix
                Case 0
                    strPrefix = "RE"
                Case 1
                    strPrefix = "MA"
                Case Else
                    strPrefix = "PDF"
            End Select

            For intSuffix As Integer = 0 To 6

                Select Case intSuffix
                    Case 0
                        strSuffix = ""
                    Case 1
                        strSuffix = "e"
                    Case 2
                        strSuffix = "EZ"
                    Case 3
                        strSuffix = "PDF"
                    Case 4
                        strSuffix = "LL"
                    Case 5
                        strSuffix = "Detail1"
                    Case Else
                        strSuffix = "Detail2"
                End Select

                For intEndungen As Integer = 0 To 2

                    Select Case intEndungen
                        Case 0
                            strEndung = ".DOC"
                        Case 1
                            strEndung = ".DOCX"
                        Case Else
                            strEndung = ".PDF"
                    End Select

                    ' gstrHauptPfad is joined without a separator, so it must end with a
                    ' backslash. Example: invoice 1234 with suffix "e" and ".PDF" gives
                    ' <HauptPfad><Mitarbeiter>\Fakturen\RE1234e.PDF.
                    strDatei = gstrHauptPfad & strMitarbeiter & "\" & "Fakturen" & "\" & strPrefix & strFakNr & strSuffix & strEndung

                    ' Checking File.Exists first avoids an error for the many combinations that do
                    ' not exist. A locked or read-only file only produces a message, and the loop
                    ' continues with the remaining paths. Exceptions other than IOException and
                    ' UnauthorizedAccessException escape the loop.
                    If File.Exists(strDatei) Then
                        Try
                            System.IO.File.Delete(strDatei)
                        Catch myerror As IOException
                            MsgBox("Die Datei " & strDatei & " ist geöffnet oder schreibgeschützt und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, "SIEMI")
                        Catch myerror As UnauthorizedAccessException
                            MsgBox("Die Datei " & strDatei & " ist geöffnet oder schreibgeschützt und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, "SIEMI")
                        End Try
                    End If

                Next

            Next

        Next

    End Sub

    ''' <summary>
    ''' Returns the next free invoice number. With intBisFakNr = 0, it is the maximum FakturenNummer
    ''' over all of mRechnung plus 1, and intVonFakNr is ignored. Otherwise it is the highest number
    ''' inside the inclusive range plus 1. It falls back to 1 on an empty table, an empty range, or
    ''' a SqlException. For example, the range 5000 to 5999 with a highest invoice of 5123 gives
    ''' 5124.
    ''' </summary>
    Public Function LetzteFakturaLesenNeu(ByVal intVonFakNr As Long, ByVal intBisFakNr As Long) As Integer

        Dim intReturn As Long = 1
        Dim strSQL As String

        If intBisFakNr = 0 Then

            strSQL = "Select Max(FakturenNummer) From mRechnung"

            Dim ProdConnection As New SqlConnection
            Dim ProdComm As New SqlCommand
            Dim ProdReader As SqlDataReader

            ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
            ProdConnection.Open()

            Try

                ProdComm.Connection = ProdConnection
                ProdComm.CommandText = strSQL
                ProdReader = ProdComm.ExecuteReader

                While (ProdReader.Read() = True)

                    If ProdReader.IsDBNull(0) = False Then
                        ' MAX over an empty table yields one row holding NULL, which the IsDBNull
                        ' check turns into the default 1.
                        intReturn = ProdReader.GetInt32(0) + 1
                    End If

                End While

                ProdReader.Close()

            Catch myerror As SqlException
                MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myerror.Message)
            End Try

            ProdComm.Dispose()
            ProdConnection.Close()

        Else

            strSQL = "Select FakturenNummer From mRechnung where (FakturenNummer >= @vonFakNr "
            strSQL = strSQL & " AND FakturenNummer <= @bisFakNr ) order by FakturenNummer DESC"

            Dim ProdConnection As New SqlConnection
            Dim ProdComm As New SqlCommand
            Dim ProdReader As SqlDataReader

            ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
            ProdConnection.Open()

            Try

                ProdComm.Connection = ProdConnection
                ProdComm.CommandText = strSQL
                ' Both bounds are sent as SQL int values. The Long arguments must therefore fit
                ' into the Int32 range.
                ProdComm.Parameters.Add("@vonFakNr", SqlDbType.Int, 4, "FaktruenNummer").Value = intVonFakNr
                ProdComm.Parameters.Add("@bisFakNr", SqlDbType.Int, 4, "FaktruenNummer").Value = intBisFakNr
                ProdReader = ProdComm.ExecuteReader

                While (ProdReader.Read() = True)

                    ' With DESC ordering, the first row is the highest number in the range. The
                    ' loop always exits after that row.
                    If ProdReader.IsDBNull(0) = True Then
                        Exit While
                    Else
                        intReturn = ProdReader.GetInt32(0) + 1
                    End If
                    Exit While

                End While

                ProdReader.Close()

            Catch myerror As SqlException
                MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myerror.Message)
            End Try

            ProdComm.Dispose()
            ProdConnection.Close()

        End If

        Return CInt(intReturn)

    End Function

    ''' <summary>
    ''' Returns the canton stored for a postal code in dPost, or "" when the code is not found or
    ''' the value is NULL. If a code appears several times, the last row read wins.
    ''' </summary>
    Public Function LesenKanton(ByVal strPLZ As String) As String

        Dim strReturn As String = ""

        Dim strSQL As String = "select Kanton from dPost where PLZ = @PLZ "
        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            ProdComm.Connection = ProdConnection
            ProdComm.CommandText = strSQL
            ' The postal code is passed as VarChar of length 10, so it is matched as text, not as
            ' a number.
            ProdComm.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ
            ProdReader = ProdComm.ExecuteReader

            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    strReturn = ProdReader.GetString(0)
                End If

            End While

            ProdReader.Close()

        Catch myerror As Exception
            MsgBox("Fehler beim Einlesen der letzten RapporteId! " & myerror.Message)
        End Try

        ProdConnection.Close()

        Return strReturn

    End Function

    ''' <summary>
    ''' Returns the short code (Kurzzeichen) of the employee linked to report intRapId. The inner
    ''' join yields no row, and therefore "", when the report does not exist or has no matching
    ''' employee.
    ''' </summary>
    Public Function RapportMitarbeiterLesen(ByVal intRapId As Integer) As String

        Dim strReturn As String = ""
        Dim strSQL As String

        strSQL = "select mMitarbeiter.Kurzzeichen from mRapporte inner Join mMitarbeiter on mRapporte.MitarbeiterId=mMitarbeiter.MitarbeiterId where mRapporte.RapporteId=@RappId "

        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            ProdComm.Connection = ProdConnection
            ProdComm.CommandText = strSQL
            ProdComm.Parameters.Add("@RappId", SqlDbType.Int, 4, "RapporteId").Value = intRapId
            ProdReader = ProdComm.ExecuteReader

            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    strReturn = ProdReader.GetString(0)
                End If

            End While

            ProdReader.Close()

        Catch myerror As Exception
            MsgBox("Fehler beim Einlesen des Mitarbeiters der gewhälten Leistung! " & myerror.Message, MsgBoxStyle.OkOnly, ModuleVariablen.gSoftware)
        End Try

        ProdConnection.Close()

        Return strReturn

    End Function

    ''' <summary>
    ''' Returns the project code of report intRapId followed by its project number in parentheses.
    ''' Code "ABC" with number "123" gives "ABC(123)". A NULL code gives "(123)", a NULL number just
    ''' "ABC", and a missing report "".
    ''' </summary>
    Public Function RapportProjektLesen(ByVal intRapId As Integer) As String

        Dim strReturn As String = ""
        Dim strSQL As String

        strSQL = "select mProjekte.ProjekteCode, mProjekte.ProjekteNummer from mRapporte inner Join mProjekte on mRapporte.ProjekteId=mProjekte.ProjekteId where mRapporte.RapporteId=@RappId "

        Dim ProdConnection As New SqlConnection
        Dim ProdComm As New SqlCommand
        Dim ProdReader As SqlDataReader

        ProdConnection.ConnectionString = ModuleVariablen.myConnectionString
        ProdConnection.Open()

        Try

            ProdComm.Connection = ProdConnection
            ProdComm.CommandText = strSQL
            ProdComm.Parameters.Add("@RappId", SqlDbType.Int, 4, "RapporteId").Value = intRapId
            ProdReader = ProdComm.ExecuteReader

            While (ProdReader.Read() = True)

                If ProdReader.IsDBNull(0) = False Then
                    strReturn = ProdReader.GetString(0)
                End If

                If ProdReader.IsDBNull(1) = False Then
                    strReturn = strReturn & "(" & ProdReader.GetString(1) & ")"
                End If

            End While

            ProdReader.Close()

        Catch myerror As Exception
            MsgBox("Fehler beim Einlesen des Mitarbeiters der gewhälten Leistung! " & myerror.Message, MsgBoxStyle.OkOnly, ModuleVariablen.gSoftware)
        End Try

        ProdConnection.Close()

        Return strReturn

    End Function

    ''' <summary>
    ''' Prepares an Outlook mail through COM. It adds To, CC and BCC recipients and attachments,
    ''' sets the subject and either a plain body or an HTML body with a signature, and selects the
    ''' account whose SMTP address equals sFromAddress. The mail is then shown to the user with
    ''' Display rather than sent. Every problem along the way is reported in a message box, and any
    ''' exception ends the method with a message.
    ''' </summary>
    Public Sub SendEmailViaOutlook(ByVal sFromAddress As String, ByVal sToAddress As String, ByVal sCc As String, ByVal sBc As String, ByVal sSubject As String, ByVal sBody As String, Optional ByVal arrAttachments As List(Of String) = Nothing, Optional ByVal strSign As String = "", Optional ByVal strFont As String = "")

        Try
            'Outlook application object
            Dim oOutlookApp As New Microsoft.Office.Interop.Outlook.Application

            'Create email item, specifying e-mail type
            Dim oMail As Outlook.MailItem = oOutlookApp.CreateItem(Outlook.OlItemType.olMailItem)

            Dim strFontLine As String = ""
            ' HTML format is chosen only when a signature name is given. strFont is placed
            ' verbatim in front of the body, and a closing </font> is added after the signature,
            ' so a non-empty strFont is expected to open a font element.
            If strSign <> "" Then

                oMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML

                If IsNothing(strFont) Then
                    strFontLine = ""
                Else
                    strFontLine = strFont
                End If

            End If

            'Decypher 'To' address list, and add recipients to mail item
            If Not String.IsNullOrWhiteSpace(sToAddress) Then
                ' Entries may be separated by ';' or ','. Blank entries and entries without '@'
                ' only raise a warning. For example, two valid entries followed by a trailing
                ' semicolon add two recipients and warn once about the empty third entry.
                Dim splitArrayToAddress() = sToAddress.Split(New Char() {";"c, ","c})
                For Each recAddress As String In splitArrayToAddress
                    If Not String.IsNullOrWhiteSpace(recAddress) AndAlso recAddress.IndexOf("@"c) <> -1 Then
                        oMail.Recipients.Add(recAddress.Trim())
                    Else
                        MsgBox("E-Mail Empfängeradresse(n) falsch: " & recAddress, MsgBoxStyle.Exclamation)
                    End If
                Next
            Else
                ' A missing To list only warns. The mail is still built and displayed.
                MsgBox("Bitte E-Mail Empfängeradresse(n) erfassen: " & sToAddress, MsgBoxStyle.Exclamation)
            End If

            'Decypher CC address list, add recipients to mail item
            If Not String.IsNullOrWhiteSpace(sCc) Then
                Dim splitArrayCc() = sCc.Split(New Char() {";"c, ","c})
                For Each recAddress As String In splitArrayCc
                    If Not String.IsNullOrWhiteSpace(recAddress) AndAlso recAddress.IndexOf("@"c) <> -1 Then
                        ' Recipients.Add returns the new recipient. Setting its Type moves it from
                        ' the default To line to CC. The BCC block below does the same with olBCC.
                        oMail.Recipients.Add(recAddress.Trim()).Type = Microsoft.Office.Interop.Outlook.OlMailRecipientType.olCC
                    Else
                        MsgBox("CC E-Mail Adresse(n) falsch: " & recAddress, MsgBoxStyle.Exclamation)
                    End If
                Next
            End If

            'Decypher BCC address list, add recipients to mail item
            If Not String.IsNullOrWhiteSpace(sBc) Then
                Dim splitArrayBc() = sBc.Split(New Char() {";"c, ","c})
                For Each recAddress As String In splitArrayBc
                    If Not String.IsNullOrWhiteSpace(recAddress) AndAlso recAddress.IndexOf("@"c) <> -1 Then
                        oMail.Recipients.Add(recAddress.Trim()).Type = Microsoft.Office.Interop.Outlook.OlMailRecipientType.olBCC
                    Else
                        MsgBox("BCC E-Mail Adresse(n) falsch: " & recAddress, MsgBoxStyle.Exclamation)
                    End If
                Next
            End If

            'Confirm recipient address list
            If oMail.Recipients.ResolveAll() = False Then
                ' Addresses that Outlook cannot resolve only trigger a warning. The mail keeps
                ' them and processing continues.
                MsgBox("Fehler in den Empfänger E-Mail Adresse(n): " & sToAddress, MsgBoxStyle.Exclamation)
            End If

            'Attach files (if any)
            If Not arrAttachments Is Nothing Then
                For Each strAttachment As String In arrAttachments
                    ' Attachments whose file does not exist are skipped with a warning. The others
                    ' are still attached.
                    If File.Exists(strAttachment) Then
                        oMail.Attachments.Add(strAttachment)
                    Else
                        MsgBox("Fehler in den Anhängen: " & strAttachment, MsgBoxStyle.Exclamation)
                    End If
                Next
            End If

            Dim strSignature As String

            If strSign <> "" Then
                strSignature = GetSignature(strSign)
            Else
                strSignature = ""
            End If

            If Not String.IsNullOrWhiteSpace(sSubject) Then
                oMail.Subject = sSubject
            End If

            ' An empty body leaves both the body and the signature unset.
            If Not String.IsNullOrWhiteSpace(sBody) Then
                ' The HTML body is used only when a signature was actually found. If strSign names
                ' a missing file, GetSignature returns "" and the plain Body is set instead.
                If strSignature <> "" Then
                    If strFontLine.Length > 0 Then
                        oMail.HTMLBody = strFontLine & sBody & strSignature & "</font>"
                    Else
                        oMail.HTMLBody = strFontLine & sBody & strSignature
                    End If
                Else
                    oMail.Body = sBody
                End If
            End If

            'Send from specific email address
            Dim outlookAccounts As Outlook.Accounts = oOutlookApp.Session.Accounts
            Dim sendingAccount As Outlook.Account = Nothing

            ' The account is matched case-insensitively on its SMTP address, and the first match
            ' is used.
            For Each xAccount As Outlook.Account In outlookAccounts
                If (xAccount.SmtpAddress.Equals(sFromAddress, StringComparison.CurrentCultureIgnoreCase)) Then
                    sendingAccount = xAccount
                    Exit For
                End If
            Next

            ' Without a matching account, the mail is never displayed, and the user gets only the
            ' error message.
            If sendingAccount IsNot Nothing Then
                oMail.SendUsingAccount = sendingAccount
                oMail.Display()
            Else
                MsgBox("Fehler beim Senden der Nachricht: " & sFromAddress, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Versenden der E-Mail: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the Outlook signature file named strSignName with the .htm extension from the user's
    ''' AppData\Microsoft\Signatures folder, using the system default encoding. It returns "" when
    ''' the file is missing.
    ''' </summary>
    Public Function GetSignature(ByVal strSignName As String) As String

        Dim strReturn As String
        ' The trailing backslash matters because the folder is joined by plain concatenation, both
        ' for strFile and in the src replacement below.
        Dim strFilePathSign As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\Signatures\"
        Dim strFileName As String = strSignName & ".htm"
        Dim strFile As String = strFilePathSign & strFileName
        Dim mEncode As System.Text.Encoding = System.Text.Encoding.Default
        Dim Txt As String
        Dim TxtTmp As String

        If File.Exists(strFile) = True Then
            With My.Computer.FileSystem.OpenTextFileReader(Path.Combine(strFilePathSign, strFileName), mEncode)
                Txt = .ReadToEnd()
                .Close()
                ' Every src=" is prefixed with the signatures folder so that relative image
                ' references point to absolute file paths. For example, src="img/logo.png" becomes
                ' src="<Signatures folder>img/logo.png". Start 1 and count -1 make Replace change
                ' all occurrences.
                TxtTmp = Replace(Txt, "src=""", "src=""" & strFilePathSign, 1, -1)
                ' Encoded spaces are turned back into real spaces so the file paths inserted above
                ' match folder names on disk.
                strReturn = Replace(TxtTmp, "%20", " ", 1, -1)
            End With
        Else
            strReturn = ""
        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Keeps only the digits and '+' signs of strVal and drops every other character. For example,
    ''' "+12 (3) 45" gives "+12345". Passing Nothing throws at strVal.Length.
    ''' </summary>
    Public Function FncStr_TrimAll(ByVal strVal As String) As String

        'Purpose:   Diese Funktion dient dazu, nach dem Einlesen der Zahl von unerwünschten Zeichen zu befreien.

        Dim strParaChar As String

        ' The function name is used as the accumulator and return value. It starts empty, so input
        ' without digits or '+' returns "".
        FncStr_TrimAll = ""

        For xCount As Int16 = 1 To strVal.Length
            'Zeichen für Zeichen einlesen
            If (IsNumeric(Mid(strVal, xCount, 1)) = True) Or (Mid(strVal, xCount, 1) = "+") Then
                strParaChar = Mid(strVal, xCount, 1)
                'Unerwünschte Zeichen löschen
                FncStr_TrimAll += strParaChar
            End If
        Next

    End Function

End Module
