' Database lookups plus calendar-week and month-name formatting for the shared module. Each query
' function builds its own SqlConnection from myConnectionString and runs one SELECT, mostly
' parameterised. It reads every returned row, shows any SqlException raised inside its Try in a
' message box, and falls back to an empty string, False or 0 when the key is blank or not positive
' or nothing matches. CalendarWeek finds the Monday of a week, and DateToWeek and DatumZuKW build
' on it to map a date to its week number or to a date range. GetUserDataPath makes sure the
' per-user data and Temp folders exist, and AnhangDatenLesen looks up an attachment's file name
' and id.
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient

Partial Public Module ModuleTools

#Region "Fill Combo Boxen"

    ''' <summary>
    ''' Returns the group's LeistungenId values as comma-separated text, e.g. ids 3, 8 and 12 give
    ''' "3,8,12"; a group id of zero or below, or a group without rows, gives "".
    ''' </summary>
    Function LesenLeistungenVonLeistungenGruppen(ByVal intGruId As Integer) As String
        Dim result As String = ""
        If intGruId > 0 Then
            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            sqlcn.ConnectionString = myConnectionString
            ' The connection is opened before the Try, so a failure to connect is not caught here
            ' and reaches the caller; the same pattern holds in every query function below.
            sqlcn.Open()

            Try
                strSelect = "select LeistungenId FROM mLeistungenGruppenLeistungen WHERE LeistungenGruppenId= @LeistungenGruppenId "

                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect

                sqlcm.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intGruId

                sqlrd = sqlcm.ExecuteReader

                While (sqlrd.Read())

                    ' NULL ids are skipped, so they leave no empty entries between commas.
                    If Not sqlrd.IsDBNull(0) Then
                        result = result & CStr(sqlrd.GetValue(0)) & ","
                    End If
                End While

                sqlrd.Close()
                ' Every id was appended with a trailing comma, so the last character is dropped;
                ' the length check keeps Left from being called with length -1 on an empty result.
                If result.Trim.Length > 0 Then result = Left(result, result.Length - 1)
            Catch ex As SqlException
                ' On a query error the message is shown and whatever was collected so far is
                ' returned.
                MsgBox(ex.Message)
            End Try

            sqlcn.Close()
        End If
        Return result
    End Function
#End Region

    ''' <summary>
    ''' True only when the group and service pair exists with a non-NULL LeistungenId; unless both
    ''' ids are above zero, the database is not queried.
    ''' </summary>
    Function LeistungInLeistungenGruppe(ByVal intLstId As Integer, ByVal intGruId As Integer) As Boolean

        Dim result As Boolean = False
        If intGruId > 0 And intLstId > 0 Then

            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()
            Try
                strSelect = "select LeistungenId from mLeistungenGruppenLeistungen where LeistungenGruppenId=@LeistungenGruppenId and LeistungenId=@LeistungenId "

                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                sqlcm.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intGruId
                sqlcm.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLstId

                sqlrd = sqlcm.ExecuteReader

                ' One matching row is enough; duplicate rows just leave result True.
                While (sqlrd.Read())
                    If Not sqlrd.IsDBNull(0) Then
                        result = True

                    End If
                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcn.Close()
        End If
        Return result


    End Function

    ''' <summary>
    ''' Returns the Monday-to-Sunday range of the week containing dDate as text, using the same
    ''' three-way split as DateToWeek but keeping the week's start date instead of its number.
    ''' </summary>
    Public Function DatumZuKW(ByVal dDate As DateTime) As String

        Dim dtStart, dtEnd As DateTime

        dtStart = CalendarWeek(1, dDate.Year)
        dtEnd = CalendarWeek(1, dDate.Year + 1)
        ' Erste KW vom nächsten Jahr
        If dDate >= dtEnd Then
            ' Dates on or after the start of next year's week 1 belong to that week, so the start
            ' is the same Monday as dtEnd.
            dtStart = CalendarWeek(CInt("01"), dDate.Year + 1)
            ' Erste KW
        ElseIf dDate < dtStart Then
            ' Dates before this year's week 1 belong to the last week of the previous year; 28
            ' December always lies in that last week under the Monday-first, first-four-days rule,
            ' so its week number (52 or 53) selects the right Monday.
            dtStart = CalendarWeek(CInt(CStr(DatePart(DateInterval.WeekOfYear, New System.DateTime(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays))), dDate.Year - 1)
        Else
            ' Whole weeks since dtStart plus one give the week number; e.g. 10 March 2021 is 65
            ' days after 4 January 2021, 65 \ 7 + 1 = 10, so the range starts Monday 8 March.
            dtStart = CalendarWeek(CInt(Format(dDate.Subtract(dtStart).Days \ 7 + 1, "00")), dDate.Year)
        End If
        ' Mid turns the start date into a string under the current culture and keeps its first six
        ' characters, while the end date is appended in full; with a dd.MM.yyyy culture the
        ' example above yields "08.03. - 14.03.2021".
        DatumZuKW = Mid(dtStart, 1, 6) & " - " & dtStart.AddDays(6)
    End Function

    ''' <summary>
    ''' Returns the week number (1 to 53) of dDate, with weeks starting on Monday and week 1 being
    ''' the week that holds 4 January.
    ''' </summary>
    Public Function DateToWeek(ByVal dDate As Date) As Integer

        Dim strReturn As String
        Dim dtStart, dtEnd As Date

        dtStart = CalendarWeek(1, dDate.Year)
        dtEnd = CalendarWeek(1, dDate.Year + 1)
        ' Erste KW vom nächsten Jahr
        If dDate >= dtEnd Then
            ' Late-December dates inside next year's week 1 return 1, e.g. 31 December 2024, since
            ' week 1 of 2025 starts Monday 30 December 2024.
            strReturn = "01"
            ' Erste KW
        ElseIf dDate < dtStart Then
            ' Early-January dates before this year's week 1 take the week of 28 December of the
            ' previous year, e.g. 1 January 2021 (week 1 starts 4 January) gives 53.
            strReturn = CStr(DatePart(DateInterval.WeekOfYear, New System.DateTime(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays))
        Else
            ' Integer division counts the completed weeks since week 1's Monday; the "00" padding
            ' is undone again by CInt below.
            strReturn = Format(dDate.Subtract(dtStart).Days \ 7 + 1, "00")
        End If

        DateToWeek = CInt(strReturn)
    End Function

    ''' <summary>
    ''' Returns the Monday of week nWeek in nYear, taking week 1 as the week that contains 4
    ''' January.
    ''' </summary>
    Public Function CalendarWeek(ByVal nWeek As Integer, ByVal nYear As Integer) As Date

        Dim dtReturn As Date, lWkDay As Integer

        dtReturn = New System.DateTime(nYear, 1, 4)
        ' Maps DayOfWeek (Sunday = 0) to Monday = 1 through Sunday = 7; e.g. 4 January 2020 was a
        ' Saturday (6), giving 6, so stepping back 5 days lands on Monday 30 December 2019.
        lWkDay = (dtReturn.DayOfWeek + 6) Mod 7 + 1
        ' Steps back to that Monday, then forward whole weeks; nWeek is not range-checked, so 0 or
        ' 54 simply land one week before or after the year's weeks.
        CalendarWeek = dtReturn.AddDays(1 - lWkDay).AddDays((nWeek - 1) * 7)

    End Function

    ''' <summary>
    ''' Returns the FakturenBetrag of the invoice number, only for FakturenArt '1' or '2'; 0 when
    ''' the number is not positive, no row matches or the amount is NULL.
    ''' </summary>
    Function FakturenBetragLesen(ByVal intFakNr As Integer) As Double

        Dim dblFakturenBetrag As Double = 0
        If intFakNr > 0 Then

            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            strSelect = "SELECT FakturenBetrag from mRechnung where FakturenNummer = @FakturenNummer AND (FakturenArt='1' or FakturenArt='2')"

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                sqlcm.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                sqlrd = sqlcm.ExecuteReader

                ' If several rows match, the last non-NULL amount read wins; nothing is summed.
                While (sqlrd.Read())

                    If Not sqlrd.IsDBNull(0) Then
                        dblFakturenBetrag = CDbl(sqlrd.GetValue(0))
                    End If
                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcm.Dispose()
            sqlcn.Close()
        End If
        Return dblFakturenBetrag
    End Function
    ''' <summary>
    ''' Same lookup as FakturenBetragLesen but reads the FakturenBetragFW column, with the same
    ''' FakturenArt filter and last-row-wins rule.
    ''' </summary>
    Function FakturenBetragFWLesen(ByVal intFakNr As Integer) As Double

        Dim dblFakturenBetrag As Double = 0
        If intFakNr > 0 Then

            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            strSelect = "SELECT FakturenBetragFW from mRechnung where FakturenNummer = @FakturenNummer AND (FakturenArt='1' or FakturenArt='2')"

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                sqlcm.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                sqlrd = sqlcm.ExecuteReader

                While (sqlrd.Read())

                    If Not sqlrd.IsDBNull(0) Then
                        dblFakturenBetrag = CDbl(sqlrd.GetValue(0))
                    End If
                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcm.Dispose()
            sqlcn.Close()
        End If
        Return dblFakturenBetrag
    End Function
    ''' <summary>
    ''' Nets every row of the invoice number regardless of FakturenArt: type "3" is subtracted,
    ''' every other type, including unknown ones, is added.
    ''' </summary>
    Function FakturenBetragLesenOffen(ByVal intFakNr As Integer) As Double

        Dim dblFakturenBetrag As Double = 0
        If intFakNr > 0 Then

            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            Dim dblFakBetrag As Double
            Dim strFakArt As String

            strSelect = "SELECT FakturenBetrag, FakturenArt from mRechnung where FakturenNummer = @FakturenNummer "

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                sqlcm.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                sqlrd = sqlcm.ExecuteReader

                While (sqlrd.Read())

                    ' A NULL amount counts as 0; a NULL type becomes "" and falls into Case Else,
                    ' so its amount is still added.
                    If Not sqlrd.IsDBNull(0) Then
                        dblFakBetrag = CDbl(sqlrd.GetValue(0))
                    Else
                        dblFakBetrag = 0
                    End If
                    If Not sqlrd.IsDBNull(1) Then
                        strFakArt = sqlrd.GetString(1)
                    Else
                        strFakArt = ""
                    End If
                    Select Case strFakArt
                        Case "1"

                            dblFakturenBetrag += dblFakBetrag
                        Case "2"

                            dblFakturenBetrag += dblFakBetrag
                        Case "3"

                            ' Example: rows (1000, "1"), (150, "3") and (20, "4") give 1000 - 150
                            ' + 20 = 870.
                            dblFakturenBetrag += (dblFakBetrag * (-1))
                        Case "4"

                            dblFakturenBetrag += dblFakBetrag
                        Case Else

                            dblFakturenBetrag += dblFakBetrag
                    End Select


                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcm.Dispose()
            sqlcn.Close()
        End If
        Return dblFakturenBetrag
    End Function

    ''' <summary>
    ''' Returns the PendenzArtenId whose Art equals strSuche; 0 for a blank search or no match, and
    ''' the last row read when Art occurs more than once.
    ''' </summary>
    Function PendenzArtenIdLesen(ByVal strSuche As String) As Integer

        Dim intReturn As Integer = 0
        If strSuche.Trim.Length > 0 Then
            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader


            strSelect = "SELECT PendenzArtenId from mPendenzArten where Art = @Art "

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                ' The parameter is sized to 30 characters, so a longer search text is cut to that
                ' length before the comparison.
                sqlcm.Parameters.Add("@Art", SqlDbType.VarChar, 30, "Art").Value = strSuche
                sqlrd = sqlcm.ExecuteReader

                While (sqlrd.Read())

                    intReturn = sqlrd.GetInt32(0)

                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcm.Dispose()
            sqlcn.Close()
        End If
        PendenzArtenIdLesen = intReturn
    End Function

    ''' <summary>
    ''' Returns True when at least one project in the comma-separated id list has an open pending
    ''' item, meaning Status '0' and no DatumErledigt.
    ''' </summary>
    Function PendenzenOffene(ByVal strProId As String) As Boolean
        Dim blnReturn As Boolean = False

        If strProId.Trim.Length > 0 Then

            Dim strSelect As String
            Dim sqlcn As New SqlConnection
            Dim sqlcm As New SqlCommand
            Dim sqlrd As SqlDataReader

            ' Each list element becomes its own parameter so the IN clause carries no literal
            ' values; e.g. "5, 7" builds "@ProId0, @ProId1" with the values "5" and "7" passed as
            ' trimmed strings.
            Dim arrProId() As String = strProId.Split(","c)
            Dim strIn As String = ""
            For i As Integer = 0 To arrProId.Length - 1
                If i > 0 Then strIn += ", "
                strIn += "@ProId" & i
                sqlcm.Parameters.AddWithValue("@ProId" & i, arrProId(i).Trim)
            Next

            strSelect = "SELECT L.PendenzenListeId, P.ProjekteCode, L.DatumErledigt "
            strSelect += "from mPendenzenListe L "
            strSelect += "left outer join mProjekte P on L.ProjekteId = P.ProjekteId "
            ' Because the WHERE tests P.ProjekteId, only items whose project was found by the join
            ' are counted.
            strSelect += "Where P.ProjekteId in (" & strIn & ") "
            strSelect += "AND L.Status = '0' "
            strSelect += "AND (L.DatumErledigt Is Null) "

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect
                sqlrd = sqlcm.ExecuteReader
                ' Only existence matters, so HasRows is checked without reading any row.
                If sqlrd.HasRows Then blnReturn = True
                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
            sqlcm.Dispose()
            sqlcn.Close()
        End If

        PendenzenOffene = blnReturn
    End Function

    ''' <summary>
    ''' Returns the month name for 1 to 12 in the language given by strSprache, matched against
    ''' "englisch", "französisch" or "italienisch"; any other text gets German names, and a month
    ''' outside 1 to 12 gives "".
    ''' </summary>
    Public Function FncMonat(ByVal intMonat As Integer, ByVal strSprache As String) As String

        Dim strReturn As String
        strReturn = ""

        If strSprache = "englisch" Then

            Select Case intMonat
                Case 1
                    strReturn = "January"
                Case 2
                    strReturn = "February"
                Case 3
                    strReturn = "March"
                Case 4
                    strReturn = "April"
                Case 5
                    strReturn = "May"
                Case 6
                    strReturn = "June"
                Case 7
                    strReturn = "July"
                Case 8
                    strReturn = "August"
                Case 9
                    strReturn = "September"
                Case 10
                    strReturn = "October"
                Case 11
                    strReturn = "November"
                Case 12
                    strReturn = "December"

            End Select


            Return strReturn

        End If

        If strSprache = "französisch" Then

            Select Case intMonat
                Case 1
                    strReturn = "janvier"
                Case 2
                    strReturn = "février"
                Case 3
                    strReturn = "mars"
                Case 4
                    strReturn = "avril"
                Case 5
                    strReturn = "mai"
                Case 6
                    strReturn = "juin"
                Case 7
                    strReturn = "juillet"
                Case 8
                    strReturn = "août"
                Case 9
                    strReturn = "septembre"
                Case 10
                    strReturn = "octobre"
                Case 11
                    strReturn = "novembre"
                Case 12
                    strReturn = "décembre"

            End Select


            Return strReturn

        End If

        If strSprache = "italienisch" Then

            Select Case intMonat
                Case 1
                    strReturn = "gennaio"
                Case 2
                    strReturn = "febbraio"
                Case 3
                    strReturn = "marzo"
                Case 4
                    strReturn = "aprile"
                Case 5
                    strReturn = "maggio"
                Case 6
                    strReturn = "giugno"
                Case 7
                    strReturn = "luglio"
                Case 8
                    strReturn = "agosto"
                Case 9
                    strReturn = "settembre"
                Case 10
                    strReturn = "ottobre"
                Case 11
                    strReturn = "novembre"
                Case 12
                    strReturn = "dicembre"

            End Select


            Return strReturn

        End If

        ' Fallback for every strSprache value not matched above.
        Select Case intMonat
            Case 1
                strReturn = "Januar"
            Case 2
                strReturn = "Februar"
            Case 3
                strReturn = "März"
            Case 4
                strReturn = "April"
            Case 5
                strReturn = "Mai"
            Case 6
                strReturn = "Juni"
            Case 7
                strReturn = "Juli"
            Case 8
                strReturn = "August"
            Case 9
                strReturn = "September"
            Case 10
                strReturn = "Oktober"
            Case 11
                strReturn = "November"
            Case 12
                strReturn = "Dezember"

        End Select

        Return strReturn

    End Function
    ''' <summary>
    ''' User-Ordner
    ''' </summary>
    ''' <returns>User-Ordner Datenbank - Temp</returns>
    Function GetUserDataPath() As String
        Const DB_FOLDER As String = "SIEMI2023"

        ' Roaming application-data folder of the current user; the returned path always ends with
        ' a backslash, so file names can be appended directly.
        Dim sUserDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        sUserDataFolder += "\Branevo AG\" & DB_FOLDER & "\"
        ' Only DirectoryNotFoundException is caught; other errors from CreateDirectory, such as
        ' missing access rights, propagate to the caller.
        If Not Directory.Exists(sUserDataFolder) Then
            Try
                Directory.CreateDirectory(sUserDataFolder)
            Catch ex As DirectoryNotFoundException
                MsgBox("Fehler beim Erstellen des Verzeichnisses " & sUserDataFolder & "!", MsgBoxStyle.Critical, "SIEMI")
            End Try

        End If
        ' The Temp subfolder is created as well, but the returned path is its parent.
        Dim sTempFolder2 As String = sUserDataFolder + "Temp\"

        If Not Directory.Exists(sTempFolder2) Then
            Try
                Directory.CreateDirectory(sTempFolder2)
            Catch ex As DirectoryNotFoundException
                MsgBox("Fehler beim Erstellen des Verzeichnisses " & sTempFolder2 & "!", MsgBoxStyle.Critical, "SIEMI")
            End Try
        End If
        Return sUserDataFolder
    End Function

    ''' <summary>
    ''' Finds an attachment for an invoice ("F"), a pending item ("P") or, for any other strArt, a
    ''' report, and returns "filename;id"; e.g. id 17 with "scan.pdf" gives "scan.pdf;17", no match
    ''' gives ";0".
    ''' </summary>
    Function AnhangDatenLesen(ByVal intNr As Integer, ByVal strArt As String) As String

        Dim intAnhang As Integer = 0
        Dim strDateiname As String = ""

        Dim strSelect As String
        Dim sqlcn As New SqlConnection
        Dim sqlcm As New SqlCommand
        Dim sqlrd As SqlDataReader

        If intNr > 0 Then

            ' gBelegeFileStream picks the table: mAnhang with AnhangDatenId when set, otherwise
            ' mBelege with BelegeId; both queries return id and file name in the same column
            ' order.
            If gBelegeFileStream Then
                If strArt = "F" Then
                    strSelect = "SELECT AnhangDatenId, DateiName from mAnhang where FakturenNummer = @FakturenNummer "
                ElseIf strArt = "P" Then
                    strSelect = "SELECT AnhangDatenId, DateiName from mAnhang where PendenzenListeId = @PendenzenListeId "
                Else
                    strSelect = "SELECT AnhangDatenId, DateiName from mAnhang where RapporteId = @RapporteId "
                End If

            Else
                If strArt = "F" Then
                    strSelect = "SELECT BelegeId, DateiName from mBelege where FakturenNummer = @FakturenNummer "
                ElseIf strArt = "P" Then
                    strSelect = "SELECT BelegeId, DateiName from mBelege where PendenzenListeId = @PendenzenListeId "
                Else
                    strSelect = "SELECT BelegeId, DateiName from mBelege where RapporteId = @RapporteId "
                End If

            End If

            sqlcn.ConnectionString = myConnectionString
            sqlcn.Open()

            Try
                sqlcm.Connection = sqlcn
                sqlcm.CommandText = strSelect

                ' The parameter is chosen by the same strArt test as the query text, so its name
                ' matches the placeholder in the SELECT.
                If strArt = "F" Then
                    sqlcm.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intNr
                ElseIf strArt = "P" Then
                    sqlcm.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intNr
                Else
                    sqlcm.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intNr
                End If

                sqlrd = sqlcm.ExecuteReader

                ' When several attachments match, only the last row read is returned.
                While (sqlrd.Read())

                    intAnhang = CInt(sqlrd.GetInt32(0))
                    If Not sqlrd.IsDBNull(1) Then
                        strDateiname = CStr(sqlrd.GetString(1))
                    Else
                        strDateiname = ""
                    End If
                End While

                sqlrd.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            sqlcm.Dispose()
            sqlcn.Close()

            ' The separator is always appended, so the result can be split on ";" even when
            ' nothing was found.
            strDateiname = strDateiname & ";" & CStr(intAnhang)
        Else
            ' With intNr at zero or below and a non-empty strArt, no query runs and "" is
            ' returned.
            If strArt = "" Then
                ' Check ob Anhänge vorhanden sind, mit strArt gleich "" wird nur True oder False zurück gegeben
                strSelect = "SELECT AnhangDatenId, DateiName from mAnhang"

                sqlcn.ConnectionString = myConnectionString
                sqlcn.Open()

                Try
                    sqlcm.Connection = sqlcn
                    sqlcm.CommandText = strSelect


                    ' This existence check always reads mAnhang, whatever gBelegeFileStream is set
                    ' to.
                    sqlrd = sqlcm.ExecuteReader
                    If sqlrd.HasRows Then
                        strDateiname = "true"
                    Else
                        strDateiname = "false"
                    End If


                    sqlrd.Close()
                Catch ex As SqlException
                    MsgBox(ex.Message)
                End Try

                sqlcm.Dispose()
                sqlcn.Close()
            End If
        End If
        AnhangDatenLesen = strDateiname
        Return AnhangDatenLesen


    End Function

End Module
