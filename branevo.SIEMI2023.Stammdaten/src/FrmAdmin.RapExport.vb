' Holds admin-form handlers that rewrite stored group-code strings in mAdressen and mProjekte,
' pick export and import paths, and export report rows from mRapporte to a delimited text file.
' Both recode handlers read every row through a data reader on one connection and write each value
' back through a second connection, one parameterised UPDATE per row. The export handler expects
' TxtVerzExport to hold a folder ending in a backslash, as the folder picker leaves it, and
' TxtDateiExport to hold a file name. It writes a header line and one line per matching row,
' deletes the exported rows from mRapporte, and then opens the file.
Imports Infragistics.Win
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recodes single characters of AdressenGruppen for every address row and writes the result
    ''' back, even when no character changed.
    ''' </summary>
    Private Sub BtnAdrGru_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAdrGru.Click
        Dim myConnection1, myConnection2 As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim strSQLDel As String
        Dim myReader As SqlClient.SqlDataReader
        Dim strTmp, strGruppen As String
        Dim id As Integer
        myConnection1.ConnectionString() = branevo.SIEMI2023.Common.ModuleVariablen.MyConnectionString
        myConnection1.Open()
        ' A second connection is needed because the first stays busy with the open reader for the
        ' whole loop, and a SqlConnection cannot run another command while a reader is open on it.
        myConnection2.ConnectionString() = branevo.SIEMI2023.Common.ModuleVariablen.MyConnectionString
        strSQL = "SELECT AdressenId, AdressenGruppen FROM mAdressen "
        Try
            myCommand.CommandText() = strSQL
            myCommand.Connection() = myConnection1
            myCommand.CommandType() = CommandType.Text
            myReader = myCommand.ExecuteReader()
            While myReader.Read()
                strTmp = ""
                strGruppen = ""
                If myReader.IsDBNull(0) = False Then id = myReader.GetInt32(0)
                If myReader.IsDBNull(1) = False Then strTmp = myReader.GetString(1)
                ' Rows with a NULL or blank group string are skipped and not updated.
                If id > 0 And strTmp.Trim.Length > 0 Then
                    ' First pass on character 7. Example: "ABCDEFaXYZ" becomes "ABCDEF6XYZ".
                    ' Mid(strTmp, 8, 33) keeps at most 33 characters after position 7, so the
                    ' result is capped at 40 characters. A string shorter than 7 characters gives
                    ' "" here, so no branch matches.
                    If Mid(strTmp, 7, 1) = "a" Then
                        strGruppen = Mid(strTmp, 1, 6) & "6" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "c" Then
                        strGruppen = Mid(strTmp, 1, 6) & "7" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "d" Then
                        strGruppen = Mid(strTmp, 1, 6) & "8" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "e" Then
                        strGruppen = Mid(strTmp, 1, 6) & "9" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "h" Then
                        strGruppen = Mid(strTmp, 1, 6) & "G" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "k" Then
                        strGruppen = Mid(strTmp, 1, 6) & "I" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "n" Then
                        strGruppen = Mid(strTmp, 1, 6) & "O" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 7, 1) = "q" Then
                        strGruppen = Mid(strTmp, 1, 6) & "S" & Mid(strTmp, 8, 33)
                        strTmp = strGruppen
                    End If
                    ' Second pass on the already recoded string at character 5. For example,
                    ' "ABCDaF6" becomes "ABCDVF6". The check on a leading "g" is reached only when
                    ' character 5 is none of a to d. In that case "gBCD" becomes "1BCD", again
                    ' capped at 40 characters.
                    If Mid(strTmp, 5, 1) = "a" Then
                        strGruppen = Mid(strTmp, 1, 4) & "V" & Mid(strTmp, 6, 35)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 5, 1) = "b" Then
                        strGruppen = Mid(strTmp, 1, 4) & "W" & Mid(strTmp, 6, 35)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 5, 1) = "c" Then
                        strGruppen = Mid(strTmp, 1, 4) & "X" & Mid(strTmp, 6, 35)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 5, 1) = "d" Then
                        strGruppen = Mid(strTmp, 1, 4) & "Y" & Mid(strTmp, 6, 35)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 1, 1) = "g" Then
                        strGruppen = "1" & Mid(strTmp, 2, 39)
                        strTmp = strGruppen
                    End If
                    strGruppen = strTmp
                    ' The new value and the id are passed as parameters rather than concatenated
                    ' into the SQL text.
                    strSQLDel = "Update mAdressen set AdressenGruppen = @Gruppen "
                    strSQLDel = strSQLDel & " Where AdressenId = @Id"
                    Try
                        Dim myCommand2 As New SqlClient.SqlCommand
                        ' The second connection is opened and closed once per row, so each UPDATE
                        ' runs on its own and commits before the next row is read.
                        myConnection2.Open()
                        myCommand2.CommandText() = strSQLDel
                        myCommand2.Parameters.AddWithValue("@Gruppen", strGruppen)
                        myCommand2.Parameters.AddWithValue("@Id", id)
                        myCommand2.Connection() = myConnection2
                        myCommand2.CommandType() = CommandType.Text
                        myCommand2.ExecuteNonQuery()
                        myCommand2.Dispose()
                        myConnection2.Close()
                    Catch ex As Exception
                        MsgBox("Fehler beim Anpassen der Adresse: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        ' Leaving here closes the reader and both connections first. Rows already
                        ' updated stay updated.
                        myReader.Close()
                        myConnection2.Close()
                        myConnection1.Close()
                        Exit Sub
                    End Try
                End If
            End While
            myCommand.Dispose()
            myReader.Close()
        Catch ex As DataException
            ' Only DataException is handled here. Any other exception from the reader leaves this
            ' handler unhandled.
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try
        myCommand.Dispose()
        myConnection1.Close()
    End Sub

    ''' <summary>
    ''' Project counterpart of BtnAdrGru_Click, with the same two-connection loop. It rewrites only
    ''' the first character of ProjekteGruppen.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraButton1.Click
        Dim myConnection1, myConnection2 As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim strSQLDel As String
        Dim myReader As SqlClient.SqlDataReader
        Dim strTmp, strGruppen As String
        Dim id As Integer
        myConnection1.ConnectionString() = branevo.SIEMI2023.Common.ModuleVariablen.MyConnectionString
        myConnection1.Open()
        myConnection2.ConnectionString() = branevo.SIEMI2023.Common.ModuleVariablen.MyConnectionString
        strSQL = "SELECT ProjekteId, ProjekteGruppen FROM mProjekte "
        Try
            myCommand.CommandText() = strSQL
            myCommand.Connection() = myConnection1
            myCommand.CommandType() = CommandType.Text
            myReader = myCommand.ExecuteReader()
            While myReader.Read()
                strTmp = ""
                strGruppen = ""
                If myReader.IsDBNull(0) = False Then id = myReader.GetInt32(0)
                If myReader.IsDBNull(1) = False Then strTmp = myReader.GetString(1)
                If id > 0 And strTmp.Trim.Length > 0 Then
                    ' For example, "bXY" becomes "AXY" and "nXY" becomes "IXY". Any other first
                    ' character leaves the string as read, but the row is still written back.
                    If Mid(strTmp, 1, 1) = "b" Then
                        strGruppen = "A" & Mid(strTmp, 2, 39)
                        strTmp = strGruppen
                    ElseIf Mid(strTmp, 1, 1) = "n" Then
                        strGruppen = "I" & Mid(strTmp, 2, 39)
                        strTmp = strGruppen
                    End If

                    strGruppen = strTmp
                    strSQLDel = "Update mProjekte set ProjekteGruppen = @Gruppen "
                    strSQLDel = strSQLDel & " Where ProjekteId = @Id"
                    Try
                        Dim myCommand2 As New SqlClient.SqlCommand
                        ' Same per-row open and close on the second connection as in the address
                        ' loop.
                        myConnection2.Open()
                        myCommand2.CommandText() = strSQLDel
                        myCommand2.Parameters.AddWithValue("@Gruppen", strGruppen)
                        myCommand2.Parameters.AddWithValue("@Id", id)
                        myCommand2.Connection() = myConnection2
                        myCommand2.CommandType() = CommandType.Text
                        myCommand2.ExecuteNonQuery()
                        myCommand2.Dispose()
                        myConnection2.Close()
                    Catch ex As Exception
                        MsgBox("Fehler beim Anpassen der Adresse: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        ' Same early exit as in the address loop. Rows already written keep their
                        ' new codes.
                        myReader.Close()
                        myConnection2.Close()
                        myConnection1.Close()
                        Exit Sub
                    End Try
                End If
            End While
            myCommand.Dispose()
            myReader.Close()
        Catch ex As DataException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End Try
        myCommand.Dispose()
        myConnection1.Close()
    End Sub


    ''' <summary>
    ''' Only closes the form. Nothing on it is saved here.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick the export folder, starting from the folder currently in TxtVerzExport.
    ''' </summary>
    Private Sub BtnRapExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRapExport.Click

        Cursor.Current = Cursors.AppStarting
        Dim fbdExport As New FolderBrowserDialog
        fbdExport.SelectedPath = TxtVerzExport.Text.Trim
        If fbdExport.ShowDialog = DialogResult.OK Then
            ' The trailing backslash matters because BtnOKRapExport_Click joins folder and file
            ' name with no separator. Cancelling the dialog leaves the text box unchanged.
            TxtVerzExport.Text = fbdExport.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Exports uninvoiced report rows in the chosen date range, then deletes exactly the exported
    ''' rows from mRapporte. The export therefore moves data out of the table rather than copying
    ''' it.
    ''' </summary>
    Private Sub BtnOKRapExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOKRapExport.Click

        Dim dtVonDat, dtBisDat As Date
        Dim ExportString As String
        ' A single separator character is placed between fields on every line, header included.
        Dim Trenn As Char = ChrW(166)
        If TxtVerzExport.Text = "" Or TxtDateiExport.Text = "" Then
            MsgBox("Bitte Speicherort und Dateiname für Exportdatei angeben!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI Information")
            Exit Sub
        End If
        Dim strText As String
        TxtDateiExport.Text = Common.ModuleTools.FncText(TxtDateiExport.Text)
        ' The last four characters of the trimmed name are compared case-insensitively. "rap.txt"
        ' stays as it is, "rap" becomes "rap.TXT", and a name shorter than four characters always
        ' gets ".TXT" appended.
        If TxtDateiExport.Text.Trim.Length >= 4 Then
            strText = TxtDateiExport.Text.Trim.Substring(TxtDateiExport.Text.Trim.Length - 4, 4)
        Else
            strText = ""
        End If
        If strText.ToUpper <> ".TXT" Then
            TxtDateiExport.Text = TxtDateiExport.Text & ".TXT"
        End If
        ' The folder is joined to the name as is. A typed folder without a trailing backslash
        ' merges into the file name.
        Dim strExportFile As String = TxtVerzExport.Text & TxtDateiExport.Text
        If File.Exists(strExportFile) Then
            ' Answering Yes deletes the old file first. If the delete fails, nothing is exported.
            ' Answering No jumps to Exit_Command and ends without exporting.
            If MsgBox("Wollen Sie die Datei '" & strExportFile & "' überschreiben?", vbYesNo, "SIEMI") = vbYes Then
                Try
                    File.Delete(strExportFile)
                Catch ex As Exception
                    MsgBox("Die Datei " & strExportFile & " konnte nicht gelöscht werden! Der Export wird nicht ausgeführt!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI Information")
                    Exit Sub

                End Try
            Else
                GoTo Exit_Command

            End If
        End If
        Cursor.Current = Cursors.AppStarting
        Dim myConnection1 As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim SelectString As String
        Dim myReader As SqlClient.SqlDataReader

        Dim strNotiz As String
        Dim strNotizX As String
        Dim k As Int32

        Dim strId As String = ""

        ' If reading a picker value throws FormatException, that date keeps the Date default and
        ' the query still runs with it.
        Try
            dtVonDat = DtpVonRapDat.Value
            dtBisDat = DtpBisRapDat.Value
        Catch ex As FormatException
        End Try


        myConnection1.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
        myConnection1.Open()

        ' The header lists the 22 column names in the same order as the SELECT and the per-row
        ' writes below. Any reordering must change all three together.
        ExportString = "RapporteId" & Trenn & "RapporteNummer" & Trenn & "MitarbeiterId" & Trenn & "RapporteDatum" & Trenn & "ProjekteId" & Trenn & "AnsatzNummer" & Trenn & "AnsatzBetrag" & Trenn
        ExportString = ExportString & "LeistungenId" & Trenn & "LeistungenFlag" & Trenn & "LeistungenFaktor" & Trenn & "Jahr" & Trenn & "Anzahl" & Trenn & "AnzahlFW" & Trenn & "WaehrungId" & Trenn & "WaehrungFaktor" & Trenn & "Kommentar" & Trenn
        ExportString = ExportString & "ZeitIn" & Trenn & "ZeitOut" & Trenn & "FixSpesen" & Trenn & "FakturenArt" & Trenn & "UpdatedBy" & Trenn & "UpdatedDate"
        SelectString = "set dateformat dmy "
        SelectString = SelectString & " Select RapporteId,RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,"
        SelectString = SelectString & " LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr,Anzahl,AnzahlFW,WaehrungId,WaehrungFaktor,Kommentar,"
        SelectString = SelectString & " ZeitIn,ZeitOut,FixSpesen, FakturenArt,UpdatedBy,UpdatedDate "
        SelectString = SelectString & " from mRapporte"

        ' Both bounds are inclusive and the picker values are passed as they are, so any time part
        ' they carry takes part in the comparison. Only rows with FakturenArt '0' are exported.
        SelectString = SelectString & " where (mRapporte.RapporteDatum >= @VonDat and mRapporte.RapporteDatum <= @BisDat) AND mRapporte.FakturenArt='0' "

        SelectString = SelectString & " order by mRapporte.RapporteNummer, mRapporte.MitarbeiterId"

        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default
        ' The file is created at this point, before the query runs. When no rows match, an empty
        ' file is therefore left on disk. Append mode only matters if the file was not deleted
        ' above.
        Dim objWriter As New System.IO.StreamWriter(strExportFile, True, encoding)
        Try
            myCommand.CommandText = SelectString
            myCommand.Parameters.AddWithValue("@VonDat", dtVonDat)
            myCommand.Parameters.AddWithValue("@BisDat", dtBisDat)
            myCommand.Connection = myConnection1
            myCommand.CommandType = CommandType.Text
            myReader = myCommand.ExecuteReader()
            If myReader.HasRows Then
                ' The header is written only when the query returned at least one row.
                objWriter.WriteLine(ExportString)
                While myReader.Read()
                    If myReader.IsDBNull(15) = False Then
                        strNotiz = myReader.GetString(15)
                    Else
                        strNotiz = ""
                    End If
                    strNotizX = ""
                    ' Each CR and each LF is replaced by "#" so a comment cannot break a record
                    ' across lines. A CR LF pair becomes "##", so "a" CR LF "b" is written as
                    ' "a##b".
                    For k = 1 To strNotiz.Length
                        If Mid(strNotiz, k, 1) = vbCr Or Mid(strNotiz, k, 1) = vbLf Then
                            strNotizX = strNotizX & "#"
                        Else
                            strNotizX = strNotizX & Mid(strNotiz, k, 1)
                        End If
                    Next k
                    ExportString = ""
                    ' Fields are written by ordinal in SELECT order. Numbers and dates are turned
                    ' into text using the current culture. Columns read without a null check must
                    ' hold values, because a NULL there throws and the outer handler reports the
                    ' export as failed.
                    ExportString = ExportString & myReader.GetInt32(0) & Trenn
                    ExportString = ExportString & myReader.GetString(1) & Trenn
                    ExportString = ExportString & myReader.GetInt32(2) & Trenn
                    ExportString = ExportString & myReader.GetDateTime(3) & Trenn
                    ExportString = ExportString & myReader.GetInt32(4) & Trenn
                    ExportString = ExportString & myReader.GetInt32(5) & Trenn
                    ExportString = ExportString & myReader.GetDouble(6) & Trenn
                    ExportString = ExportString & myReader.GetInt32(7) & Trenn
                    ExportString = ExportString & myReader.GetString(8) & Trenn
                    ExportString = ExportString & myReader.GetDouble(9) & Trenn
                    If Not myReader.IsDBNull(10) Then
                        ExportString = ExportString & myReader.GetString(10) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    ExportString = ExportString & myReader.GetDouble(11) & Trenn
                    If Not myReader.IsDBNull(12) Then
                        ExportString = ExportString & myReader.GetDouble(12) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    ExportString = ExportString & myReader.GetInt32(13) & Trenn
                    If Not myReader.IsDBNull(14) Then
                        ExportString = ExportString & myReader.GetDouble(14) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    ExportString = ExportString & strNotizX & Trenn
                    If Not myReader.IsDBNull(16) Then
                        ExportString = ExportString & myReader.GetString(16) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    If Not myReader.IsDBNull(17) Then
                        ExportString = ExportString & myReader.GetString(17) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    If Not myReader.IsDBNull(18) Then
                        ExportString = ExportString & myReader.GetString(18) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    If Not myReader.IsDBNull(19) Then
                        ExportString = ExportString & myReader.GetString(19) & Trenn
                    Else
                        ExportString = ExportString & Trenn
                    End If
                    ExportString = ExportString & myReader.GetInt32(20) & Trenn
                    ExportString = ExportString & myReader.GetDateTime(21)
                    objWriter.WriteLine(ExportString)
                    ' The ids of written rows are collected as "12,15," for the delete that
                    ' follows.
                    strId = strId & myReader.GetInt32(0) & ","
                End While
                myReader.Close()
                myCommand.Dispose()
                myConnection1.Close()

                ' A non-empty list is at least one digit plus a comma, hence the length check.
                ' Removing the trailing comma turns "12,15," into "12,15".
                If Len(strId.Trim) > 1 Then
                    strId = Strings.Left(strId, strId.Length - 1)
                    ' The IN list holds only integers taken from the reader, so it is built by
                    ' concatenation. The delete runs only after every row has been written to the
                    ' writer.
                    Dim strSQL2 As String = "DELETE FROM mRapporte "
                    strSQL2 = strSQL2 & " WHERE RapporteId in (" & strId & ")"
                    Try
                        ' The reader's connection was closed above, so it is reopened and reused
                        ' for the delete.
                        myConnection1.Open()
                        myCommand.Connection = myConnection1
                        myCommand.CommandText = strSQL2
                        myCommand.ExecuteNonQuery()
                    Catch ex As DataException
                        ' A failed delete is reported, but the export continues and the file is
                        ' still opened.
                        MsgBox("Fehler beim Löschen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try
                    myCommand.Dispose()
                    myConnection1.Close()
                End If

            Else
                ' With no matching rows, nothing is written or deleted and the empty file created
                ' above remains.
                MsgBox("Keine Daten im gewählten Zeitbereich vorhanden! Es wurden keine Daten exportiert!", MsgBoxStyle.Information, "SIEMI Information")

                myReader.Close()
                myCommand.Dispose()
                objWriter.Close()
                Exit Sub

            End If
            ' Closing the writer flushes the buffered lines. This happens only after the delete
            ' has run.
            objWriter.Close()

        Catch ex As Exception
            ' Lines already written stay in the file even though the message says nothing was
            ' exported, and any deleted rows stay deleted.
            MsgBox("Fehler beim Exportieren der Rapporte! Es wurden keine Daten exportiert!", MsgBoxStyle.Information, "SIEMI Information")
            objWriter.Close()
            If myReader IsNot Nothing Then myReader.Close()
            myConnection1.Close()
            Exit Sub
        End Try
        ' Opens the finished file with the program the system associates with its extension.
        Process.Start(strExportFile)
' Target of the declined-overwrite jump, ending the handler without exporting.
Exit_Command:
    End Sub

    ''' <summary>
    ''' Lets the user pick an existing file and puts its full path into TxtVerzDateiImport.
    ''' Cancelling leaves the box unchanged.
    ''' </summary>
    Private Sub BtnSicherungsDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSicherungsDatei.Click

        Dim ofdOpenFile As New OpenFileDialog

        ofdOpenFile.CheckFileExists = True
        ofdOpenFile.DefaultExt = "TXT"
        ' The dialog always starts at the root of drive C, whatever path is already in the text
        ' box.
        ofdOpenFile.InitialDirectory = "C:\"
        ofdOpenFile.Multiselect = False
        If ofdOpenFile.ShowDialog = DialogResult.OK Then
            TxtVerzDateiImport.Text = ofdOpenFile.FileName
        End If
    End Sub

End Class
