Imports System.Data.SqlClient

Partial Public Module ModuleTools

    ''' <summary>
    ''' Returns "x¦" when bolChk is True and "¦" otherwise. Both results end in the broken-bar
    ''' character and differ only by the leading x, so a caller that splits or joins on that
    ''' character gets one field either way.
    ''' </summary>
    Public Function FsChkBox(ByVal bolChk As Boolean) As String
        If bolChk Then
            FsChkBox = "x¦"
        Else
            FsChkBox = "¦"
        End If
    End Function

    ''' <summary>
    ''' Looks up SteuernId in m_SteuerDaten for the given GemeindenId. It returns 0 when intGemId is
    ''' not positive, when no row matches, or when a SqlException occurs before a row is read. The
    ''' query has no ORDER BY, so if several rows share the GemeindenId the loop keeps overwriting
    ''' the result and the last row the server returns wins.
    ''' </summary>
    Public Function GemeindeIdSteuerDaten(ByVal intGemId As Integer) As Integer
        GemeindeIdSteuerDaten = 0
        Dim strCmd As String
        If intGemId > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT SteuernId from m_SteuerDaten where GemeindenId = @GemeindenId "
            myConnection.ConnectionString = myConnectionString
            ' The connection is opened outside the Try, so a failure to open goes up to the caller
            ' and no message box is shown; only SqlExceptions from the command itself are caught
            ' below.
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@GemeindenId", SqlDbType.Int, 4, "GemeindenId").Value = intGemId
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    GemeindeIdSteuerDaten = objDR.GetInt32(0)
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                ' On a query error the user sees the server message, and the function still
                ' returns whatever was assigned before the failure, normally 0.
                MsgBox(myException.Message)
            End Try
            ' Cleanup runs after the Try on both the success path and the caught-exception path;
            ' an exception of any other type would skip it.
            myCommand.Dispose()
            myConnection.Close()
        End If

    End Function


    ''' <summary>
    ''' Finds a GemeindenId in m_SteuerGemeinden by search key, and optionally also by municipality
    ''' number. strGemNr is used only when IsNumeric accepts it and it converts to a positive value;
    ''' anything else, including an empty string, leaves the number filter out. strGem must not be
    ''' Nothing because Trim is called on it, and a blank search key returns 0 without querying.
    ''' </summary>
    Public Function GemeindeIdLesen(ByVal strGem As String, ByVal strGemNr As String) As Integer
        Dim intGemNummer As Integer
        If IsNumeric(strGemNr) Then
            intGemNummer = CInt(strGemNr)
        Else
            intGemNummer = 0
        End If
        GemeindeIdLesen = 0
        Dim strCmd As String
        If strGem.Trim.Length > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT GemeindenId from m_SteuerGemeinden where Suchschluessel = @Suchschluessel "
            If intGemNummer > 0 Then
                ' The number is joined with OR, so a row matching either the search key or the
                ' number qualifies; with several matches, the last row read sets the result.
                strCmd = strCmd & " or GemeindeNummer = @GemeindeNummer "
            End If
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strGem
                If intGemNummer > 0 Then
                    ' The number is sent as text built from the converted Integer, so leading
                    ' zeros are dropped: "012" becomes 12 and is compared as "12" against the
                    ' three-character GemeindeNummer column.
                    myCommand.Parameters.Add("@GemeindeNummer", SqlDbType.VarChar, 3, "GemeindeNummer").Value = CStr(intGemNummer)
                End If
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    GemeindeIdLesen = objDR.GetInt32(0)
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message)
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the Kanton of the municipality whose Suchschluessel equals strGem. It returns ""
    ''' when strGem is blank, nothing matches, or the Kanton is NULL. Only column 1 of the result is
    ''' read, and a NULL Kanton on a later row leaves the value from an earlier row in place.
    ''' </summary>
    Public Function GemeindeKantonLesen(ByVal strGem As String) As String
        GemeindeKantonLesen = ""
        Dim strCmd As String
        If strGem.Trim.Length > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT GemeindenId, Kanton from m_SteuerGemeinden where Suchschluessel = @Suchschluessel "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strGem
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    If Not objDR.IsDBNull(1) Then
                        GemeindeKantonLesen = objDR.GetString(1)
                    End If
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message)
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Function

    ''' <summary>
    ''' Uses the same lookup pattern as GemeindeKantonLesen but returns GemeindeNummer as a string.
    ''' The result is "" for blank input, no match, a NULL number or a caught SqlException.
    ''' </summary>
    Public Function GemeindeNrLesen(ByVal strGem As String) As String
        GemeindeNrLesen = ""
        Dim strCmd As String
        If strGem.Trim.Length > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT GemeindenId, GemeindeNummer from m_SteuerGemeinden where Suchschluessel = @Suchschluessel "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strGem
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    If Not objDR.IsDBNull(1) Then
                        GemeindeNrLesen = objDR.GetString(1)
                    End If
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message)
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds the display name of a municipality from its id: the Suchschluessel, prefixed by the
    ''' GemeindeNummer and a space when bolNr is True. Example: number "123" and key "Chur" give
    ''' "123 Chur" with bolNr and "Chur" without. A NULL number simply drops the prefix, and a
    ''' non-positive id returns "" without touching the database.
    ''' </summary>
    Public Function GemeindeLesen(ByVal intGemId As Integer, ByVal bolNr As Boolean) As String
        GemeindeLesen = ""
        Dim strCmd As String
        If intGemId > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT Suchschluessel,GemeindeNummer from m_SteuerGemeinden where GemeindenId = @GemeindenId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@GemeindenId", SqlDbType.Int, 4, "GemeindenId").Value = intGemId
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    If bolNr Then
                        If Not objDR.IsDBNull(1) Then
                            ' This line assigns rather than appends. With bolNr set, a second
                            ' matching row restarts the string; without bolNr, the keys of several
                            ' rows are concatenated.
                            GemeindeLesen = objDR.GetString(1) & " "
                        End If
                    End If
                    If Not objDR.IsDBNull(0) Then
                        GemeindeLesen = GemeindeLesen & objDR.GetString(0)
                    End If
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message)
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Function


    ''' <summary>
    ''' Returns FristenId from m_SteuerFristen for the rows whose GemeindenId equals the passed
    ''' value. It returns 0 for a non-positive argument, no match or a caught SqlException, and the
    ''' last row read when several match.
    ''' </summary>
    Public Function GemeindeIdSteuerFristen(ByVal intFristId As Integer) As Integer
        GemeindeIdSteuerFristen = 0
        Dim strCmd As String
        If intFristId > 0 Then
            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            strCmd = "SELECT FristenId from m_SteuerFristen where GemeindenId = @GemeindenId "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@GemeindenId", SqlDbType.Int, 4, "GemeindenId").Value = intFristId
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    GemeindeIdSteuerFristen = objDR.GetInt32(0)
                End While
                objDR.Close()
            Catch myException As SqlClient.SqlException
                MsgBox(myException.Message)
            End Try
            myCommand.Dispose()
            myConnection.Close()
        End If
    End Function

    ''' <summary>
    ''' Formats the postal address of a municipality as multi-line text. Each non-blank Adresse1 to
    ''' Adresse4 and Strasse becomes its own line ending in CRLF, then PLZ and Ort share the last
    ''' line separated by a space. Example: Adresse1 "Steueramt", Strasse "Hauptstrasse 1", PLZ
    ''' "7000", Ort "Chur" and the rest empty give "Steueramt" CRLF "Hauptstrasse 1" CRLF "7000
    ''' Chur".
    ''' </summary>
    Public Function SteuergemeindeLesen(ByVal intGemId As Integer) As String
        SteuergemeindeLesen = ""
        Dim strCmd As String
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        myConnection.ConnectionString = myConnectionString
        ' Here the connection is opened before the id check, so a non-positive id still opens and
        ' closes a connection and returns "".
        myConnection.Open()
        Try
            If intGemId > 0 Then
                strCmd = "SELECT Adresse1,Adresse2,Adresse3,Adresse4,Strasse,PLZ,Ort from m_Steuergemeinden "
                strCmd = strCmd & " where GemeindenId = @GemeindenId "
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@GemeindenId", SqlDbType.Int, 4, "GemeindenId").Value = intGemId
                Dim objDR As SqlClient.SqlDataReader
                objDR = myCommand.ExecuteReader()
                While objDR.Read()
                    If Not objDR.IsDBNull(0) Then
                        If objDR.GetString(0).Trim.Length > 0 Then
                            ' The first field assigns instead of appending, which starts the text
                            ' afresh for each row read.
                            SteuergemeindeLesen = objDR.GetString(0) & vbCrLf
                        End If
                    End If
                    If Not objDR.IsDBNull(1) Then
                        If objDR.GetString(1).Trim.Length > 0 Then
                            SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(1) & vbCrLf
                        End If
                    End If
                    If Not objDR.IsDBNull(2) Then
                        If objDR.GetString(2).Trim.Length > 0 Then
                            SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(2) & vbCrLf
                        End If
                    End If
                    If Not objDR.IsDBNull(3) Then
                        If objDR.GetString(3).Trim.Length > 0 Then
                            SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(3) & vbCrLf
                        End If
                    End If
                    If Not objDR.IsDBNull(4) Then
                        If objDR.GetString(4).Trim.Length > 0 Then
                            SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(4) & vbCrLf
                        End If
                    End If
                    If Not objDR.IsDBNull(5) Then
                        If objDR.GetString(5).Trim.Length > 0 Then
                            ' PLZ gets a trailing space only when it is non-blank, so a missing
                            ' PLZ does not leave a leading space before Ort.
                            SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(5) & " "
                        End If
                    End If
                    If Not objDR.IsDBNull(6) Then
                        ' Ort is appended whenever it is not NULL, without the blank check used
                        ' for the other fields.
                        SteuergemeindeLesen = SteuergemeindeLesen & objDR.GetString(6)
                    End If
                End While
                objDR.Close()
            End If

        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI/TAX SOFTware")
        End Try
        myCommand.Dispose()
        myConnection.Close()
    End Function

    ''' <summary>
    ''' Formats a date as the year, a two-digit month and a two-digit day with no separators; for
    ''' example, 5 March 2023 gives "20230305". The year is not padded, so years below 1000 produce
    ''' fewer than four digits.
    ''' </summary>
    Public Function DatumString(ByVal datum As Date) As String
        DatumString = CStr(datum.Year)
        If datum.Month < 10 Then
            DatumString = DatumString & "0" & CStr(datum.Month)
        Else
            DatumString = DatumString & CStr(datum.Month)
        End If
        If datum.Day < 10 Then
            DatumString = DatumString & "0" & CStr(datum.Day)
        Else
            DatumString = DatumString & CStr(datum.Day)
        End If
    End Function

    ''' <summary>
    ''' Returns the first non-NULL PLZ from dPost whose Ort equals the trimmed strOrt. In Visual
    ''' Basic, comparing a String with Nothing treats Nothing as empty, so the first test rejects
    ''' both Nothing and "", and the second rejects whitespace-only input; all of these return "".
    ''' </summary>
    Public Function PLZLesen(ByVal strOrt As String) As String
        PLZLesen = ""
        If strOrt <> Nothing Then
            If strOrt.Trim <> "" Then
                Dim strCmd As String
                Dim objDR As SqlClient.SqlDataReader
                strCmd = "SELECT PLZ from dPost "
                strCmd = strCmd & "WHERE Ort = @Ort "
                Dim myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                Dim myCommand As New SqlClient.SqlCommand
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = strOrt.Trim
                Try
                    ' SqlExceptions are caught by an empty handler, so a query error returns ""
                    ' silently, while the lookups above show a message box.
                    objDR = myCommand.ExecuteReader()
                    If objDR.HasRows Then
                        While objDR.Read()
                            If Not objDR.IsDBNull(0) Then
                                PLZLesen = objDR.GetString(0)
                                ' Exit While stops at the first row with a value. Several rows for
                                ' one Ort can carry different PLZ values, and with no ORDER BY
                                ' only the one the server returns first is used.
                                Exit While
                            End If
                        End While
                    End If
                    objDR.Close()
                Catch myException As System.Data.SqlClient.SqlException
                End Try
                myCommand.Dispose()
                myConnection.Close()
                myConnection.Dispose()
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirrors PLZLesen: returns the first non-NULL Ort from dPost for the trimmed PLZ. It returns
    ''' "" for Nothing, empty or whitespace input, no match, or a silently caught SqlException.
    ''' </summary>
    Public Function OrtLesen(ByVal strPLZ As String) As String
        OrtLesen = ""
        If strPLZ <> Nothing Then
            If strPLZ.Trim <> "" Then
                Dim strCmd As String
                Dim objDR As SqlClient.SqlDataReader
                strCmd = "SELECT Ort from dPost "
                strCmd = strCmd & "WHERE PLZ = @PLZ "
                Dim myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                Dim myCommand As New SqlClient.SqlCommand
                myCommand.Connection = myConnection
                myCommand.CommandText = strCmd
                myCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = strPLZ.Trim
                Try
                    objDR = myCommand.ExecuteReader()
                    If objDR.HasRows Then
                        While objDR.Read()
                            If Not objDR.IsDBNull(0) Then
                                OrtLesen = objDR.GetString(0)
                                Exit While
                            End If
                        End While
                    End If
                    objDR.Close()
                Catch myException As System.Data.SqlClient.SqlException
                End Try
                myCommand.Dispose()
                myConnection.Close()
                myConnection.Dispose()
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a date string into day, month and year without separators; for example, "31.12.2022"
    ''' becomes "31122022" when the current culture reads it day-first. IsDate and CDate both use
    ''' the current culture, so the same input can yield a different day and month under another
    ''' culture. Input that is not a date returns "".
    ''' </summary>
    Public Function FormatAbschlussDatum(ByVal strDatum As String) As String
        If IsDate(strDatum) Then
            Try
                Dim datWert As DateTime
                datWert = CDate(strDatum)
                If datWert.Day < 10 Then
                    FormatAbschlussDatum = "0" & CStr(datWert.Day)
                Else
                    FormatAbschlussDatum = CStr(datWert.Day)
                End If
                If datWert.Month < 10 Then
                    FormatAbschlussDatum = FormatAbschlussDatum & "0" & CStr(datWert.Month)
                Else
                    FormatAbschlussDatum = FormatAbschlussDatum & CStr(datWert.Month)
                End If
                FormatAbschlussDatum = FormatAbschlussDatum & CStr(datWert.Year)
            Catch myException As System.Data.SqlClient.SqlException
                FormatAbschlussDatum = ""
            End Try
        Else
            FormatAbschlussDatum = ""
        End If
    End Function

    ''' <summary>
    ''' Returns an effective income tax rate in percent. The amount is first cut down to whole
    ''' hundreds. At or below 14000 the tax is a flat 3.5 percent, above 112000 a flat 7 percent,
    ''' and in between it is built from cumulative bands of 3.5, 6, 7.5 and 9 percent; the tax
    ''' divided by the amount gives the rate. Example: 50050 truncates to 50000, tax = 490 + 840 +
    ''' 22000 × 7.5 % = 2980, rate = 100 / 50000 × 2980 = 5.96.
    ''' </summary>
    Public Function SatzEinnkommenGR(ByVal dblEK As Double, ByVal intArtJur As Short) As Double
        Dim dblSteuerBetrag As Double
        Dim dblTemp As Double
        dblTemp = Math.Truncate(dblEK / 100) * 100
        If intArtJur = 3 Or intArtJur = 4 Then
            ' For intArtJur 3 or 4, truncated amounts up to 28000 are set to zero, so those cases
            ' get rate 0 below that threshold.
            If dblTemp - 28000 < 0.001 Then
                dblTemp = 0
            End If
        End If
        dblSteuerBetrag = 0
        If dblTemp > 0.01 Then
            If dblTemp <= 14000 Then
                dblSteuerBetrag = dblTemp * 3.5 / 100
            ElseIf dblTemp > 112000 Then
                dblSteuerBetrag = dblTemp * 7 / 100
            Else
                dblSteuerBetrag = 490
                '14000*3.5/100
                If dblTemp <= 28000 Then
                    dblSteuerBetrag = dblSteuerBetrag + ((dblTemp - 14000) * 6 / 100)
                Else
                    dblSteuerBetrag = dblSteuerBetrag + 840
                    '28000 - 14000 = 14000 * 6 / 100 = 840
                    If dblTemp <= 98000 Then
                        dblSteuerBetrag = dblSteuerBetrag + ((dblTemp - 28000) * 7.5 / 100)
                    Else
                        '98000 - 28000 = 70000 * 7.5 / 100 = 5250
                        dblSteuerBetrag = dblSteuerBetrag + 5250
                        dblSteuerBetrag = dblSteuerBetrag + ((dblTemp - 98000) * 9 / 100)
                    End If
                End If
            End If
        End If
        ' Zero or negative truncated amounts skip the bands and leave the tax at 0. This guard
        ' avoids division by zero and returns 0.
        If Math.Abs(dblTemp) > 0.01 Then
            SatzEinnkommenGR = 100 / dblTemp * dblSteuerBetrag
        Else
            SatzEinnkommenGR = 0
        End If
    End Function

    ''' <summary>
    ''' Applies 4.25 percent for intArtJur 3 and above and 8.5 percent otherwise, rounding with
    ''' Math.Round's default round-half-to-even; for example, 10000 gives 850 at 8.5 percent.
    ''' Negative results, such as from a loss, are clamped to 0.
    ''' </summary>
    Public Function SteuernCH(ByVal dblErtragCH As Double, ByVal intArtJur As Short) As Double
        If intArtJur >= 3 Then
            SteuernCH = Math.Round(dblErtragCH * 0.0425)
        Else
            SteuernCH = Math.Round(dblErtragCH * 0.085)
        End If
        If SteuernCH < 0 Then
            SteuernCH = 0
        End If
    End Function

    ''' <summary>
    ''' Returns an effective capital tax rate in percent. intArtJ 1 or 2 use two bands: 0.23 percent
    ''' up to 5.6 million and 0.25 percent above. All other values use six bands from 0.23 to 0.57
    ''' percent, with breakpoints at 2.8, 14, 30.8, 56 and 98 million; the fixed amount added at
    ''' each breakpoint is the full tax of the bands below it.
    ''' </summary>
    Public Function SatzKapitalGR(ByVal dblSatzB As Double, ByVal intArtJ As Short, ByVal intartjw As Short) As Double
        'Berechnung im Kanton Graubünden
        Dim dblSteuerBetrag As Double
        Dim dblSatzBasis As Double
        dblSatzBasis = dblSatzB
        If intArtJ = 1 Or intArtJ = 2 Then
            If dblSatzBasis <= 5600000 Then
                dblSteuerBetrag = dblSatzBasis * 0.0023
            Else
                ' 12880 is 5600000 × 0.0023, the full first band. Example: a base of 10000000
                ' gives 12880 + 4400000 × 0.0025 = 23880 and a rate of 0.2388.
                dblSteuerBetrag = 12880
                dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 5600000) * 0.0025)
            End If
        Else
            If dblSatzBasis <= 2800000 Then
                dblSteuerBetrag = dblSatzBasis * 0.0023
            Else
                ' The constants carried forward are 2800000 × 0.0023 = 6440, 11200000 × 0.0025 =
                ' 28000, 16800000 × 0.0037 = 62160, 25200000 × 0.0045 = 113400 and 42000000 ×
                ' 0.005 = 210000. Example: 20000000 gives 6440 + 28000 + 6000000 × 0.0037 = 56640
                ' and a rate of 0.2832.
                dblSteuerBetrag = 6440
                If dblSatzBasis < 14000000 Then
                    dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 2800000) * 0.0025)
                Else
                    dblSteuerBetrag = dblSteuerBetrag + 28000
                    If dblSatzBasis < 30800000 Then
                        dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 14000000) * 0.0037)
                    Else
                        dblSteuerBetrag = dblSteuerBetrag + 62160
                        If dblSatzBasis < 56000000 Then
                            dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 30800000) * 0.0045)
                        Else
                            dblSteuerBetrag = dblSteuerBetrag + 113399.99999999999
                            If dblSatzBasis < 98000000 Then
                                dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 56000000) * 0.005)
                            Else
                                dblSteuerBetrag = dblSteuerBetrag + 210000
                                dblSteuerBetrag = dblSteuerBetrag + ((dblSatzBasis - 98000000) * 0.0057)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The rate is tax per 100 of base. A base within 0.01 of zero returns 0 instead of
        ' dividing.
        If Math.Abs(dblSatzBasis) > 0.01 Then
            SatzKapitalGR = 100 / dblSatzBasis * dblSteuerBetrag
        Else
            SatzKapitalGR = 0
        End If
    End Function

    ''' <summary>
    ''' Counts tax records in canton GR and checks the count against a configured limit. "j" counts
    ''' Art 3 against gAnzGRJU, "n" counts Art 1, 2 and 5 or higher against gAnzGRNA, and the result
    ''' is True when the count does not exceed the limit. Any other strArt runs a query on Art 9999
    ''' and returns False. Example: with a limit of 5, five matching rows give True and six give
    ''' False.
    ''' </summary>
    Public Function AnzahlSTEPruefen(ByVal strArt As String) As Boolean
        Dim intAnzahlSTE As Short
        intAnzahlSTE = 0
        Dim strCmd As String
        strCmd = "SELECT mAdressen.AdressenId,  m_SteuerGemeinden.Suchschluessel, m_SteuerGemeinden.Kanton "
        strCmd = strCmd & "FROM mAdressen INNER JOIN m_Steuerdaten ON mAdressen.AdressenId = m_Steuerdaten.AdressenId "
        strCmd = strCmd & " INNER JOIN m_SteuerGemeinden ON m_SteuerDaten.GemeindenId = m_SteuerGemeinden.GemeindenId "
        If strArt = "j" Then
            strCmd = strCmd & "where m_Steuerdaten.Art = 3 AND m_SteuerGemeinden.Kanton= 'GR'"
        ElseIf strArt = "n" Then
            strCmd = strCmd & "where (m_Steuerdaten.Art = 1 or m_Steuerdaten.Art = 2 or m_Steuerdaten.Art > = 5)  AND m_SteuerGemeinden.Kanton= 'GR'"
        Else
            strCmd = strCmd & "where m_Steuerdaten.Art = 9999"
        End If
        Dim myConnection As New SqlClient.SqlConnection
        Dim objDR As SqlClient.SqlDataReader
        Dim myCommand As New SqlClient.SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        myCommand.Connection = myConnection
        myCommand.CommandText = strCmd

        ' ExecuteReader runs before the Try, so a query error here is not caught by the handler
        ' below and goes up to the caller.
        objDR = myCommand.ExecuteReader()
        Try
            If objDR.HasRows Then
                While objDR.Read()
                    If Not objDR.IsDBNull(0) Then
                        intAnzahlSTE = intAnzahlSTE + 1
                    End If
                End While
            End If
            objDR.Close()
        Catch myException As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Bestimmen der Anzahl gleicher Formulare! " & myException.Message, MsgBoxStyle.Critical, "TAX SOFTware")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
        If strArt = "j" Then
            If intAnzahlSTE <= ModuleVariablen.gAnzGRJU Then
                AnzahlSTEPruefen = True
            Else
                AnzahlSTEPruefen = False
            End If
        ElseIf strArt = "n" Then
            If intAnzahlSTE <= ModuleVariablen.gAnzGRNA Then
                AnzahlSTEPruefen = True
            Else
                AnzahlSTEPruefen = False
            End If
        Else
            AnzahlSTEPruefen = False
        End If
    End Function

    ''' <summary>
    ''' Reports whether m_Steuerdaten has a row where the given id appears as AdressenId or as
    ''' VertreterId. The decision uses the AdressenId of the last row read, so a match through
    ''' VertreterId still counts as long as that row's AdressenId is positive.
    ''' </summary>
    Public Function TaxDatenVorhanden(ByVal intAdrlauf As Integer) As Boolean
        ' Steuerdatensatz prüfen
        Dim intSTEID As Integer
        intSTEID = 0
        Dim strCmd As String
        Dim objDR As SqlClient.SqlDataReader
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            strCmd = "SELECT AdressenId from m_Steuerdaten where AdressenId = @AdressenId or VertreterId = @VertreterId "
            myCommand.Connection = myConnection
            myCommand.CommandText = strCmd
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrlauf
            myCommand.Parameters.Add("@VertreterId", SqlDbType.Int, 4, "VertreterId").Value = intAdrlauf
            objDR = myCommand.ExecuteReader()
            While objDR.Read()
                intSTEID = objDR.GetInt32(0)
            End While
            objDR.Close()
        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()
        If intSTEID > 0 Then
            TaxDatenVorhanden = True
        Else
            TaxDatenVorhanden = False
        End If
    End Function

    ''' <summary>
    ''' Computes the length of tax liability on a 30-day-month, 360-day-year basis and stores it,
    ''' with the start and end dates, in gDauerSteuerpflicht, gDauerSteuerpflichtVon and
    ''' gDauerSteuerpflichtBis. The dates default to the whole year gSteuerperiode, and up to two
    ''' periods from m_SteuerDauer narrow it. gSteuerperiode must be set before the call, and the
    ''' dd.MM.yyyy literals are parsed by CDate with the current culture.
    ''' </summary>
    Public Sub TaxDauerSteuerpflicht(ByVal intAdrId As Integer)
        Dim strCmd As String
        ' 1900 marks a missing date; the checks below treat any year up to 2000 as unset.
        Dim dat1von As DateTime = CDate("01.01.1900")
        Dim dat1bis As DateTime = CDate("01.01.1900")
        Dim dat2von As DateTime = CDate("01.01.1900")
        Dim dat2bis As DateTime = CDate("01.01.1900")
        Dim datSPVon As DateTime = CDate("01.01." & CStr(gSteuerperiode))
        Dim datSPBis As DateTime = CDate("31.12." & CStr(gSteuerperiode))
        Dim intTage As Short
        Dim intTageVon As Short
        Dim intTageBis As Short
        Dim intMonatVon As Short
        Dim intMonatBis As Short
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim objDR As SqlClient.SqlDataReader
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            strCmd = "SELECT Dauer1_von, Dauer1_bis, Dauer2_von, Dauer2_bis from m_SteuerDauer where AdressenId = @AdressenId "
            myCommand.Connection = myConnection
            myCommand.CommandText = strCmd
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
            objDR = myCommand.ExecuteReader()
            While objDR.Read()
                If Not objDR.IsDBNull(0) Then
                    dat1von = objDR.GetDateTime(0)
                End If
                If Not objDR.IsDBNull(1) Then
                    dat1bis = objDR.GetDateTime(1)
                End If
                If Not objDR.IsDBNull(2) Then
                    dat2von = objDR.GetDateTime(2)
                End If
                If Not objDR.IsDBNull(3) Then
                    dat2bis = objDR.GetDateTime(3)
                End If
            End While
            objDR.Close()
        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()
        ' The first period must have both dates after 2000; otherwise the second period is ignored
        ' too, and the whole year applies with 360 days. If only the first period is set, it is
        ' used alone.
        If dat1von.Year > 2000 And dat1bis.Year > 2000 Then
            If dat2von.Year > 2000 And dat2bis.Year > 2000 Then
                ' zwei 
                If Datum1Kleiner(dat1von, dat2von) Then
                    datSPVon = CDate(CStr(dat1von))
                Else
                    datSPVon = CDate(CStr(dat2von))
                End If
                If Datum1Kleiner(dat1bis, dat2bis) Then
                    datSPBis = CDate(CStr(dat2bis))
                Else
                    datSPBis = CDate(CStr(dat1bis))
                End If
            Else
                datSPVon = CDate(CStr(dat1von))
                datSPBis = CDate(CStr(dat1bis))
            End If
            intTageVon = datSPVon.Day
            intTageBis = datSPBis.Day
            intMonatVon = datSPVon.Month
            intMonatBis = datSPBis.Month
            If intMonatVon = intMonatBis Then
                intTage = intTageBis - intTageVon
            Else
                ' Every month counts as 30 days, and the year is ignored. Example: 15 March to 30
                ' June gives 30 − 15 + 30 + 2 × 30 = 105; 1 January to 30 June gives 30 − 1 + 30 +
                ' 4 × 30 = 179, plus 1 = 180.
                intTage = 30 - intTageVon + intTageBis + ((intMonatBis - intMonatVon) - 1) * 30
                ' The extra day makes a start on 1 January count in full. 1 January to 31 December
                ' gives 361, which the clamp below turns into 360.
                If intTageVon = 1 And intMonatVon = 1 Then
                    intTage = intTage + 1
                End If
            End If
        Else
            intTage = 360
        End If
        ' Zero, negative or oversized counts fall back to a full 360 days; this covers a same-day
        ' period or an end month before the start month.
        If intTage < 1 Or intTage > 360 Then
            intTage = 360
        End If
        gDauerSteuerpflicht = intTage
        gDauerSteuerpflichtVon = CStr(datSPVon)
        gDauerSteuerpflichtBis = CStr(datSPBis)
    End Sub

    ''' <summary>
    ''' Returns the Passwort stored for the address in m_Steuerdaten. It returns the fixed text
    ''' "keinpw" when there is no row, the value is NULL or blank, or a SqlException is caught. With
    ''' several rows, the last non-blank value read wins.
    ''' </summary>
    Public Function PasswortLesen(ByVal intAdrlauf As Integer) As String
        PasswortLesen = "keinpw"
        Dim strCmd As String
        Dim objDR As SqlClient.SqlDataReader
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            strCmd = "SELECT Passwort from m_Steuerdaten where AdressenId = @AdressenId "
            myCommand.Connection = myConnection
            myCommand.CommandText = strCmd
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrlauf
            objDR = myCommand.ExecuteReader()
            While objDR.Read()
                If Not objDR.IsDBNull(0) Then
                    If objDR.GetString(0).Trim.Length > 0 Then
                        PasswortLesen = objDR.GetString(0)
                    End If
                End If
            End While
            objDR.Close()
        Catch myException As SqlClient.SqlException
            MsgBox(myException.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()
    End Function

End Module
