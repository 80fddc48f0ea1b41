' Exports time reports as Outlook appointments and fills the filter lists the export reads.
' TermineInOutlookEinfuegen turns the employee range into a list of MitarbeiterId values. It turns
' the project range, optionally narrowed by department and project groups, into a list of
' ProjekteId values. It then reads the matching report rows, creates and saves one late-bound
' Outlook appointment per row, logs each one to a text file, and opens that file at the end. The
' Populate methods fill the range and department combo boxes for company gFirma, and the
' radio-button handlers all route to Sichtbar.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Data.Sql
Imports System.IO
Imports branevo.SIEMI2023.Common
Imports System.Text


Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in four stages that each open and close AdoConnExport: the employee ids, the project
    ''' ids, the optional project-group filter, and the report rows. Each stage builds on the comma
    ''' lists that the earlier stages produced.
    ''' </summary>
    Public Sub TermineInOutlookEinfuegen()
        Dim AnzTermine As Integer
        Dim strAbteilung As String
        Dim strMitarbeiter As String

        Dim strProjekt As String
        Dim strProjektId As String
        Dim strCode As Integer
        Dim strTerminText As String
        Dim strKommentar As String
        Dim strRapporteDatum As Date
        Dim dblElapsedTime As Double
        Dim intRapporteId As Integer

        Dim strAdrId As String
        Dim strAdresse As String

        Dim strNew As String

        Dim strText1 As String
        Dim strText2 As String

        Dim fill As FileStream
        Dim write As StreamWriter

        Cursor.Current = Cursors.AppStarting
        Dim AdoConnExport As New SqlClient.SqlConnection
        Dim da As SqlClient.SqlDataAdapter

        Dim cmd As SqlClient.SqlCommand
        Dim drExport As SqlClient.SqlDataReader

        Dim appOutlook As Object
        Dim appTerminInOutlook As Object

        ' One log line is written per appointment, plus a final count line, into this file inside
        ' the export directory.
        Dim strFileOutlook As String = strExportVerzeichnis & "\" & "Outlook_Termine_Export.txt"

        appOutlook = New Object
        ' Outlook is bound late through CreateObject, so every member used on appOutlook and
        ' appTerminInOutlook is resolved at run time.
        appOutlook = CreateObject("Outlook.Application")

        Try
            ' Removes the previous log so each run starts a fresh file; any error while deleting
            ' is swallowed.
            If File.Exists(strFileOutlook) Then
                File.Delete(strFileOutlook)
            End If
        Catch
        End Try

        fill = New System.IO.FileStream(strFileOutlook,
                            FileMode.OpenOrCreate, FileAccess.Write)
        ' Encoding.Default writes the log in the system's ANSI code page.
        write = New System.IO.StreamWriter(fill, System.Text.Encoding.Default)

        'Liste der Mitarbeiter
        AdoConnExport.ConnectionString = myConnectionString
        AdoConnExport.Open()

        cmd = New SqlClient.SqlCommand
        ' Selects employees whose Kurzzeichen lies between the two combo texts, both ends
        ' included, compared as strings.
        SQLString = "SELECT MitarbeiterId FROM mMitarbeiter "
        SQLString += " WHERE Kurzzeichen >= @VonMit AND "
        SQLString += " Kurzzeichen <= @BisMit"

        Try
            cmd.CommandText = SQLString
            cmd.Connection = AdoConnExport
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@VonMit", CmbVonMit.Text.Trim)
            cmd.Parameters.AddWithValue("@BisMit", CmbBisMit.Text.Trim)
            drExport = cmd.ExecuteReader

            strAdrId = ""
            ' Builds a comma list such as "3,7,12,"; the Left call below drops the trailing comma.
            ' With no matching employee the length is -1, Left throws, and the Catch reports the
            ' error and leaves.
            Do While drExport.Read
                If Not drExport.IsDBNull(0) Then
                    strAdrId = strAdrId & drExport.GetInt32(0) & ","
                End If
            Loop

            strAdrId = Microsoft.VisualBasic.Left(strAdrId, strAdrId.Length - 1)

            cmd.Dispose()
            drExport.Close()
            AdoConnExport.Close()
        Catch
            MsgBox("Fehler beim Einlesen der Mitarbeiter", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try

        'Liste der Projekte
        AdoConnExport.ConnectionString = myConnectionString
        AdoConnExport.Open()

        strProjekt = ""
        strProjektId = ""
        cmd = New SqlClient.SqlCommand
        SQLString = "SELECT ProjekteId FROM mProjekte "
        SQLString += " WHERE ProjekteCode >= @VonPro AND "
        SQLString += " ProjekteCode <= @BisPro"
        ' Narrows the projects only when a department is chosen; the blank first entry added by
        ' PopulateAbteilungen leaves the filter off.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            Dim AbteilungId As Integer = AbteilungIdLesen(CmbAbteilung.Text)
            SQLString += " AND AbteilungId =" & AbteilungId
        End If

        Try
            cmd.CommandText = SQLString
            cmd.Connection = AdoConnExport
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@VonPro", CmbVonPro.Text.Trim)
            cmd.Parameters.AddWithValue("@BisPro", CmbBisPro.Text.Trim)
            drExport = cmd.ExecuteReader

            strProjekt = ""
            Do While drExport.Read
                If Not drExport.IsDBNull(0) Then
                    strProjekt = strProjekt & drExport.GetInt32(0) & ","
                End If
            Loop
            ' Zero matching projects stops the export with a message before Outlook is touched.
            If strProjekt.Trim.Length > 0 Then
                strProjekt = Microsoft.VisualBasic.Left(strProjekt, strProjekt.Length - 1)
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End If

            cmd.Dispose()
            drExport.Close()
            AdoConnExport.Close()
        Catch
            MsgBox("Fehler beim Einlesen der Projekte!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try
        ' When project groups are listed, each selected project's ProjekteGruppen text is read and
        ' the id list is handed to GruppenText for a further filter.
        If LbProjektGruppen.Items.Count > 0 Then
            AdoConnExport.Open()
            strNew = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & strProjekt & ")"
            cmd.CommandText = strNew
            cmd.Connection = AdoConnExport
            cmd.CommandType = CommandType.Text
            drExport = cmd.ExecuteReader
            Dim strArray() As Integer
            Dim strGruppenText() As String
            Dim i As Integer = 0
            Dim istring As String
            ' Each row fills slot i and then grows both arrays by one, so they always end with one
            ' empty trailing slot. For example, two rows give arrays of length 3.
            ReDim Preserve strArray(i)
            ReDim Preserve strGruppenText(i)
            While drExport.Read
                strArray(i) = drExport("ProjekteId")
                strGruppenText(i) = drExport("ProjekteGruppen")
                i = i + 1
                ReDim Preserve strArray(i)
                ReDim Preserve strGruppenText(i)
            End While
            cmd.Dispose()
            drExport.Close()
            AdoConnExport.Close()
            istring = ProjektGruppenZuString()
            If Not IsNothing(strArray) And Not IsNothing(strGruppenText) And istring <> Nothing Then
                ' The list returned here, instead of strProjekt, is what feeds the project filter
                ' in the report query; an empty result stops the export.
                strProjektId = GruppenText(strArray, strGruppenText, istring, False)
                If strProjektId = "" Then
                    MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End If
            End If
        Else
            strProjektId = strProjekt
        End If


        strText1 = ""
        strText2 = ""
        AdoConnExport.Open()
        ' The ten selected columns are read by position in the loop below, so their order here
        ' must match the indexes 0 to 9 used there.
        SQLString = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mRapporte.RapporteDatum, mRapporte.Kommentar, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, mRapporte.Anzahl, mRapporte.ZeitIn "

        SQLString += "FROM  (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
        SQLString += "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
        SQLString += "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
        SQLString += "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

        ' These conditions are appended to the last join's ON clause. With inner joins they act as
        ' row filters on employees, projects, date range, service code and FakturenArt.
        SQLString += "AND mRapporte.MitarbeiterId in (" & strAdrId & ") "
        SQLString += "AND mProjekte.ProjekteId in (" & strProjektId & ") "
        SQLString += " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
        ' Keeps service codes 100000 to 399999 and 900000 to 999999.
        SQLString += " and (mLeistungen.LeistungenCode >= 100000 and mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000 and mLeistungen.LeistungenCode <= 999999)"
        SQLString += " and mRapporte.FakturenArt = '8'"

        da = New SqlClient.SqlDataAdapter
        Dim sqlComm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        sqlComm.Connection = AdoConnExport
        sqlComm.CommandText = SQLString
        dr = sqlComm.ExecuteReader

        ' With no report rows, the log is closed and the method leaves without creating any
        ' appointment or opening the log.
        If Not dr.HasRows Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            write.Close()
            fill.Close()
            write = Nothing
            fill = Nothing
            Exit Sub
        End If

        Try
            ' Variable names do not follow the columns here: strAbteilung holds the service
            ' Bezeichnung, strAdresse holds ProjekteNummer, and strTerminText holds the start time
            ' text ZeitIn.
            While dr.Read

                'Leistungen Code einlesen
                If dr.IsDBNull(0) Then
                    strCode = 0
                Else
                    strCode = dr.GetInt32(0)
                End If

                'Leistungen Bezeichnung einlesen
                If dr.IsDBNull(1) Then
                    strAbteilung = ""
                Else
                    strAbteilung = FncText(dr.GetString(1))
                End If

                'RapporteDatum einlesen
                If dr.IsDBNull(2) Then
                    strRapporteDatum = ""
                Else
                    strRapporteDatum = dr.GetDateTime(2)
                End If


                'Kommentar einlesen
                If dr.IsDBNull(3) Then
                    strKommentar = ""
                Else
                    strKommentar = FncText(dr.GetString(3))
                End If

                'Projektename einlesen
                If dr.IsDBNull(4) Then
                    strProjekt = ""
                Else
                    strProjekt = FncText(dr.GetString(4))
                End If

                'ProjekteNummer einlesen
                If dr.IsDBNull(5) Then
                    strAdresse = ""
                Else
                    strAdresse = dr.GetString(5)
                End If

                'Kurzzeichen einlesen
                If dr.IsDBNull(6) Then
                    strMitarbeiter = ""
                Else
                    strMitarbeiter = FncText(dr.GetString(6))
                End If

                'RapporteId einlesen
                If dr.IsDBNull(7) Then
                    intRapporteId = 0
                Else
                    intRapporteId = CInt(dr.GetValue(7))
                End If

                'Anzahl einlesen
                If dr.IsDBNull(8) Then
                    dblElapsedTime = 0
                Else
                    dblElapsedTime = dr.GetDouble(8)
                End If

                'Zeit Anfang einlesen
                If dr.IsDBNull(9) Then
                    strTerminText = ""
                Else
                    strTerminText = dr.GetString(9)
                End If

                ' The counter goes up before the item is created, so if a row fails, the count
                ' shown by the Catch includes that row.
                AnzTermine = AnzTermine + 1
                GC.Collect()
                appTerminInOutlook = appOutlook.CreateItem(Outlook.OlItemType.olAppointmentItem)

                ' Subject example: project Bau, number P1, code 120000 and description Montage
                ' give "Projekt: Bau (P1) - 120000-Montage". The number part is omitted when it is
                ' empty, and the code part is omitted when the code is 0.
                strText1 = "Projekt: " & strProjekt
                If strAdresse <> "" Then
                    strText1 = strText1 & " (" & strAdresse & ")"
                End If
                If strCode > 0 Then
                    strText1 = strText1 & " - " & strCode & "-" & strAbteilung
                Else
                    strText1 = strText1 & " - " & strAbteilung
                End If

                appTerminInOutlook.Subject = strText1


                ' Converts the date to its culture text, replaces dots with slashes and converts
                ' it back. Start is then set from that date text plus the ZeitIn text.
                strRapporteDatum = Replace(strRapporteDatum, ".", "/")
                appTerminInOutlook.Start = strRapporteDatum & " " & strTerminText
                ' Anzahl is taken as hours and Duration is set in minutes, so 1.5 gives 90.
                appTerminInOutlook.Duration = 60 * dblElapsedTime


                ' Reminder settings are applied only when the checkbox is ticked, using the
                ' minutes from UneErrMinuten.
                If CbErinnerung.Checked = True Then
                    appTerminInOutlook.ReminderSet = True
                    appTerminInOutlook.ReminderMinutesBeforeStart = UneErrMinuten.Value
                    appTerminInOutlook.ReminderPlaySound = True
                End If

                ' The body holds three labelled lines, Mitarbeiter, RapporteId and the heading for
                ' the reported text, followed by the comment itself.
                strText2 = "Mitarbeiter: " & strMitarbeiter
                strText2 = strText2 & vbNewLine
                strText2 = strText2 & "RapporteId: " & intRapporteId
                strText2 = strText2 & vbNewLine
                strText2 = strText2 & "Rapportierter Text: "
                strText2 = strText2 & vbNewLine
                strText2 = strText2 & strKommentar

                appTerminInOutlook.Body = strText2

                ' CreateItem items are saved to the default calendar folder of the Outlook
                ' profile.
                appTerminInOutlook.Save()

                ' Pads or cuts the subject to exactly 50 characters with the ".+" pattern, so the
                ' status words line up in the log. For example, a 30-character subject gets 20
                ' pattern characters.
                strNew = Microsoft.VisualBasic.Left(strText1 & ".+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+", 50) & " wurde neu in Outlook erstellt"
                write.WriteLine(strNew)
                strNew = ""


            End While

            appTerminInOutlook = Nothing
            appOutlook = Nothing

            dr.Close()
            AdoConnExport.Close()

        Catch

            strNew = Microsoft.VisualBasic.Left(strText1 & "..................................................", 50) & " konnte nicht in Outlook eingefügt werden"
            write.WriteLine(strNew)
            strNew = ""


            appTerminInOutlook = Nothing
            appOutlook = Nothing

            dr.Close()
            AdoConnExport.Close()

            MsgBox("Fehler beim Einlesen der Aufgaben! Letzte Aufgabe = " & strText1 & " Anzahl übertragener Aufgaben = " & AnzTermine)

        End Try

        ' The count line is written both after a full run and after a failure.
        strNew = AnzTermine & " Aufgaeben bearbeitet"
        write.WriteLine(strNew)
        strNew = ""

        write.Close()
        fill.Close()
        write = Nothing
        fill = Nothing

        ' Opens the finished log with the program associated with .txt files.
        Process.Start(strFileOutlook)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the addresses of company gFirma, sorted by Suchschluessel, into the start-of-range
    ''' address combo and preselects the first entry.
    ''' </summary>
    Public Sub PopulateVonAdressen()
        '******************************'
        ' Einlesen der Adressen        '
        '******************************'

        Dim strSQL As String

        Try

            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL = strSQL & " FirmaId= " & gFirma
            strSQL = strSQL & " order by Suchschluessel asc"

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = strSQL

            ' The reader returned here is discarded. Closing the connection at 389 ends it before
            ' Fill runs the same query on its own.
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            'Lokale Tabelle bereinigen
            DsVonAdressen1.Clear()

            'Connection schliessen
            SqlDataAdapter1.SelectCommand.Connection.Close()

            'Datenadapter öffnen, Resultset holen und Tabelle füllen
            SqlDataAdapter1.Fill(DsVonAdressen1)
            CmbVonAdr.DataSource = DsVonAdressen1
            SqlConnection1.Close()
            ' Guarded so that an empty address list leaves the combo without a selection.
            If CmbVonAdr.Items.Count > 0 Then
                CmbVonAdr.SelectedIndex = 0
            End If

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Same query as PopulateVonAdressen, but it feeds the end-of-range combo and preselects the
    ''' last entry.
    ''' </summary>
    Public Sub PopulateBisAdressen()
        Try

            Dim strSQL As String

            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL = strSQL & " FirmaId= " & gFirma
            strSQL = strSQL & " order by Suchschluessel asc"

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter2.SelectCommand.CommandText = strSQL

            SqlDataAdapter2.SelectCommand.ExecuteReader()

            'Lokale Tabelle bereinigen
            DsBisAdressen1.Clear()

            'Connection schliessen
            SqlDataAdapter2.SelectCommand.Connection.Close()

            'Datenadapter öffnen, Resultset holen und Tabelle füllen
            SqlDataAdapter2.Fill(DsBisAdressen1)
            CmbBisAdr.DataSource = DsBisAdressen1
            ' With no rows this sets -1, which clears the selection.
            CmbBisAdr.SelectedIndex = CmbBisAdr.Items.Count - 1
            SqlConnection1.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the start-of-range project code and project number combos from one DataSet ordered by
    ''' ProjekteCode. Both start on the first row, so the default range begins at the lowest code.
    ''' </summary>
    Public Sub PopulateVonProjekteCode()
        Try
            Dim strSQL As String

            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL = strSQL & " FirmaId= " & gFirma
            strSQL = strSQL & " order by ProjekteCode asc"

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter3.SelectCommand.CommandText = strSQL

            SqlDataAdapter3.SelectCommand.ExecuteReader()

            'Lokale Tabelle bereinigen
            DsVonProjekt1.Clear()

            'Connection schliessen
            SqlDataAdapter3.SelectCommand.Connection.Close()

            'Datenadapter öffnen, Resultset holen und Tabelle füllen
            SqlDataAdapter3.Fill(DsVonProjekt1)
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1
            CmbVonPro.SelectedIndex = 0
            CmbVonProNr.SelectedIndex = 0
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the end-of-range project combos and selects the last row, so the default range ends at
    ''' the highest ProjekteCode.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        Try
            Dim strSQL As String

            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL = strSQL & " FirmaId= " & gFirma
            strSQL = strSQL & " order by ProjekteCode asc"

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter4.SelectCommand.CommandText = strSQL

            SqlDataAdapter4.SelectCommand.ExecuteReader()

            'Lokale Tabelle bereinigen
            DsBisProjekt1.Clear()

            'Connection schliessen
            SqlDataAdapter4.SelectCommand.Connection.Close()

            'Datenadapter öffnen, Resultset holen und Tabelle füllen
            SqlDataAdapter4.Fill(DsBisProjekt1)
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1
            CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            ' Mirrors the code combo's index so that the number combo points at the same project.
            CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the department combo with a blank first entry followed by every AbteilungName of the
    ''' company, and selects the blank entry.
    ''' </summary>
    Private Sub PopulateAbteilungen()

        '******************************'
        ' Einlesen der Abteilungen    '
        '**************************'

        Dim AdoConn As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim AdoCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim drAdr As SqlClient.SqlDataReader

        SQLString = "SELECT AbteilungName from mAbteilung where FirmaId = " & gFirma

        AdoConn.ConnectionString = myConnectionString

        AdoConn.Open()

        Try
            AdoCmd.Connection = AdoConn
            AdoCmd.CommandText = SQLString

            drAdr = AdoCmd.ExecuteReader()

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")

            Do While drAdr.Read
                If Not drAdr.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(drAdr.GetString(0))
                End If
            Loop

            drAdr.Close()

        Catch
            MsgBox("Fehler beim Einlesen der Abteilungen!")
        End Try

        AdoConn.Close()

        CmbAbteilung.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Fills both employee range combos with Kurzzeichen in ascending order and presets both to
    ''' gKurzz. The default export range therefore covers only that one employee.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        '******************************'
        ' Einlesen der MitarbeiterNr  '
        '**************************'

        Dim AdoConn As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim AdoCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim drAdr As SqlClient.SqlDataReader

        SQLString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = " & gFirma
        SQLString += " ORDER BY Kurzzeichen"
        AdoConn.ConnectionString = myConnectionString

        AdoConn.Open()

        Try
            AdoCmd.Connection = AdoConn
            AdoCmd.CommandText = SQLString

            drAdr = AdoCmd.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            Do While drAdr.Read
                ' When gEigeneDaten is set, only the entry whose trimmed Kurzzeichen equals gKurzz
                ' is listed, restricting the range to that one employee.
                If gEigeneDaten = True Then
                    If drAdr.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(drAdr.GetString(0))
                        CmbBisMit.Items.Add(drAdr.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(drAdr.GetString(0))
                    CmbBisMit.Items.Add(drAdr.GetString(0))
                End If
            Loop

            drAdr.Close()
        Catch
            MsgBox("Fehler beim Einlesen der Mitarbeiter!")
        End Try

        AdoConn.Close()
        CmbVonMit.Text = gKurzz
        CmbBisMit.Text = gKurzz

    End Sub

    ''' <summary>
    ''' Every radio-button change calls Sichtbar; switching between two buttons in one group raises
    ''' CheckedChanged on both, so Sichtbar runs twice.
    ''' </summary>
    Private Sub RbExport_CheckedChanged(sender As Object, e As EventArgs) Handles RbExport.CheckedChanged
        Sichtbar()
    End Sub

    Private Sub RbImport_CheckedChanged(sender As Object, e As EventArgs) Handles RbImport.CheckedChanged
        Sichtbar()
    End Sub

    Private Sub RbKontakte_CheckedChanged(sender As Object, e As EventArgs) Handles RbKontakte.CheckedChanged
        Sichtbar()
    End Sub

    Private Sub RbVerteilerliste_CheckedChanged(sender As Object, e As EventArgs) Handles RbVerteilerliste.CheckedChanged
        Sichtbar()
    End Sub

    Private Sub RbAufgaben_CheckedChanged(sender As Object, e As EventArgs) Handles RbAufgaben.CheckedChanged
        Sichtbar()
    End Sub
End Class
