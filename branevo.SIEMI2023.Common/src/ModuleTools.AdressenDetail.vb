' Helpers for the shared tool module: several functions each read one value from SQL Server tables
' (tax ID, project owner's name, an address field, a labelled phone number, a project group
' description, whether a service may be booked), and the rest compare dates, build carriage
' returns or style grids. Every database function opens its own connection from
' myConnectionString, runs parameterized queries, shows any SqlException caught inside its Try in
' a message box, and returns its default value. ProjektZustaendigLesen, AdressenDetailLesenTel and
' LeistungZugelassen also filter by the company held in gFirma, so that value must be set before
' they are called. The grid routines take their colours from module-level ARGB arrays.
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Module ModuleTools
    ''' <summary>
    ''' Returns the SteuernId stored in m_SteuerDaten for an address, or 0 when the address ID is
    ''' not positive or no row exists.
    ''' </summary>
    Public Function SteuernIdLesen(intAdrId As Integer) As Integer
        Dim intSteuernId As Integer = 0, strQuery As String
        If intAdrId > 0 Then
            Dim sqlConnection1 As New SqlClient.SqlConnection()
            Dim sqlCommand1 As New SqlClient.SqlCommand()
            strQuery = "SELECT SteuernId from m_SteuerDaten where AdressenId = @AdressenId "
            sqlConnection1.ConnectionString = myConnectionString
            ' Open sits before the Try, so a connection failure reaches the caller instead of the
            ' message box.
            sqlConnection1.Open()
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                Dim reader As SqlClient.SqlDataReader
                reader = sqlCommand1.ExecuteReader()
                ' Several matching rows leave the last one's value in place.
                While reader.Read
                    intSteuernId = reader.GetInt32(0)
                End While
                reader.Close()
            Catch sqlExc As SqlClient.SqlException
                MsgBox(sqlExc.Message)
            End Try
            sqlCommand1.Dispose()
            sqlConnection1.Close()
        End If
        ' After a caught SqlException this still returns whatever was read so far, usually 0.
        SteuernIdLesen = intSteuernId
    End Function
    ''' <summary>
    ''' Builds a string of intAnz carriage-return characters (Chr(13) only, no line feed), for
    ''' example 3 gives three CRs; zero or a negative count gives an empty string.
    ''' </summary>
    Public Function ZeilenUmbruch(intAnz As Short) As String
        Dim strTemp As String = "", i As Short
        For i = 1 To intAnz
            strTemp = strTemp & Chr(13)
        Next
        ZeilenUmbruch = strTemp
    End Function
    ''' <summary>
    ''' Returns True only when dt1 falls on an earlier calendar day than dt2; each date is turned
    ''' into a yyyyMMdd string with month and day zero-padded, so that string order follows date
    ''' order for four-digit years.
    ''' </summary>
    Public Function Datum1Kleiner(dt1 As Date, dt2 As Date) As Boolean
        Dim strDat1 As String, strDat2 As String
        strDat1 = dt1.Year
        If dt1.Month < 10 Then
            strDat1 = strDat1 & "0" & dt1.Month
        Else
            strDat1 = strDat1 & dt1.Month
        End If
        If dt1.Day < 10 Then
            strDat1 = strDat1 & "0" & dt1.Day
        Else
            strDat1 = strDat1 & dt1.Day
        End If
        strDat2 = dt2.Year
        If dt2.Month < 10 Then
            strDat2 = strDat2 & "0" & dt2.Month
        Else
            strDat2 = strDat2 & dt2.Month
        End If
        If CStr(dt2.Day) < 10 Then
            strDat2 = strDat2 & "0" & dt2.Day
        Else
            strDat2 = strDat2 & dt2.Day
        End If
        ' Example: 5 March 2023 gives "20230305" and 2 November 2023 gives "20231102", so the
        ' result is True. The same day on both sides gives False, and the time of day is never
        ' looked at.
        If strDat1 < strDat2 Then
            Datum1Kleiner = True
        Else
            Datum1Kleiner = False
        End If
    End Function
    ''' <summary>
    ''' Puts a standard DataGridView into a read-only, whole-row selection list with no row headers
    ''' and no user adding, deleting or resizing of rows.
    ''' </summary>
    Public Sub DataGridFormatieren(DataGrid As DataGridView)
        DataGrid.ReadOnly = True
        DataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' "Window" is a known system colour name, so the background follows the Windows theme.
        DataGrid.BackgroundColor = Color.FromName("Window")
        With DataGrid
            .ColumnHeadersDefaultCellStyle.BackColor = Color.White
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.White
            .GridColor = Color.Black
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        End With
    End Sub
    ''' <summary>
    ''' Applies the shared look and read-only behaviour to an Infragistics UltraGrid. It does
    ''' nothing while DisplayLayout is Nothing. bolMehrereZeilen decides whether the selection
    ''' limits below are set.
    ''' </summary>
    Public Sub UltraGridFormatieren(DataGrid As Infragistics.Win.UltraWinGrid.UltraGrid, Optional bolMehrereZeilen As Boolean = False)
        If DataGrid.DisplayLayout Is Nothing = False Then
            With DataGrid
                .DisplayLayout.Override.RowAppearance.ForeColorDisabled = Drawing.Color.Black
                .DisplayLayout.Override.HeaderAppearance.ForeColor = Color.Black
                ' Each colour array is read as alpha, red, green, blue at indexes 0 to 3, so it
                ' needs at least four elements in that order; headers and alternate rows share
                ' myArrColorBackColor.
                .DisplayLayout.Override.HeaderAppearance.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
                .DisplayLayout.Override.HeaderAppearance.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
                .DisplayLayout.Override.RowAppearance.BackColor = Color.FromArgb(myArrColorBackColor1(0), myArrColorBackColor1(1), myArrColorBackColor1(2), myArrColorBackColor1(3))
                .DisplayLayout.Override.RowAppearance.ForeColorDisabled = Color.Black
                .DisplayLayout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
                .DisplayLayout.Override.RowAlternateAppearance.ForeColorDisabled = Color.Black
                ' SelectedRowAppearance.BackColor is assigned three times in a row; only the last
                ' assignment, from myArrColorMarkierung3, stays in effect.
                .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
                .DisplayLayout.Override.SelectedRowAppearance.ForeColor = Color.Black
                .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.FromArgb(250, 250, 250, 250)
                .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
                .DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
                .DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                .DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.Single
                .DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
                .DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                .DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                .DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
                ' Only when multi-row selection is not requested: band 0 is limited to one
                ' selected row and auto-sized rows to 40 lines. Bands(0) requires the layout to
                ' have at least one band. With True, these settings keep whatever the grid already
                ' had.
                If bolMehrereZeilen = False Then
                    .DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
                    .DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.ExtendedAutoDrag
                    .DisplayLayout.Bands(0).Override.MaxSelectedRows = 1
                    .DisplayLayout.Bands(0).Override.RowSizingAutoMaxLines = 40
                End If
                ' Replaces the SortSingle set earlier, so clicking a header finally allows sorting
                ' by several columns.
                .DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            End With
        End If
    End Sub
    ''' <summary>
    ''' Returns the responsible employee's name for a project code in the current company as first
    ''' name, a space, then surname. The first query reads the employee ID from
    ''' mProjekte.Zustaendig; the second joins mMitarbeiter to mAdressen for the name. A blank code,
    ''' an unknown project or a NULL Zustaendig gives "".
    ''' </summary>
    Public Function ProjektZustaendigLesen(strProjektecode As String) As String
        Dim strTemp As String = "", strQuery As String, intId As Integer
        Dim sqlConnection1 As New SqlClient.SqlConnection()
        Dim sqlCommand1 As New SqlClient.SqlCommand()
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        Dim sqlReader As SqlClient.SqlDataReader
        Try
            If strProjektecode.Trim.Length > 0 Then
                strQuery = "SELECT ProjekteCode, Zustaendig from mProjekte where FirmaId = @FirmaId "
                strQuery = strQuery & " AND ProjekteCode  = @ProjekteCode "
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlCommand1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjektecode
                sqlReader = sqlCommand1.ExecuteReader()
                ' A NULL Zustaendig counts as 0; with several matching rows the last one decides.
                While sqlReader.Read
                    If sqlReader.IsDBNull(1) = True Then
                        intId = 0
                    Else
                        ' GetValue returns Object, which is converted implicitly to Integer here.
                        intId = sqlReader.GetValue(1)
                    End If
                End While
                sqlReader.Close()
            End If
            sqlCommand1.Dispose()
        Catch sqlExc As SqlClient.SqlException
            MsgBox(sqlExc.Message)
        End Try
        ' This second lookup runs outside the Try, so its SqlException goes to the caller rather
        ' than to a message box.
        If intId > 0 Then
            strTemp = ""
            strQuery = "SELECT mAdressen.Name, mAdressen.Vorname from mMitarbeiter inner join mAdressen on mMitarbeiter.AdressenId=mAdressen.AdressenId where mMitarbeiter.FirmaId = @FirmaId2 "
            strQuery = strQuery & " AND mMitarbeiter.MitarbeiterId = @MitarbeiterId2 "
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = strQuery
            ' The command still holds @FirmaId and @ProjekteCode from the first query, so the new
            ' parameters get distinct names to keep the two sets apart.
            sqlCommand1.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sqlCommand1.Parameters.Add("@MitarbeiterId2", SqlDbType.Int, 4, "MitarbeiterId").Value = intId
            sqlReader = sqlCommand1.ExecuteReader()
            ' Column 1 is Vorname and column 0 is Name. A blank or NULL first name leaves just the
            ' surname with no leading space, and a NULL surname leaves the first name followed by
            ' a space.
            While sqlReader.Read
                If sqlReader.IsDBNull(1) = False Then
                    strTemp = sqlReader.GetString(1)
                    If strTemp.Trim.Length > 0 Then
                        strTemp = strTemp & " "
                    End If
                End If
                If sqlReader.IsDBNull(0) = False Then
                    strTemp = strTemp & sqlReader.GetString(0)
                End If
            End While
            sqlReader.Close()
        End If
        sqlCommand1.Dispose()
        sqlConnection1.Close()
        ProjektZustaendigLesen = strTemp
    End Function
    ''' <summary>
    ''' Returns one column of an mAdressen row chosen by strFeld, or "" for a non-positive ID, a
    ''' missing row, a NULL or whitespace-only value, or a field name with no Case below. The query
    ''' selects more columns than are handled, and phone numbers come from AdressenDetailLesenTel
    ''' instead.
    ''' </summary>
    Public Function AdressenDetailLesen(intAdrId As Integer, strFeld As String) As String
        Dim strTemp As String = "", strQuery As String
        Dim sqlConnection1 As New SqlClient.SqlConnection()
        Dim sqlCommand1 As New SqlClient.SqlCommand()
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        Try
            If intAdrId > 0 Then
                strQuery = "SELECT Name, VorName, Zusatz1, Zusatz2, Strasse, Postfach, PLZ, Ort, AdressenId, Anrede, Tel1B, Tel1, Tel2B, Tel2, EMail1, Bemerkung1, Bemerkung2, Bemerkung3, Bemerkung4, FAdressenId, Geburtstag, EMail2, EMail3, EMail4 from mAdressen"
                strQuery = strQuery & " where AdressenId = @AdressenId "
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                Dim reader As SqlClient.SqlDataReader
                reader = sqlCommand1.ExecuteReader()
                While reader.Read
                    ' The match is case-sensitive: "Vorname" works, while the column's own
                    ' spelling "VorName" falls through and returns "".
                    Select Case strFeld
                        Case "Name"
                            If reader.IsDBNull(0) = False Then
                                ' Whitespace-only values are skipped, so the caller gets "" rather
                                ' than blanks. A non-blank value is returned untrimmed.
                                If reader.GetString(0).Trim.Length > 0 Then strTemp = reader.GetString(0)
                            End If
                        Case "Vorname"
                            If reader.IsDBNull(1) = False Then
                                If reader.GetString(1).Trim.Length > 0 Then strTemp = reader.GetString(1)
                            End If
                        Case "PLZ"
                            If reader.IsDBNull(6) = False Then
                                If reader.GetString(6).Trim.Length > 0 Then strTemp = reader.GetString(6)
                            End If
                        Case "EMail1"
                            If reader.IsDBNull(14) = False Then
                                If reader.GetString(14).Trim.Length > 0 Then strTemp = reader.GetString(14)
                            End If
                        Case "Bemerkung1"
                            If reader.IsDBNull(15) = False Then
                                If reader.GetString(15).Trim.Length > 0 Then strTemp = reader.GetString(15)
                            End If
                        Case "Bemerkung2"
                            If reader.IsDBNull(16) = False Then
                                If reader.GetString(16).Trim.Length > 0 Then strTemp = reader.GetString(16)
                            End If
                        Case "Bemerkung3"
                            If reader.IsDBNull(17) = False Then
                                If reader.GetString(17).Trim.Length > 0 Then strTemp = reader.GetString(17)
                            End If
                        Case "Bemerkung4"
                            If reader.IsDBNull(18) = False Then
                                If reader.GetString(18).Trim.Length > 0 Then strTemp = reader.GetString(18)
                            End If
                        Case "FAdressenId"
                            If reader.IsDBNull(19) = False Then
                                If reader.GetString(19).Trim.Length > 0 Then strTemp = reader.GetString(19)
                            End If
                        Case "Geburtstag"
                            If reader.IsDBNull(20) = False Then
                                ' The literal is converted to a Date by VB's culture-dependent
                                ' conversion. Birthdays not after it count as empty, and a later
                                ' date is returned as a string in the current culture's format.
                                If reader.GetDateTime(20) > "01.01.1900" Then strTemp = reader.GetDateTime(20)
                            End If
                        Case "EMail2"
                            If reader.IsDBNull(21) = False Then
                                If reader.GetString(21).Trim.Length > 0 Then strTemp = reader.GetString(21)
                            End If
                        Case "EMail3"
                            If reader.IsDBNull(22) = False Then
                                If reader.GetString(22).Trim.Length > 0 Then strTemp = reader.GetString(22)
                            End If
                        Case "EMail4"
                            If reader.IsDBNull(23) = False Then
                                If reader.GetString(23).Trim.Length > 0 Then strTemp = reader.GetString(23)
                            End If
                    End Select
                End While
                reader.Close()
            End If
        Catch sqlExc As SqlClient.SqlException
            MsgBox(sqlExc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlCommand1.Dispose()
        sqlConnection1.Close()
        AdressenDetailLesen = strTemp
    End Function
    ''' <summary>
    ''' Finds a phone number by its label: strFeld is compared without regard to case against the
    ''' trimmed label columns Tel1B to Tel4B, and the number next to the matching label is returned.
    ''' No match, a NULL number or a non-positive ID gives "".
    ''' </summary>
    Public Function AdressenDetailLesenTel(intAdrId As Integer, strFeld As String) As String
        Dim strTemp As String = "", strQuery As String
        Dim sqlConnection1 As New SqlClient.SqlConnection()
        Dim sqlCommand1 As New SqlClient.SqlCommand()
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        Try
            If intAdrId > 0 Then
                strQuery = "SELECT Tel1B, Tel1, Tel2B, Tel2, Tel3B, Tel3, Tel4B, Tel4 from mAdressen"
                ' Unlike AdressenDetailLesen, this lookup is also restricted to the current
                ' company in gFirma.
                strQuery = strQuery & " where FirmaId = @FirmaId "
                strQuery = strQuery & " AND AdressenId = @AdressenId "
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlCommand1.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                Dim reader As SqlClient.SqlDataReader
                reader = sqlCommand1.ExecuteReader()
                ' The four label pairs are checked in order, and a later match overwrites an
                ' earlier one. For example, if Tel1B is "Mobil" and Tel3B is "mobil", asking for
                ' "MOBIL" returns Tel3.
                While reader.Read
                    If reader.IsDBNull(0) = False Then
                        ' Only the stored label is trimmed, so surrounding spaces in strFeld stop
                        ' it from matching.
                        If reader.GetString(0).Trim.ToUpper = strFeld.ToUpper Then
                            strTemp = If(reader.IsDBNull(1), "", reader.GetString(1))
                        End If
                    End If
                    If reader.IsDBNull(2) = False Then
                        If reader.GetString(2).Trim.ToUpper = strFeld.ToUpper Then
                            strTemp = If(reader.IsDBNull(3), "", reader.GetString(3))
                        End If
                    End If
                    If reader.IsDBNull(4) = False Then
                        If reader.GetString(4).Trim.ToUpper = strFeld.ToUpper Then
                            strTemp = If(reader.IsDBNull(5), "", reader.GetString(5))
                        End If
                    End If
                    If reader.IsDBNull(6) = False Then
                        If reader.GetString(6).Trim.ToUpper = strFeld.ToUpper Then
                            strTemp = If(reader.IsDBNull(7), "", reader.GetString(7))
                        End If
                    End If
                End While
                reader.Close()
            End If
        Catch sqlExc As SqlClient.SqlException
            MsgBox(sqlExc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlCommand1.Dispose()
        sqlConnection1.Close()
        AdressenDetailLesenTel = strTemp
    End Function
    ''' <summary>
    ''' Returns the Beschreibung of a project group code, or "-" when the code is blank, not found,
    ''' or its description is NULL.
    ''' </summary>
    Public Function ProjektGruppenText(ByVal strGruppen As String) As String
        Dim strCode As String = "-", strQuery As String
        ' A blank code returns "-" without opening a connection.
        If strGruppen.Trim.Length > 0 Then
            Dim sqlConnection1 As New SqlClient.SqlConnection()
            Dim sqlCommand1 As New SqlClient.SqlCommand()
            strQuery = "SELECT Beschreibung from mProjekteGruppen"
            strQuery = strQuery & " where Code = @Code "
            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 50, "Code").Value = strGruppen
                Dim reader As SqlClient.SqlDataReader
                reader = sqlCommand1.ExecuteReader()
                While reader.Read
                    If reader.IsDBNull(0) = False Then strCode = reader.GetString(0)
                End While
                reader.Close()
            Catch sqlExc As SqlClient.SqlException
                MsgBox(sqlExc.Message)
            End Try
            sqlCommand1.Dispose()
            sqlConnection1.Close()
        End If
        ProjektGruppenText = strCode
    End Function
    ''' <summary>
    ''' Decides whether the service whose LeistungenCode equals intLstCode may be used on a project.
    ''' If the project or its service group has its own list, the code must appear there. Otherwise
    ''' any service of the company not marked Gesperrt='0' is not enough: it must be one of those
    ''' marked '0'. Non-positive arguments return False without touching the database.
    ''' </summary>
    Public Function LeistungZugelassen(intLstCode As Integer, intProjekteId As Integer) As Boolean
        LeistungZugelassen = False
        If intLstCode > 0 And intProjekteId > 0 Then
            Dim strQuery As String, intGruppe As Integer
            ' A positive group ID adds the group's service list to the project's own list in both
            ' queries below.
            intGruppe = ProjekteLstGruppenIdLesen(intProjekteId)
            Dim sqlConnection1 As New SqlClient.SqlConnection()
            Dim sqlCommand1 As New SqlClient.SqlCommand()
            Dim sqlCommand2 As New SqlClient.SqlCommand()
            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()
            ' UNION merges the group's service IDs with the project's directly assigned ones and
            ' drops duplicates.
            If intGruppe > 0 Then
                strQuery = "SELECT LeistungenId from mLeistungenGruppenLeistungen where "
                strQuery = strQuery & " LeistungenGruppenId = @LeistungenGruppenId "
                strQuery = strQuery & "UNION SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId "
                strQuery = strQuery & " AND ProjekteId = @ProjekteId "
            Else
                strQuery = "SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId "
                strQuery = strQuery & " AND ProjekteId = @ProjekteId "
            End If
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strQuery
                sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlCommand1.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                If intGruppe > 0 Then
                    sqlCommand1.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intGruppe
                End If
                ' ExecuteScalar yields the first LeistungenId of the list. A positive value means
                ' a project or group list exists and the check is limited to it.
                If sqlCommand1.ExecuteScalar > 0 Then
                    If intGruppe > 0 Then
                        strQuery = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mLeistungenGruppenLeistungen"
                        strQuery = strQuery & " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mLeistungenGruppenLeistungen.LeistungenId"
                        strQuery = strQuery & " WHERE mLeistungenGruppenLeistungen.LeistungenGruppenId = @LeistungenGruppenId2 "
                        strQuery = strQuery & "UNION SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mProjekteLeistungen"
                        strQuery = strQuery & " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strQuery = strQuery & " WHERE (mProjekteLeistungen.FirmaId = @FirmaId2 "
                        strQuery = strQuery & " AND mProjekteLeistungen.ProjekteID = @ProjekteID2 )"
                        strQuery = strQuery & " order by mLeistungen.LeistungenCode"
                    Else
                        strQuery = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mProjekteLeistungen"
                        strQuery = strQuery & " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strQuery = strQuery & " WHERE (mProjekteLeistungen.FirmaId = @FirmaId2 "
                        strQuery = strQuery & " AND mProjekteLeistungen.ProjekteID = @ProjekteID2 )"
                        strQuery = strQuery & " order by mLeistungen.LeistungenCode"
                    End If
                Else
                    ' The fallback checks against all services of the company whose Gesperrt
                    ' column is '0'.
                    strQuery = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId2 "
                    strQuery = strQuery & " AND Gesperrt='0'"
                    strQuery = strQuery & " order by LeistungenCode"
                End If
                Try
                    sqlCommand2.Connection = sqlConnection1
                    sqlCommand2.CommandText = strQuery
                    sqlCommand2.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' The scalar query runs again to choose the same branch as above, so the
                    ' @ProjekteID2 and @LeistungenGruppenId2 parameters are added exactly when the
                    ' chosen query text contains them.
                    If sqlCommand1.ExecuteScalar > 0 Then
                        sqlCommand2.Parameters.Add("@ProjekteID2", SqlDbType.Int, 4, "ProjekteID").Value = intProjekteId
                        If intGruppe > 0 Then
                            sqlCommand2.Parameters.Add("@LeistungenGruppenId2", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intGruppe
                        End If
                    End If
                    Dim reader As SqlClient.SqlDataReader
                    reader = sqlCommand2.ExecuteReader()
                    While reader.Read
                        If reader.IsDBNull(0) = False Then
                            ' Column 0 is LeistungenCode, so intLstCode is compared as a service
                            ' code, not an ID; the loop stops at the first match.
                            If reader.GetInt32(0) = intLstCode Then
                                LeistungZugelassen = True
                                Exit While
                            End If
                        End If
                    End While
                    reader.Close()
                Catch sqlExc As SqlClient.SqlException
                    ' The inner catch covers building and reading the service list; the outer one
                    ' covers the first list query, and each shows its own German message.
                    MsgBox("Fehler beim Einlesen der Leistungen: " & sqlExc.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
            Catch sqlExc As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Leistungen: " & sqlExc.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            sqlCommand2.Dispose()
            sqlCommand1.Dispose()
            sqlConnection1.Close()
            sqlConnection1.Dispose()
        End If
        ' Stays False after any caught SqlException or when no code matches.
        Return LeistungZugelassen
    End Function
End Module
