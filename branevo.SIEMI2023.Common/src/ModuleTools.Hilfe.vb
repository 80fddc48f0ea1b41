' Gathers helpers that turn a positional project-group string into descriptions from
' mProjekteGruppen, run a List & Label report in design, print or preview mode, check Windows
' number formats, select a company from a text file and confirm its database version, build date
' stamps and Unix-style seconds, map a form and tab to a help page, and read VAT export codes.
' Each database helper opens its own SqlConnection from ModuleVariablen.myConnectionString rather
' than sharing one. SQL errors raised by a query are shown in a message box instead of being
' thrown. The report routine creates LL for each run and disposes it afterwards.
Imports combit.Reporting
Imports combit.Reporting.DataProviders
Imports combit.Reporting.Dom
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSpellChecker
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

Partial Public Module ModuleTools

    ''' <summary>
    ''' Reads a group string in which each character position stands for one group and "." means not
    ''' set. Every other character becomes a three-character code made of the two-digit position
    ''' plus that character. Each code is looked up with LesenProjekteGruppenBez, and the results
    ''' are joined with carriage returns. For example "..A.B" gives codes 03A and 05B. With strArt
    ''' "KurzUndLang" each line is prefixed with its code, as in "03A " plus the description. A
    ''' string of only dots, such as LeereProjektgruppe returns, yields "".
    ''' </summary>
    Public Function LesenProjekteGruppen(strProGru As String, Optional strArt As String = "") As String

        Dim strProjekteGruppenCode As String
        Dim strATemp As String
        Dim i As Int16
        Dim myCount As Int16
        Dim strTemp As String
        Dim strFinal As String

        strFinal = ""

        If strProGru.Length > 0 Then

            myCount = strProGru.Length
            For i = 1 To myCount

                strTemp = Mid(strProGru, i, 1)

                If strTemp <> "." Then

                    ' Positions 1 to 9 get a leading zero so every code stays three characters,
                    ' matching the VarChar(3) parameter of the lookup. From position 10 on the
                    ' number already has two digits, so position 12 with "B" gives "12B".
                    If i < 10 Then
                        strProjekteGruppenCode = "0" & CStr(i) & strTemp
                    Else
                        strProjekteGruppenCode = CStr(i) & strTemp
                    End If

                    If strArt = "KurzUndLang" Then

                        strATemp = strProjekteGruppenCode & " " & LesenProjekteGruppenBez(strProjekteGruppenCode)

                    Else

                        strATemp = LesenProjekteGruppenBez(strProjekteGruppenCode)

                    End If

                    ' The check is on the trimmed result rather than a counter, so empty
                    ' descriptions at the start leave no leading line break. An empty description
                    ' after text has been collected still adds an empty line.
                    If strFinal.Trim.Length = 0 Then
                        strFinal = strFinal & strATemp
                    Else
                        strFinal = strFinal & vbCr & strATemp
                    End If

                End If

            Next i

        End If


        Return strFinal

    End Function

    ''' <summary>
    ''' Returns the Beschreibung stored under the given code in mProjekteGruppen. It returns "" when
    ''' the code is empty, is not found, is NULL or the query fails. The code is bound as a
    ''' parameter, not joined into the SQL text.
    ''' </summary>
    Public Function LesenProjekteGruppenBez(strSuche As String) As String

        Dim strFinal As String
        Dim strSQL As String
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim cnn As SqlConnection

        strFinal = ""

        If strSuche.Length > 0 Then

            cnn = New SqlConnection
            cmd = New SqlCommand
            strSQL = "SELECT Beschreibung from mProjekteGruppen Where Code = @Code "

            cnn.ConnectionString = ModuleVariablen.myConnectionString
            ' The connection is opened before the Try, so a failure to connect reaches the caller
            ' as an exception rather than as a message box.
            cnn.Open()

            Try
                cmd.Connection = cnn
                cmd.CommandText = strSQL

                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strSuche

                rdr = cmd.ExecuteReader()

                ' If several rows share the code, the last non-NULL description read wins; a NULL
                ' row keeps whatever was read before it.
                Do While rdr.Read()
                    If Not IsDBNull(rdr.Item(0)) Then strFinal = rdr.GetString(0)
                Loop

                rdr.Close()

            Catch ex As SqlException
                ' After an SqlException the message is shown, and the method goes on to close the
                ' connection and return what it had read so far.
                MsgBox(ex.Message)
            End Try

            cmd.Dispose()
            cnn.Close()

        End If

        Return strFinal

    End Function

    ''' <summary>
    ''' Runs the List &amp; Label layout file strBericht over dsAuswertung. Design mode opens the
    ''' designer and may create a new file. bolDirekt prints with Print. Otherwise a preview is
    ''' shown and, when strDateiSave is given, the report is also exported to that file. arrParam1
    ''' holds variable names and arrParam2 the values at the same indexes, so arrParam2 must be at
    ''' least as long as arrParam1. Nothing happens when the file is missing and design mode is off.
    ''' </summary>
    Public Sub AuswertungLLGo(strBericht As String, dsAuswertung As DataSet, arrParam1() As String, arrParam2() As String, bolDesign As Boolean, bolDirekt As Boolean, Optional strArt As String = "List", Optional dsAuswertungRekap As DataSet = Nothing, Optional strDateiSave As String = "", Optional strSourceTry As String = "")

        If bolDesign Or IO.File.Exists(strBericht) Then

            Try

                ' Turning Nothing into "" lets the tray checks below treat a missing tray the same
                ' as an empty one.
                If IsNothing(strSourceTry) Then strSourceTry = ""

                LL = New ListLabel With {
                    .LicensingInfo = "YOUR_LICENSE_INFO"
                }
                LL.Core.ParentHandle = NativeMethods.GetDesktopWindow()

                ' Printer defaults are kept in the Temp folder under the user data path.
                LL.Core.LlSetPrinterDefaultsDir(GetUserDataPath() & "\Temp\")

                LL.Core.LlSetOption(LlOption.NoPrintifEmpty, 0)

                ' With a recap dataset, both datasets go into one provider collection so the
                ' layout can reach tables from each. Without one, the report binds only to the
                ' first table of dsAuswertung, which therefore must have at least one table.
                If Not IsNothing(dsAuswertungRekap) Then

                    Dim lldPIST As New DataProviderCollection
                    lldPIST.Add(New AdoDataProvider(dsAuswertung))

                    Dim lldPV As New DataProviderCollection
                    lldPV.Add(New AdoDataProvider(dsAuswertungRekap))
                    lldPIST.Add(New AdoDataProvider(dsAuswertungRekap))

                    LL.DataSource = lldPIST

                Else
                    LL.SetDataBinding(dsAuswertung, dsAuswertung.Tables(0).TableName)

                End If

                If strArt = "Label" Then
                    LL.AutoProjectType = LlProject.Label
                Else
                    LL.AutoProjectType = LlProject.List
                End If


                Dim i As Short
                ' Each name/value pair becomes a text variable of the report. The loop follows
                ' arrParam1's bounds, so extra entries in arrParam2 are ignored.
                For i = LBound(arrParam1) To UBound(arrParam1)
                    LL.Variables.Add(arrParam1(i), arrParam2(i), LlFieldType.Text)
                Next

                ' An existing layout is opened through the DOM for reading and writing. Its first
                ' region's printer is set to gDruckerSIEMI wrapped in single quotes (Chr(39)), its
                ' tray is set when one was passed, and the file is saved back. Every run therefore
                ' rewrites the layout on disk before printing. Label and list files need different
                ' DOM project classes, hence the two branches; a project without regions is saved
                ' unchanged.
                If Not IO.File.Exists(strBericht) Then
                    ' A new layout file (design mode) has nothing to update yet; the designer makes it.
                ElseIf strArt = "Label" Then

                    Dim prjLabel As ProjectLabel = New ProjectLabel(LL)

                    prjLabel.Open(strBericht, LlDomFileMode.Open, LlDomAccessMode.ReadWrite, True)

                    If prjLabel.Regions.Count > 0 Then
                        prjLabel.Regions.Item(0).Device.Name = Chr(39) & ModuleVariablen.gDruckerSIEMI & Chr(39)
                        If strSourceTry IsNot "" Then prjLabel.Regions.Item(0).SourceTray = strSourceTry
                    End If

                    prjLabel.Save()
                    prjLabel.Close()

                Else


                    Dim prjList As ProjectList = New ProjectList(LL)

                    prjList.Open(strBericht, LlDomFileMode.Open, LlDomAccessMode.ReadWrite, True)

                    If prjList.Regions.Count > 0 Then
                        prjList.Regions.Item(0).Device.Name = Chr(39) & ModuleVariablen.gDruckerSIEMI & Chr(39)
                        If strSourceTry IsNot "" Then prjList.Regions.Item(0).SourceTray = strSourceTry
                    End If

                    prjList.Save()
                    prjList.Close()

                End If

                ' Only design mode sets AutoFileAlsoNew to True, so the print and preview branches
                ' never start from a new, empty layout. Every branch turns off the file-selection
                ' and print-options dialogs, so the file and settings passed in are used as they
                ' stand.
                If bolDesign Then
                    LL.ExportOptions.Add(LlExportOption.ShowPreview, "PRV")

                    LL.AutoProjectFile = strBericht
                    LL.AutoFileAlsoNew = True

                    LL.AutoShowPrintOptions = False
                    LL.AutoShowSelectFile = False

                    LL.Design()

                ElseIf bolDirekt Then

                    LL.ExportOptions.Add(LlExportOption.ShowPreview, "PRN")

                    LL.AutoProjectFile = strBericht
                    LL.AutoFileAlsoNew = False

                    LL.AutoShowPrintOptions = False
                    LL.AutoShowSelectFile = False

                    LL.IncrementalPreview = False

                    LL.Print()

                Else

                    LL.ExportOptions.Add(LlExportOption.ShowPreview, "PRV")

                    LL.AutoProjectFile = strBericht
                    LL.AutoFileAlsoNew = False

                    LL.AutoShowPrintOptions = False
                    LL.AutoShowSelectFile = False

                    LL.IncrementalPreview = False

                    ' The preview zoom comes from the global setting gZoomAuswertungen.
                    LL.PreviewZoom = ModuleVariablen.gZoomAuswertungen

                    LL.AutoDestination = LlPrintMode.AutoExportPreview

                    LL.Print()

                    ' The export runs after the preview, as a second pass that writes strDateiSave
                    ' with strBericht as the layout, and PDF.ExactPositioning is added just before
                    ' it. Only NotImplementedException is caught here, so a ListLabelException
                    ' from the export reaches the outer handler.
                    If Not IsNothing(strDateiSave) Then
                        If strDateiSave.Length > 0 Then

                            Try
                                Dim Target As ExportConfiguration = New ExportConfiguration(LlExportTarget.File, strDateiSave, strBericht)
                                LL.ExportOptions.Add("PDF.ExactPositioning", "1")
                                LL.Export(Target)

                            Catch ex As NotImplementedException
                                MsgBox("Fehler " & ex.Message, vbCritical, "Musterfirma")
                            End Try

                        End If

                    End If

                End If

            Catch ex As ListLabelException
                MsgBox("Fehler in Auswertung: " & ex.Message, MsgBoxStyle.Information, "SIEMI")
            End Try

            ' After a normal run or a caught ListLabelException, LL is disposed and set to
            ' Nothing, so the next call builds a new instance.
            If LL IsNot Nothing Then
                LL.Dispose()
                LL = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Checks that the Windows regional settings match what the program expects by formatting known
    ''' numbers. 1.25 with two decimals must show "." as its second character, and 1000 without
    ''' decimals must show an apostrophe there, as in 1'000. Returns True only when both hold.
    ''' Otherwise a message names the first wrong setting, and the decimal separator is checked
    ''' first.
    ''' </summary>
    Public Function LaendereinstellungenCH() As Boolean

        Dim bolFinal As Boolean

        ' Überprüfen, ob die Ländereinstellungen in Windows stimmen!
        Dim intTest1 As Int16
        intTest1 = 1000

        Dim sTest1 As String

        Dim dblTest1 As Double
        dblTest1 = 1.25

        Dim sTest2 As String

        sTest1 = FormatNumber(intTest1, 0)
        sTest2 = FormatNumber(dblTest1, 2)

        bolFinal = False

        If Mid(sTest2, 2, 1) = "." Then
            If Mid(sTest1, 2, 1) = "'" Then
                bolFinal = True
            Else
                MsgBox("Bitte Tausendertrennzeichen in den Ländereinstellungen auf Hochkomma einstellen!", MsgBoxStyle.Information, "SIEMI")
            End If
        Else
            MsgBox("Bitte Kommatrennzeichen in den Ländereinstellungen auf Punkt einstellen!", MsgBoxStyle.Information, "SIEMI")
        End If

        Return bolFinal

    End Function

    ''' <summary>
    ''' Maps the product line number in gSIEMI_Linie to its display name: 0 Entry, 1 Basic, 2
    ''' Advanced, 3 Expert; any other value gives "Linie?".
    ''' </summary>
    Public Function GetLinie() As String

        Dim sLinieFinal As String

        Select Case ModuleVariablen.gSIEMI_Linie
            Case 0
                sLinieFinal = "Entry"
            Case 1
                sLinieFinal = "Basic"
            Case 2
                sLinieFinal = "Advanced"
            Case 3
                sLinieFinal = "Expert"
            Case Else
                sLinieFinal = "Linie?"
        End Select

        Return sLinieFinal

    End Function

    ''' <summary>
    ''' Looks up strFirma in the company text file gFirmenTxt and sets myDB and myServer from the
    ''' matching line. It then opens the database with StartDBSQL and returns True only if
    ''' mFirma2012 has a row with Version 2023. It returns False when StartDBSQL fails or the query
    ''' fails. If the file is missing or no line matches, the earlier myDB and myServer values stay
    ''' in place.
    ''' </summary>
    Public Function FirmaUpdated(strFirma As String) As Boolean

        Dim b As Boolean
        Dim strSQL As String
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim cnn As SqlConnection

        b = False

        Dim myTextFile As TextReader
        Dim myText As String

        Dim myString As String

        myText = ModuleVariablen.gFirmenTxt

        If IO.File.Exists(myText) Then

            myTextFile = File.OpenText(myText)
            Try
            myString = myTextFile.ReadLine()

            Do Until myString Is Nothing

                If myString.Trim.Length > 0 Then

                    Dim x As String()

                    ' A line is split on ";" when one appears after its first character, and on
                    ' "," otherwise. A matching line needs at least two fields: the database first
                    ' and the server second.
                    If myString.IndexOf(";") > 0 Then

                        x = Split(myString, ";")

                    Else

                        x = Split(myString, ",")

                    End If

                    ' Only the file's field is uppercased and trimmed, so strFirma must already be
                    ' uppercase and trimmed to match. myDB receives the field as written. All
                    ' lines are read, so when several match, the last one decides.
                    If x(0).ToUpper.Trim = strFirma Then

                        ModuleVariablen.myDB = x(0)
                        ModuleVariablen.myServer = x(1)

                    End If

                End If

                myString = myTextFile.ReadLine()

            Loop

            Finally
                myTextFile.Close()
            End Try

        End If

        ' StartDBSQL is called after the file scan, once myDB and myServer have been set. When it
        ' fails, the function exits with b still False.
        If Not StartDBSQL() Then
            MsgBox("Datenbank konnte nicht geöffnet werden!", vbInformation)
            Exit Function
        End If


        Try

            strSQL = "select * from mFirma2012 where Version = 2023"

            Try

                cnn = New SqlConnection
                cmd = New SqlCommand
                cnn.ConnectionString = ModuleVariablen.myConnectionString
                cnn.Open()

                cmd.Connection = cnn
                cmd.CommandText = strSQL
                rdr = cmd.ExecuteReader

                ' Any returned row counts as success; no column is read.
                If rdr.HasRows Then
                    b = True
                End If

            Catch ex As SqlException
                MsgBox("Fehler beim Prüfen der Version (mFirma2012) Jahr 2023 " & ex.Message, vbCritical, "SIEMI")
            Finally
                If rdr IsNot Nothing Then rdr.Close()
                If cmd IsNot Nothing Then cmd.Dispose()
                If cnn IsNot Nothing Then cnn.Close()
            End Try

        Catch ex As SqlException
            MsgBox("Verbindung zur Datenbank konnte nicht hergestellt werden!", MsgBoxStyle.Information)
        End Try

        Return b

    End Function

    ''' <summary>
    ''' Returns True when a request to strUrl gets a response, using the system default proxy and
    ''' the current user's credentials. It returns False on a WebException, which HttpWebRequest
    ''' also raises for HTTP error statuses such as 404. The response is closed at once and its body
    ''' is never read.
    ''' </summary>
    Public Function GetLinkStatus(ByVal strUrl As String) As Boolean

        Dim TestRequest As HttpWebRequest
        Dim TestResponse As HttpWebResponse
        Dim b As Boolean

        Try
            TestRequest = WebRequest.Create(strUrl)
            TestRequest.Proxy = System.Net.WebRequest.DefaultWebProxy
            TestRequest.Credentials = System.Net.CredentialCache.DefaultCredentials
            TestResponse = TestRequest.GetResponse
            TestResponse.Close()

            b = True
        Catch ex As WebException
            b = False

        End Try

        Return b

    End Function

    ''' <summary>
    ''' Returns 60 dots, the address-group string in which no position is set.
    ''' </summary>
    Public Function LeereAdressgruppe() As String

        Return ".".PadRight(60, "."c)

    End Function

    ''' <summary>
    ''' Returns 40 dots, the project-group string in which no position is set; LesenProjekteGruppen
    ''' turns it into "".
    ''' </summary>
    Public Function LeereProjektgruppe() As String

        Return ".".PadRight(40, "."c)

    End Function

    ''' <summary>
    ''' Checks whether a file may be used as an attachment. Without bolAppend every file passes.
    ''' With bolAppend, only files whose last three characters read PDF in any case pass; any other
    ''' file shows a message and returns False. For "Offerte.pdf" (length 11), Mid starts at 9 and
    ''' reads "pdf", which is uppercased to "PDF".
    ''' </summary>
    Public Function AnhangFormate(strDatei As String, Optional bolAppend As Boolean = False) As Boolean

        Dim bolFinal As Boolean = False

        Dim strAnhangsEndung As String

        strAnhangsEndung = Mid(strDatei, (strDatei.Length - 2), 3).ToUpper

        If bolAppend And strAnhangsEndung = "PDF" Then

            bolFinal = True

        ElseIf bolAppend = False Then

            bolFinal = True

        Else

            MsgBox("Es können nur PDF-Dateien aneinander gefügt werden!", MsgBoxStyle.Critical, "SIEMI")

        End If

        Return bolFinal

    End Function

    ''' <summary>
    ''' Builds a year-month-day-hour-minute stamp by padding month, day, hour (0 to 23) and minute
    ''' to two digits. For example, month 3, day 5, hour 7 and minute 9 give the year followed by
    ''' 03050709. The year is written as it is, without padding.
    ''' </summary>
    Public Function DatumZeitStamp(datum As Date) As String

        Dim dZSFINAL As String

        dZSFINAL = datum.Year
        If datum.Month < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Month
        Else
            dZSFINAL = dZSFINAL & datum.Month
        End If
        If datum.Day < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Day
        Else
            dZSFINAL = dZSFINAL & datum.Day
        End If

        If datum.Hour < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Hour
        Else
            dZSFINAL = dZSFINAL & datum.Hour
        End If

        If datum.Minute < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Minute
        Else
            dZSFINAL = dZSFINAL & datum.Minute
        End If

        Return dZSFINAL

    End Function

    ''' <summary>
    ''' Builds the same stamp as DatumZeitStamp with two-digit seconds appended, so a four-digit
    ''' year yields 14 characters.
    ''' </summary>
    Public Function DatumZeitStampS(datum As Date) As String

        Dim dZSFINAL As String

        dZSFINAL = datum.Year
        If datum.Month < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Month
        Else
            dZSFINAL = dZSFINAL & datum.Month
        End If
        If datum.Day < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Day
        Else
            dZSFINAL = dZSFINAL & datum.Day
        End If

        If datum.Hour < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Hour
        Else
            dZSFINAL = dZSFINAL & datum.Hour
        End If

        If datum.Minute < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Minute
        Else
            dZSFINAL = dZSFINAL & datum.Minute
        End If

        If datum.Second < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Second
        Else
            dZSFINAL = dZSFINAL & datum.Second
        End If

        Return dZSFINAL

    End Function

    ''' <summary>
    ''' Returns Unix-style seconds since 1970 in UTC as a string. It counts whole years from 1970,
    ''' then whole months of the target year, then the days before the target day, then hours,
    ''' minutes and seconds. A zero argument means the current UTC value of that part, so an hour,
    ''' minute or second of zero cannot be requested and the current value is used instead.
    ''' </summary>
    Public Function TimeStamp(Optional ByVal Year As Integer = 0, Optional ByVal Month As Integer = 0, Optional ByVal Day As Integer = 0, Optional ByVal Hour As Integer = 0, Optional ByVal Minute As Integer = 0, Optional ByVal Second As Integer = 0) As String
        Dim i As Int16, i3 As Int16
        Dim i2 As Integer
        Dim x As Integer
        Dim intDay As Integer, intYear As Integer, intMonth As Integer, intHour As Integer

        ' Year, month and day are stored minus one so the loops count only completed years, months
        ' and days.
        If Not Year = 0 Then intYear = Year - 1 Else intYear = Date.UtcNow.Year - 1
        If Not Month = 0 Then intMonth = Month - 1 Else intMonth = Date.UtcNow.Month - 1
        If Not Day = 0 Then intDay = Day - 1 Else intDay = Date.UtcNow.Day - 1
        If Not Hour = 0 Then intHour = Hour * 60 * 60 Else intHour = Date.UtcNow.Hour * 60 * 60
        If Not Minute = 0 Then x = Minute * 60 Else x = Date.UtcNow.Minute * 60
        If Not Second = 0 Then x = x + Second Else x = x + Date.UtcNow.Second

        i2 = 0


        ' Worked example: Year 1971, Month 3, Day 2, Hour 1, Minute 1, Second 1 give intYear 1970.
        ' The loop adds 365 days for 1970, then 31 and 28 days for the first two months of 1971 (i
        ' + 1), then 1 day, for 425 days in all. The result is 425 × 86400 + 3600 + 60 + 1 =
        ' 36723661.
        For i = 1970 To intYear
            For i3 = 1 To 12
                i2 = i2 + DateTime.DaysInMonth(i, i3)
            Next
            If i = intYear Then
                For i3 = 1 To intMonth
                    i2 = i2 + DateTime.DaysInMonth(i + 1, i3)
                Next
                i2 = i2 + intDay
            End If
        Next


        TimeStamp = CStr(((i2 * 24 * 60 * 60) + intHour + x))

    End Function

    ''' <summary>
    ''' Builds a two-digit year, month and day stamp. The year's third and fourth digits come first,
    ''' so 1999 gives "99", followed by month and day padded to two digits.
    ''' </summary>
    Public Function DatumYYMMTT(datum As Date) As String

        Dim dZSFINAL As String

        dZSFINAL = Mid(datum.Year, 3, 2)

        If datum.Month < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Month
        Else
            dZSFINAL = dZSFINAL & datum.Month
        End If
        If datum.Day < 10 Then
            dZSFINAL = dZSFINAL & "0" & datum.Day
        Else
            dZSFINAL = dZSFINAL & datum.Day
        End If


        Return dZSFINAL

    End Function

    ''' <summary>
    ''' Maps a form name and the index of its active tab to the file name of its help page. Most
    ''' listed forms add a suffix for known tabs and use their plain name plus ".htm" for any other
    ''' tab. FrmPendenzArten falls back to its Uebersicht page and FrmAdmin to
    ''' AdministrationEinstellungen.htm. A form not listed gets its own name plus ".htm", so
    ''' "FrmKunden" gives "FrmKunden.htm".
    ''' </summary>
    Public Function AktivesFensterHilfe(strFenster As String, intRegister As Int16) As String

        Dim strFinal As String

        Select Case strFenster

            Case "FrmBanken", "FrmLaender", "FrmOrte", "FrmAbteilungen"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Detail.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmBenutzer"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Detail.htm"

                    Case 2
                        strFinal = strFenster & "Zugriffsrechte.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmFirmaBearbeiten"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Grundeinstellungen.htm"

                    Case 2
                        strFinal = strFenster & "Schnittstellen.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            ' For FrmAdressen and FrmLeistungen each tab from 0 up has a fixed page name written
            ' out in full rather than built from strFenster.
            Case "FrmAdressen"

                Select Case intRegister

                    Case 0
                        strFinal = "FrmAdressenUebersicht.htm"
                    Case 1
                        strFinal = "FrmAdressenDetail.htm"
                    Case 2
                        strFinal = "FrmAdressenZusatz.htm"
                    Case 3
                        strFinal = "FrmAdressenBemerkungen.htm"
                    Case 4
                        strFinal = "FrmAdressenDokumente.htm"
                    Case 5
                        strFinal = "FrmAdressenUnteradressen.htm"
                    Case 6
                        strFinal = "frmAdressenAdressgruppen.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmLeistungen"

                Select Case intRegister

                    Case 0
                        strFinal = "FrmLeistungenUebersicht.htm"
                    Case 1
                        strFinal = "FrmLeistungenDetail.htm"
                    Case 2
                        strFinal = "FrmLeistungenMWST.htm"
                    Case 3
                        strFinal = "FrmLeistungenTextkonserven.htm"
                    Case 4
                        strFinal = "FrmLeistungenWaehrung.htm"
                    Case 5
                        strFinal = "frmLeistungsGruppen.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmMitarbeiter"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Detail.htm"

                    Case 2
                        strFinal = strFenster & "SollIst.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmPendenzArten"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Detail.htm"

                    Case Else
                        strFinal = strFenster & "Uebersicht.htm"

                End Select

            Case "FrmProjekte"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Detail.htm"

                    Case 2
                        strFinal = strFenster & "Gruppen.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmRapporteUebersicht"

                Select Case intRegister

                    Case 1
                        strFinal = strFenster & "Mitarbeiter.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmRapportePendenzenListe"

                Select Case intRegister

                    Case 0
                        strFinal = strFenster & "Mitarbeiter.htm"

                    Case 1
                        strFinal = strFenster & "Projekt.htm"

                    Case 2
                        strFinal = strFenster & "Abteilung.htm"

                    Case Else
                        strFinal = strFenster & ".htm"

                End Select

            Case "FrmAdmin"

                Select Case intRegister

                    Case 1
                        strFinal = "frmAdministrationExport.htm"

                    Case 2
                        strFinal = "frmAdministrationImport.htm"

                    Case 3
                        strFinal = "AdministrationDatenbank.htm"

                    Case 4
                        strFinal = "AdministrationDiverses.htm"

                    Case Else
                        strFinal = "AdministrationEinstellungen.htm"

                End Select

            Case Else
                strFinal = strFenster & ".htm"

        End Select

        Return strFinal

    End Function

    ''' <summary>
    ''' Returns the VAT export code for strMWSTCode at the booking date. For each dMWST row of that
    ''' code, it takes ExportCode when dtBuchung lies within VonDatumSatz to BisDatumSatz inclusive,
    ''' and ExportCode2 otherwise. When several rows exist, the last row read decides. A code of
    ''' Nothing is sent as "", and no rows or a failed query give "".
    ''' </summary>
    Public Function LesenMWSTExportCode(dtBuchung As DateTime, strMWSTCode As String) As String
        Dim strFinal As String
        Dim strSQL As String
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim cnn As SqlConnection

        strFinal = ""

        cnn = New SqlConnection
        cmd = New SqlCommand

        cnn.ConnectionString = ModuleVariablen.myConnectionString
        ' The connection is opened before the Try, so a failure to connect reaches the caller as
        ' an exception instead of a message box.
        cnn.Open()

        Try

            strSQL = "SELECT VonDatumSatz, BisDatumSatz, ExportCode, ExportCode2 from dMWST where MWSTCode = @MWSTCode"

            cmd.Connection = cnn
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@MWSTCode", If(strMWSTCode, ""))
            rdr = cmd.ExecuteReader

            Do While rdr.Read()
                ' Both bounds are compared as full DateTime values, so a booking later in the day
                ' than a BisDatumSatz stored at midnight falls outside the range.
                If dtBuchung >= rdr.GetDateTime(0) And dtBuchung <= rdr.GetDateTime(1) Then
                    strFinal = rdr.GetString(2)
                Else
                    strFinal = rdr.GetString(3)
                End If

            Loop

            rdr.Close()

        Catch ex As SqlException
            MsgBox(ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
            cmd.Dispose()
            cnn.Close()
        End Try

        Return strFinal
    End Function

End Module
