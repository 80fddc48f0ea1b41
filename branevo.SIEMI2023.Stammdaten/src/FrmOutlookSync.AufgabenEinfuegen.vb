' Exports selected work reports from the database into Outlook as task items and writes a text log
' of each export. Employee and project ID lists are read first and joined into comma-separated
' strings. Those lists, optionally narrowed by project group, filter the final report query. Each
' report row becomes one saved Outlook task and one log line. The log file is opened at the end.
' The database connection is opened and closed again around each query, and the log stream stays
' open across all steps until one of the exits.
Imports System.IO
Imports branevo.SIEMI2023.Common

Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

#Region "AufgabenInOutlookeinfügen"
    Public Sub AufgabenInOutlookEinfuegen()
        Dim DatenQuelle As SqlClient.SqlConnection = New SqlClient.SqlConnection()
        Dim strMitarbeiter As String
        Dim strProjekte As String
        Dim strProjektGruppe As String
        Dim strSqlGruppen As String
        Dim ProjektGruppen() As Integer
        Dim ProjektGruppenCode() As String
        Dim intCounter As Integer
        Dim strGruppen As String
        Dim strAufgabe As String
        Dim DatumAufgabe As Date
        Dim intZaehler As Integer
        Dim MyAufgabe As Object
        ' Declared as Object so that Outlook members such as CreateItem, Subject and Save are
        ' resolved by late binding at run time.
        Dim MyApp As New Object
        Dim DrAufgabe As SqlClient.SqlDataReader
        Dim strRapportText As String
        Dim strProjekt As String
        Dim strProjektNummer As String
        Dim strMitarbeiterKurzzeichen As String
        Dim strBody As String
        Dim intRapporteId As Integer
        Dim intRapporttextId As Integer
        Dim strAufgabenTitel As String

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        ' CreateObject obtains the Outlook application through COM before any database work, so a
        ' failure here happens before the log file is touched.
        MyApp = CreateObject("Outlook.Application")
        Const strDateiname As String = "Outlook_Aufgaben_Export.txt"
        Dim fsExportDatei As FileStream
        Dim fsExportProtokoll As StreamWriter
        ' A failed delete is swallowed by the empty Catch. Finally opens the log stream whether or
        ' not the delete worked.
        Try
            If (System.IO.File.Exists(Me.strExportVerzeichnis & "\" & strDateiname) = True) Then
                System.IO.File.Delete(Me.strExportVerzeichnis & "\" & strDateiname)
            End If
        Catch
        Finally
            fsExportDatei = New FileStream(Me.strExportVerzeichnis & "\" & strDateiname, FileMode.OpenOrCreate, FileAccess.Write)
            ' Encoding.Default writes the log in the system's default code page.
            fsExportProtokoll = New StreamWriter(fsExportDatei, System.Text.Encoding.Default)
        End Try

        Dim strProtokoll As String = ""
        DatenQuelle.ConnectionString = myConnectionString
        DatenQuelle.Open()
        Dim SqlCmdMit As New SqlClient.SqlCommand

        Dim Mitarbeiter As SqlClient.SqlDataReader
        ' Both bounds are inclusive and come from the trimmed combo box text. They are compared as
        ' strings under the database collation.
        SQLString = "SELECT MitarbeiterId FROM mMitarbeiter "
        SQLString &= " WHERE Kurzzeichen >= @VonMit AND "
        SQLString &= " Kurzzeichen <= @BisMit"
        Try
            SqlCmdMit.CommandText = SQLString
            SqlCmdMit.Parameters.AddWithValue("@VonMit", Me.CmbVonMit.Text.Trim)
            SqlCmdMit.Parameters.AddWithValue("@BisMit", Me.CmbBisMit.Text.Trim)
            SqlCmdMit.Connection = DatenQuelle
            SqlCmdMit.CommandType = CommandType.Text
            Mitarbeiter = SqlCmdMit.ExecuteReader()
            strMitarbeiter = ""
            ' IDs are appended with a trailing comma, e.g. 3 and 7 give "3,7,", and Left then cuts
            ' the last character to "3,7". With no rows, Left receives -1 and throws, so the Catch
            ' reports the error.
            While Mitarbeiter.Read()
                If (Mitarbeiter.IsDBNull(0) = False) Then
                    strMitarbeiter = strMitarbeiter & Mitarbeiter.GetInt32(0) & ","
                End If
            End While
            strMitarbeiter = Microsoft.VisualBasic.Strings.Left(strMitarbeiter, strMitarbeiter.Length - 1)
            SqlCmdMit.Dispose()
            Mitarbeiter.Close()
            DatenQuelle.Close()
        Catch
            ' The reader is still Nothing if ExecuteReader itself failed.
            If Mitarbeiter IsNot Nothing Then Mitarbeiter.Close()
            DatenQuelle.Close()
            fsExportProtokoll.Close()
            fsExportDatei.Close()
            MsgBox("Fehler beim Einlesen der Mitarbeiter", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try

        ' The same connection object is reused. Its connection string is assigned again while the
        ' connection is closed, then reopened.
        DatenQuelle.ConnectionString = myConnectionString
        DatenQuelle.Open()
        strProjekte = ""
        strProjektGruppe = ""
        Dim SqlCmdPro As New SqlClient.SqlCommand
        Dim Projekte As SqlClient.SqlDataReader
        SQLString = "SELECT ProjekteId FROM mProjekte "
        SQLString &= " WHERE ProjekteCode >= @VonPro AND "
        SQLString &= " ProjekteCode <= @BisPro"
        If (Me.CmbAbteilung.Text.Trim.Length > 0) Then
            Dim intAbteilungsId As Integer = AbteilungIdLesen(Me.CmbAbteilung.Text)
            ' The department ID is an Integer, so it is concatenated directly into the SQL text
            ' rather than passed as a parameter.
            SQLString &= " AND AbteilungId =" & intAbteilungsId
        End If
        Try
            SqlCmdPro.CommandText = SQLString
            SqlCmdPro.Parameters.AddWithValue("@VonPro", Me.CmbVonPro.Text.Trim)
            SqlCmdPro.Parameters.AddWithValue("@BisPro", Me.CmbBisPro.Text.Trim)
            SqlCmdPro.Connection = DatenQuelle
            SqlCmdPro.CommandType = CommandType.Text
            Projekte = SqlCmdPro.ExecuteReader()
            strProjekte = ""
            While Projekte.Read()
                If (Projekte.IsDBNull(0) = False) Then
                    strProjekte = strProjekte & Projekte.GetInt32(0) & ","
                End If
            End While
            ' An empty project list stops the export here with a message, after closing the
            ' reader, the connection and the log.
            If strProjekte.Trim.Length > 0 Then
                strProjekte = Microsoft.VisualBasic.Strings.Left(strProjekte, strProjekte.Length - 1)
            Else
                Projekte.Close()
                DatenQuelle.Close()
                fsExportProtokoll.Close()
                fsExportDatei.Close()
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End If
            SqlCmdPro.Dispose()
            Projekte.Close()
            DatenQuelle.Close()
        Catch
            MsgBox("Fehler beim Einlesen der Projekte!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try
        ' Group filtering applies only when the group list box holds entries. Otherwise every
        ' project found above is used.
        If (Me.LbProjektGruppen.Items.Count > 0) Then
            DatenQuelle.Open()
            strSqlGruppen = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & strProjekte & ")"
            SqlCmdPro.CommandText = strSqlGruppen
            SqlCmdPro.Connection = DatenQuelle
            SqlCmdPro.CommandType = CommandType.Text
            Projekte = SqlCmdPro.ExecuteReader
            ' Each array starts with one slot and grows by one after every row. The arrays
            ' therefore always end with one unused trailing slot, e.g. two rows give length 3 with
            ' index 2 empty. intCounter starts at 0 as an unassigned local Integer.
            ReDim Preserve ProjektGruppen(0)
            ReDim Preserve ProjektGruppenCode(0)
            While Projekte.Read
                ProjektGruppen(intCounter) = Projekte("ProjekteId")
                ProjektGruppenCode(intCounter) = Projekte("ProjekteGruppen")
                intCounter += 1
                ReDim Preserve ProjektGruppen(intCounter)
                ReDim Preserve ProjektGruppenCode(intCounter)
            End While
            SqlCmdPro.Dispose()
            Projekte.Close()
            DatenQuelle.Close()
            strGruppen = ProjektGruppenZuString()
            ' In VB a String compared with Nothing treats Nothing as empty, so the last test
            ' checks that strGruppen is not empty. And evaluates all three operands.
            If ProjektGruppen IsNot Nothing And ProjektGruppenCode IsNot Nothing And strGruppen <> Nothing Then 'Prüfen ob Projektgruppe ausgewählt
                strProjektGruppe = GruppenText(ProjektGruppen, ProjektGruppenCode, strGruppen, False)
            End If
            ' An empty group result ends the export. The connection is already closed at this
            ' point, so only the log is closed.
            If strProjektGruppe = "" Then
                fsExportProtokoll.Close()
                fsExportDatei.Close()
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End If
        Else
            strProjektGruppe = strProjekte
        End If
        strAufgabenTitel = ""
        DatenQuelle.Open()
        ' Employee, project and date filters are written as AND terms of the last INNER JOIN's ON
        ' clause. For inner joins this filters rows the same way a WHERE clause would.
        SQLString = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mRapporte.RapporteDatum, mRapporte.Kommentar, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mMitarbeiter.Kurzzeichen, mRapporte.RapporteId "
        SQLString &= "FROM  (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
        SQLString &= "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
        SQLString &= "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
        SQLString &= "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "
        SQLString &= "AND mRapporte.MitarbeiterId in (" & strMitarbeiter & ") "
        SQLString &= "AND mProjekte.ProjekteId in (" & strProjektGruppe & ") "
        ' Both dates are turned into text in the current culture and placed in quotes for the
        ' server to parse. The lower bound is cut to midnight, while the upper bound keeps the
        ' picker's time of day.
        SQLString &= " and (mRapporte.RapporteDatum >= '" & Me.DtpVonDat.Value.Date & "' and mRapporte.RapporteDatum <= '" & Me.DtpBisDat.Value & "') "
        SQLString &= " and mRapporte.FakturenArt = '8'" 'Ticket-Rapporte

        Dim cmd As SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter

        cmd = New SqlClient.SqlCommand
        cmd.Connection = DatenQuelle
        cmd.CommandText = SQLString
        DrAufgabe = cmd.ExecuteReader()
        ' An empty result ends the export before any Outlook item is created.
        If DrAufgabe.HasRows() = False Then
            DrAufgabe.Close()
            DatenQuelle.Close()
            fsExportProtokoll.Close()
            fsExportDatei.Close()
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If
        Try
            While DrAufgabe.Read()
                ' Column 7 is read twice, once for the title number and once for the body's ID
                ' line. A NULL gives 0 in both.
                If DrAufgabe.IsDBNull(7) Then
                    intRapporteId = 0
                Else
                    intRapporteId = CInt(DrAufgabe.GetValue(7))
                End If
                If DrAufgabe.IsDBNull(1) Then
                    strAufgabe = ""
                Else
                    strAufgabe = FncText(DrAufgabe.GetString(1))
                End If
                If DrAufgabe.IsDBNull(2) Then
                    ' CDate of an empty string throws, so a row with a NULL date jumps to the
                    ' Catch and ends the loop.
                    DatumAufgabe = CDate("")
                Else
                    DatumAufgabe = DrAufgabe.GetDateTime(2)
                End If
                If DrAufgabe.IsDBNull(3) Then
                    strRapportText = ""
                Else
                    strRapportText = FncText(DrAufgabe.GetString(3))
                End If
                If DrAufgabe.IsDBNull(4) Then
                    strProjekt = ""
                Else
                    strProjekt = FncText(DrAufgabe.GetString(4))
                End If
                If DrAufgabe.IsDBNull(5) Then
                    strProjektNummer = ""
                Else
                    ' The project number is the only text column not passed through FncText.
                    strProjektNummer = DrAufgabe.GetString(5)
                End If
                If DrAufgabe.IsDBNull(6) Then
                    strMitarbeiterKurzzeichen = ""
                Else
                    strMitarbeiterKurzzeichen = FncText(DrAufgabe.GetString(6))
                End If
                If DrAufgabe.IsDBNull(7) Then
                    intRapporttextId = 0
                Else
                    intRapporttextId = DrAufgabe.GetValue(7)
                End If
                ' The counter is raised before the item is created, so a row that fails later is
                ' still counted in the error message and the summary.
                intZaehler += 1
                ' A full garbage collection runs once per row, so its cost scales with the number
                ' of rows exported.
                System.GC.Collect()
                MyAufgabe = MyApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem)
                ' A NULL in column 7 is mapped to 0, so such titles get no number prefix.
                If intRapporteId > 0 Then
                    ' E.g. ID 1234 and text "Montage" give the title "1234 - Montage".
                    strAufgabenTitel = intRapporteId & " - " & strAufgabe
                Else
                    strAufgabenTitel = strAufgabe
                End If

                MyAufgabe.Subject = strAufgabenTitel
                ' The Date is turned into culture-formatted text, its dots are replaced by
                ' slashes, and the text is converted back to a Date implicitly. The outcome
                ' therefore depends on the current date format.
                DatumAufgabe = Replace(DatumAufgabe, ".", "/")
                MyAufgabe.StartDate = DatumAufgabe
                If Me.CbErinnerung.Checked = True Then
                    MyAufgabe.ReminderSet = True
                    ' A Date with no time part converts to date-only text, so appending the combo
                    ' box time, e.g. "08:00", forms one date-and-time string for Outlook.
                    MyAufgabe.ReminderTime = DatumAufgabe & " " & CmbErinnerungsZeit.Text.Trim
                    MyAufgabe.ReminderPlaySound = True
                End If

                ' The body has four lines separated by CR LF: project with optional number,
                ' employee short code, report ID, and a label followed by the report text.
                strBody = "Projekt: " & strProjekt
                If strProjektNummer <> "" Then
                    strBody = strBody & " (" & strProjektNummer & ")"
                End If
                strBody = strBody & Chr(13) + Chr(10)
                strBody &= "Mitarbeiter: " & strMitarbeiterKurzzeichen
                strBody = strBody & Chr(13) + Chr(10)
                strBody = strBody & "RapporteId: " & intRapporttextId
                strBody = strBody & Chr(13) + Chr(10)
                strBody = strBody & "Rapportierter Text: "
                strBody = strBody & Chr(13) + Chr(10)
                strBody = strBody & strRapportText

                MyAufgabe.Body = strBody

                ' Save stores the new task. Only after it succeeds is the log line written.
                MyAufgabe.Save()
                ' Padding with filler and cutting at 50 characters aligns the log messages. A
                ' 6-character title gets 44 filler characters, and a title longer than 50
                ' characters is truncated.
                strProtokoll = Microsoft.VisualBasic.Strings.Left(strAufgabenTitel & ".+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+", 50) & " wurde neu in Outlook erstellt"
                fsExportProtokoll.WriteLine(strProtokoll)
                strProtokoll = "" 'Protokollstring löschen
            End While
            MyAufgabe = Nothing
            MyApp = Nothing
            DrAufgabe.Close()
            DatenQuelle.Close()

        Catch ex As Exception
            strProtokoll = Microsoft.VisualBasic.Strings.Left(strAufgabenTitel & "..................................................", 50) & " konnte nicht in Outlook eingefügt werden"
            fsExportProtokoll.WriteLine(strProtokoll)
            strProtokoll = "" 'Protokollstring löschen
            MyAufgabe = Nothing
            MyApp = Nothing
            DrAufgabe.Close()
            DatenQuelle.Close()
            MsgBox("Fehler beim Einlesen der Aufgaben! Letzte Aufgabe = " & strAufgabenTitel & " Anzahl übertragener Aufgaben = " & intZaehler & " " & ex.Message)
        End Try
        ' The summary line is written on both the normal and the error path, before the log is
        ' closed.
        strProtokoll = intZaehler & " Aufgaeben bearbeitet"
        fsExportProtokoll.WriteLine(strProtokoll)
        strProtokoll = "" 'Protokollstring löschen
        fsExportProtokoll.Close()
        fsExportDatei.Close()
        fsExportProtokoll = Nothing
        fsExportDatei = Nothing
        ' The finished log file is started through the shell, which opens it with the program
        ' associated with its file type.
        System.Diagnostics.Process.Start(Me.strExportVerzeichnis & "\" & strDateiname)
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
#End Region

End Class
