' Imports a text file of time reports into the mRapporte table. The first line is a header whose
' "¦"-separated names say which column holds which field, and each later line is split the same
' way and mapped into local variables by those names. Each row is then checked against the
' employee, project, service code and currency lookups and the lock date, and a row that passes is
' inserted in its own connection and transaction. Consecutive rows with the same report number and
' employee form a group that the user confirms once. Declining a group, or a database error, ends
' the import, and rows already inserted stay in the table.
Imports System.IO
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.Konstanten
Imports branevo.SIEMI2023.Auswertungen.FrmAuswahl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Data.SqlClient

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the file named in TxtVerzDateiImport line by line and inserts one mRapporte row for
    ''' each line that passes the checks. At the end it reports how many rows were stored.
    ''' </summary>
    Private Sub BtnOKRapImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOKRapImport.Click

        ' Acceptance flag for the current row. Each failed check clears it, and only a row that
        ' still has it set is inserted.
        Dim MitarbeiterOK As Boolean
        ' Employee code returned by MitarbeiterLesen for the current row. The Alt variant keeps
        ' the code of the last confirmed group, so a change of employee triggers a new
        ' confirmation.
        Dim MitarbeiterKz As String
        Dim MitarbeiterKzAlt As String
        Dim dateiname As String
        Dim line As String
        ' RapporteNummerAlt holds the report number read from the current row. RapporteNummerNeu
        ' holds the number of the last group the user confirmed.
        Dim RapporteNummerNeu As String
        Dim RapporteNummerAlt As String
        Dim MitarbeiterId As Integer
        Dim RapporteDatum As Date
        Dim ProjekteId As Integer
        Dim AnsatzNummer As Integer
        Dim AnsatzBetrag As Double
        Dim LeistungenId As Integer
        Dim LeistungenFlag As String
        Dim LeistungenFaktor As Double
        Dim Jahr As String
        Dim Anzahl As Double
        Dim AnzahlFW As Double
        Dim WaehrungFaktor As Double
        Dim WaehrungId As Integer
        Dim Kommentar As String
        Dim Zeilen As String()
        Dim Spalten As String()
        Dim Kommentar2 As String
        Dim ZeitIn As String
        Dim ZeitOut As String
        Dim FixSpesen As String
        Dim FakturenArt As String
        Dim i As Short
        Dim CommentPos As Integer
        Dim zeilenzahl As Short
        ' Counts the rows inserted so far and is shown in the final total. Its current value also
        ' serves as the suffix for the SQL parameter names.
        Dim neuerDatensatz As Integer
        Dim MyConnection As SqlConnection
        Dim SaveCmd As SqlCommand
        Dim SavetSQLstring As String
        Dim SessionID As String
        Dim UpdatedDate As String

        ' Taken once before the loop, so every row inserted by this import carries the same
        ' UpdatedDate.
        UpdatedDate = DateTime.Now

        dateiname = TxtVerzDateiImport.Text.Trim

        ' A missing file ends the handler before anything is opened.
        If Not (System.IO.File.Exists(dateiname)) Then
            MsgBox("Rapportdatei " + dateiname + " kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting

        ' Encoding.Default reads the file in the system's ANSI code page, which is how the "¦"
        ' separator must be stored to be matched.
        Dim ThisEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim MyFile As New System.IO.StreamReader(dateiname, ThisEncoding)

        'Formatstring lesen und splitten
        line = MyFile.ReadLine()

        ' Characters 12 through 25 of the header must spell "RapporteNummer". Any other first line
        ' is rejected, and the reader is closed before leaving.
        If Mid(line, 12, 14) <> "RapporteNummer" Then
            MsgBox("Die Datei " + dateiname + " hat das falsche Format und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            MyFile.Close()
            Exit Sub
        End If

        ' The header names become the column map. The limit of 25 caps the array, so any text
        ' beyond the 24th separator stays in the last element.
        Spalten = Split(line, "¦", 25)
        ' Data lines are accepted only when they split into exactly this many fields.
        zeilenzahl = Spalten.Length

        ' A header with two or fewer columns reads no data lines, and the final message then
        ' reports 0.
        If zeilenzahl > 2 Then
            RapporteNummerNeu = ""
            MitarbeiterKzAlt = ""
            Do
                ' The string fields are cleared for each line, so a value from the previous row
                ' cannot leak into a column the header does not list.
                RapporteNummerAlt = ""
                Kommentar2 = ""
                LeistungenFlag = ""
                Jahr = ""
                ZeitIn = ""
                ZeitOut = ""
                FixSpesen = ""
                FakturenArt = ""

                ' After the last line ReadLine returns Nothing, which both skips the body and ends
                ' the Loop Until.
                line = MyFile.ReadLine()

                If Not (IsNothing(line)) Then
                    ' Splitte die Zeile
                    If line.Length > 2 Then
                        Zeilen = Split(line, "¦", 25)
                        ' A line with a different field count than the header is skipped without a
                        ' message.
                        If (Zeilen.Length) = zeilenzahl Then
                            ' Walks the header names and copies the value at the same position
                            ' into the matching variable. Header names that match no Case are
                            ' ignored, so the column order in the file is free.
                            For i = 0 To zeilenzahl - 1
                                ' Setting the flag inside the loop has the same effect as setting
                                ' it once, because the row is only checked after the loop.
                                MitarbeiterOK = True
                                Select Case Spalten(i)
                                    Case "RapporteNummer"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            RapporteNummerAlt = Zeilen(i)
                                        Else
                                            RapporteNummerAlt = ""
                                        End If

                                    Case "MitarbeiterId"
                                        ' Non-numeric text, including an empty field, becomes 0
                                        ' rather than an error. The later lookups then decide
                                        ' whether 0 is acceptable.
                                        If IsNumeric(Zeilen(i)) Then
                                            MitarbeiterId = CInt(Zeilen(i))
                                        Else
                                            MitarbeiterId = 0
                                        End If

                                    Case "RapporteDatum"
                                        Try
                                            ' CDate parses with the current culture. Text that is
                                            ' not a date falls back to gdtpLeer instead of
                                            ' stopping the import.
                                            RapporteDatum = CDate(Zeilen(i))
                                        Catch FormatException As System.FormatException
                                            RapporteDatum = gdtpLeer
                                        Catch InvalidCast As System.InvalidCastException
                                            RapporteDatum = gdtpLeer
                                        End Try

                                    Case "ProjekteId"
                                        If IsNumeric(Zeilen(i)) Then
                                            ProjekteId = CInt(Zeilen(i))
                                        Else
                                            ProjekteId = 0
                                        End If

                                    Case "AnsatzNummer"
                                        If IsNumeric(Zeilen(i)) Then
                                            AnsatzNummer = CInt(Zeilen(i))
                                        Else
                                            AnsatzNummer = 0
                                        End If

                                    Case "AnsatzBetrag"
                                        If IsNumeric(Zeilen(i)) Then
                                            AnsatzBetrag = CDbl(Zeilen(i))
                                        Else
                                            AnsatzBetrag = 0
                                        End If

                                    Case "LeistungenId"
                                        If IsNumeric(Zeilen(i)) Then
                                            LeistungenId = CInt(Zeilen(i))
                                        Else
                                            LeistungenId = 0
                                        End If

                                    Case "LeistungenFlag"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            LeistungenFlag = Zeilen(i)
                                        Else
                                            LeistungenFlag = ""
                                        End If

                                    Case "LeistungenFaktor"
                                        If IsNumeric(Zeilen(i)) Then
                                            LeistungenFaktor = CDbl(Zeilen(i))
                                        Else
                                            LeistungenFaktor = 0
                                        End If

                                    Case "Jahr"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            Jahr = Zeilen(i)
                                        Else
                                            Jahr = ""
                                        End If

                                    Case "Anzahl"
                                        If IsNumeric(Zeilen(i)) Then
                                            Anzahl = CDbl(Zeilen(i))
                                        Else
                                            Anzahl = 0
                                        End If

                                    Case "AnzahlFW"
                                        If IsNumeric(Zeilen(i)) Then
                                            AnzahlFW = CDbl(Zeilen(i))
                                        Else
                                            AnzahlFW = 0
                                        End If

                                    Case "WaehrungId"
                                        If IsNumeric(Zeilen(i)) Then
                                            WaehrungId = CInt(Zeilen(i))
                                        Else
                                            WaehrungId = 0
                                        End If

                                    Case "WaehrungFaktor"
                                        If IsNumeric(Zeilen(i)) Then
                                            WaehrungFaktor = CDbl(Zeilen(i))
                                        Else
                                            WaehrungFaktor = 0
                                        End If

                                    Case "Kommentar"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            Kommentar2 = Zeilen(i)
                                        Else
                                            Kommentar2 = ""
                                        End If

                                    Case "ZeitIn"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            ZeitIn = Zeilen(i)
                                        Else
                                            ZeitIn = ""
                                        End If

                                    Case "ZeitOut"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            ZeitOut = Zeilen(i)
                                        Else
                                            ZeitOut = ""
                                        End If

                                    Case "FixSpesen"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            FixSpesen = Zeilen(i)
                                        Else
                                            FixSpesen = ""
                                        End If

                                    Case "FakturenArt"
                                        If Not (IsNothing(Zeilen(i))) Then
                                            FakturenArt = Zeilen(i)
                                        Else
                                            FakturenArt = ""
                                        End If
                                End Select

                            Next i

                            ' A report number that is empty, blank or "0" rejects the row. This is
                            ' the only check that does not depend on the flag, and it always runs
                            ' first.
                            If Not (IsNothing(RapporteNummerAlt)) Then
                                If RapporteNummerAlt.Trim.Length = 0 Or _
                                    RapporteNummerAlt = "0" Then
                                    MsgBox("Rapport-Nr " + RapporteNummerAlt + " nicht zugelassen!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                    MitarbeiterOK = False
                                End If
                            Else
                                MitarbeiterOK = False
                            End If

                            ' Because VB's And does not short-circuit, MitarbeiterLesen and the
                            ' lookups below run for every row. Only the first failing check shows
                            ' its message, since each message requires the flag to be still set.
                            MitarbeiterKz = MitarbeiterLesen(MitarbeiterId)
                            If MitarbeiterOK And MitarbeiterKz Is "" Then
                                MsgBox("Mitarbeiter konnte nicht gelesen werden!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                MitarbeiterOK = False
                            End If

                            ' Rows dated before gSIEMISperrenBis are refused.
                            If MitarbeiterOK And RapporteDatum < gSIEMISperrenBis Then
                                MsgBox("Rapportdatum nicht zugelassen!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                MitarbeiterOK = False
                            End If

                            ' The project, service code and currency lookups each reject the row
                            ' when the ID read from the file, or 0 for a non-numeric field, finds
                            ' nothing.
                            If MitarbeiterOK And ProjekteCodeLesenVonId(ProjekteId) Is "" Then
                                MsgBox("Projekt konnte nicht gelesen werden!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                MitarbeiterOK = False
                            End If

                            If MitarbeiterOK And LeistungenCodeLesen(LeistungenId) = Nothing Then
                                MsgBox("Leistungscode konnte nicht gelesen werden!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                MitarbeiterOK = False
                            End If

                            If MitarbeiterOK And WaehrungLesen(WaehrungId) Is "" Then
                                MsgBox("Waehrung konnte nicht gelesen werden!" + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                MitarbeiterOK = False
                            End If

                            'lange Kommentare (mehr als 254 Zeichen unbedingt verarbeiten.)
                            If MitarbeiterOK And Kommentar2.Trim.Length > 0 Then
                                ' Long comments use "##" as a line-break marker, and single "#"
                                ' characters are dropped. For "a##b", position 2 adds CrLf,
                                ' position 3 sees "#b" and skips the "#", and the result is "a",
                                ' CrLf, "b". For "###", positions 1 and 2 each match "##", giving
                                ' two line breaks.
                                Kommentar = ""
                                ' Every position is inspected, so the second "#" of a pair is
                                ' tested again at the next position. It is then dropped because it
                                ' is a single "#" unless a third "#" follows.
                                For CommentPos = 1 To Kommentar2.Length
                                    If Mid(Kommentar2, CommentPos, 2) = "##" Then
                                        'Mark Chr(13) & Chr(10)
                                        Kommentar = Kommentar & vbCrLf
                                    ElseIf Mid(Kommentar2, CommentPos, 1) <> "#" Then
                                        Kommentar = Kommentar & Mid(Kommentar2, CommentPos, 1)
                                    End If
                                Next CommentPos
                            Else
                                ' Rejected rows and comments that are only blanks both end up with
                                ' an empty Kommentar.
                                Kommentar = ""
                            End If

                            If MitarbeiterOK Then
                                ' A new group starts whenever the report number or the employee
                                ' differs from the last confirmed group. Consecutive rows of the
                                ' same report are therefore asked about once, while a report that
                                ' reappears after another one is asked about again.
                                If (RapporteNummerAlt <> RapporteNummerNeu) Or _
                                    (MitarbeiterKz <> MitarbeiterKzAlt) Then
                                    If MsgBox("Rapporte aus Rapport-Nr. " + RapporteNummerAlt + " von " + MitarbeiterKz + " einlesen?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.No Then
                                        ' Answering No stops the whole import, not just this
                                        ' group. Rows inserted earlier stay, and the total message
                                        ' still appears.
                                        Exit Do
                                    End If
                                    ' Remembered only after the user confirms, so the next row of
                                    ' the same report and employee is inserted without asking.
                                    RapporteNummerNeu = RapporteNummerAlt
                                    MitarbeiterKzAlt = MitarbeiterKz
                                End If

                                ' Each accepted row opens its own connection, which is closed
                                ' again after the commit or after an error.
                                MyConnection = New SqlConnection()
                                SaveCmd = New SqlCommand

                                MyConnection.ConnectionString = myConnectionString
                                MyConnection.Open()

                                ' The counter is converted to text and appended to every parameter
                                ' name, so the first row uses names such as @RapporteNummer0, the
                                ' second @RapporteNummer1, and so on.
                                SessionID = neuerDatensatz

                                ' Column list of the insert. Its order must match the Values list
                                ' below one to one.
                                SavetSQLstring = "Insert Into mRapporte (" & _
                                      "RapporteNummer," & _
                                      "MitarbeiterId," & _
                                      "RapporteDatum," & _
                                      "ProjekteId," & _
                                      "AnsatzNummer," & _
                                      "AnsatzBetrag," & _
                                      "LeistungenId," & _
                                      "LeistungenFlag," & _
                                      "LeistungenFaktor," & _
                                      "Jahr," & _
                                      "Anzahl," & _
                                      "AnzahlFW," & _
                                      "WaehrungId," & _
                                      "WaehrungFaktor," & _
                                      "Kommentar," & _
                                      "ZeitIn," & _
                                      "ZeitOut," & _
                                      "FixSpesen," & _
                                      "FakturenArt," & _
                                      "SternFak," & _
                                      "SessionId," & _
                                      "Completed," & _
                                      "UpdatedBy," & _
                                      "UpdatedDate" & _
                                      ")"

                                ' Each placeholder carries the same SessionID suffix that is used
                                ' when the parameters are added below.
                                SavetSQLstring += " Values (" & _
                                      "@RapporteNummer" & SessionID & "," & _
                                      "@MitarbeiterId" & SessionID & "," & _
                                      "@RapporteDatum" & SessionID & "," & _
                                      "@ProjekteId" & SessionID & "," & _
                                      "@AnsatzNummer" & SessionID & "," & _
                                      "@AnsatzBetrag" & SessionID & "," & _
                                      "@LeistungenId" & SessionID & "," & _
                                      "@LeistungenFlag" & SessionID & "," & _
                                      "@LeistungenFaktor" & SessionID & "," & _
                                      "@Jahr" & SessionID & "," & _
                                      "@Anzahl" & SessionID & "," & _
                                      "@AnzahlFW" & SessionID & "," & _
                                      "@WaehrungId" & SessionID & "," & _
                                      "@WaehrungFaktor" & SessionID & "," & _
                                      "@Kommentar" & SessionID & "," & _
                                      "@ZeitIn" & SessionID & "," & _
                                      "@ZeitOut" & SessionID & "," & _
                                      "@FixSpesen" & SessionID & "," & _
                                      "@FakturenArt" & SessionID & "," & _
                                      "@SternFak" & SessionID & "," & _
                                      "@SessionId" & SessionID & "," & _
                                      "@Completed" & SessionID & "," & _
                                      "@UpdatedBy" & SessionID & "," & _
                                      "@UpdatedDate" & SessionID & _
                                      ") "

                                Try
                                    Dim Trans As SqlTransaction
                                    ' A transaction covers the single insert, so a row is either
                                    ' stored completely or not at all.
                                    Trans = MyConnection.BeginTransaction(IsolationLevel.ReadCommitted, "SampleTransaction")

                                    SaveCmd.Connection = MyConnection
                                    SaveCmd.Transaction = Trans

                                    SaveCmd.CommandText = SavetSQLstring

                                    ' The VarChar sizes limit what is sent: 6 characters for
                                    ' RapporteNummer and Jahr, 8 for the times, 1 for the flag
                                    ' fields, and 3000 for the comment.
                                    SaveCmd.Parameters.Add("@RapporteNummer" & SessionID, SqlDbType.VarChar, 6, "RapporteNummer").Value = RapporteNummerAlt
                                    SaveCmd.Parameters.Add("@MitarbeiterId" & SessionID, SqlDbType.Int, 4, "MitarbeiterId").Value = MitarbeiterId
                                    SaveCmd.Parameters.Add("@RapporteDatum" & SessionID, SqlDbType.DateTime, 8, "RapporteDatum").Value = RapporteDatum
                                    SaveCmd.Parameters.Add("@ProjekteId" & SessionID, SqlDbType.Int, 4, "ProjekteId").Value = ProjekteId
                                    SaveCmd.Parameters.Add("@AnsatzNummer" & SessionID, SqlDbType.Int, 4, "AnsatzNummer").Value = AnsatzNummer
                                    SaveCmd.Parameters.Add("@AnsatzBetrag" & SessionID, SqlDbType.Float, 6, "AnsatzBetrag").Value = AnsatzBetrag
                                    SaveCmd.Parameters.Add("@LeistungenId" & SessionID, SqlDbType.Int, 4, "LeistungenId").Value = LeistungenId
                                    SaveCmd.Parameters.Add("@LeistungenFlag" & SessionID, SqlDbType.VarChar, 1, "LeistungenFlag").Value = LeistungenFlag
                                    SaveCmd.Parameters.Add("@LeistungenFaktor" & SessionID, SqlDbType.Float, 6, "LeistungenFaktor").Value = LeistungenFaktor
                                    SaveCmd.Parameters.Add("@Jahr" & SessionID, SqlDbType.VarChar, 6, "Jahr").Value = Jahr
                                    SaveCmd.Parameters.Add("@Anzahl" & SessionID, SqlDbType.Float, 6, "Anzahl").Value = Anzahl
                                    SaveCmd.Parameters.Add("@AnzahlFW" & SessionID, SqlDbType.Float, 6, "AnzahlFW").Value = AnzahlFW
                                    SaveCmd.Parameters.Add("@WaehrungId" & SessionID, SqlDbType.Int, 4, "WaehrungId").Value = WaehrungId
                                    SaveCmd.Parameters.Add("@WaehrungFaktor" & SessionID, SqlDbType.Float, 6, "WaehrungFaktor").Value = WaehrungFaktor
                                    SaveCmd.Parameters.Add("@Kommentar" & SessionID, SqlDbType.VarChar, 3000, "Kommentar").Value = Kommentar   'max 3000 Zeichen
                                    SaveCmd.Parameters.Add("@ZeitIn" & SessionID, SqlDbType.VarChar, 8, "ZeitIn").Value = ZeitIn
                                    SaveCmd.Parameters.Add("@ZeitOut" & SessionID, SqlDbType.VarChar, 8, "ZeitOut").Value = ZeitOut
                                    SaveCmd.Parameters.Add("@FixSpesen" & SessionID, SqlDbType.VarChar, 1, "FixSpesen").Value = FixSpesen
                                    SaveCmd.Parameters.Add("@FakturenArt" & SessionID, SqlDbType.VarChar, 1, "FakturenArt").Value = FakturenArt
                                    ' Fixed values for every imported row: SternFak 0, an empty
                                    ' SessionId, Completed 1, and the current user as UpdatedBy.
                                    SaveCmd.Parameters.Add("@SternFak" & SessionID, SqlDbType.Bit, 1, "SternFak").Value = 0
                                    SaveCmd.Parameters.Add("@SessionId" & SessionID, SqlDbType.VarChar, 100, "SessionId").Value = ""
                                    SaveCmd.Parameters.Add("@Completed" & SessionID, SqlDbType.Bit, 1, "Completed").Value = 1
                                    SaveCmd.Parameters.Add("@Updatedby" & SessionID, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                    ' The same timestamp captured at the start is written into
                                    ' every row of this import.
                                    SaveCmd.Parameters.Add("@UpdatedDate" & SessionID, SqlDbType.DateTime, 8, "UpdatedDate").Value = UpdatedDate

                                    SaveCmd.ExecuteNonQuery()
                                    Trans.Commit()
                                    SaveCmd.Dispose()

                                    ' Incremented only after a successful commit, so the total
                                    ' counts stored rows and the next row gets a fresh parameter
                                    ' suffix.
                                    neuerDatensatz += 1
                                    MyConnection.Close()

                                Catch ex As Exception When TypeOf ex Is DataException OrElse TypeOf ex Is SqlException
                                    ' Leistung konnte nicht gespeichert werden
                                    SaveCmd.Dispose()
                                    MyConnection.Close()
                                    MsgBox("Fehler beim Speichern der neuen Leistung: " + ex.Message + Chr(13) + line, MsgBoxStyle.Critical, "SIEMI")
                                    ' A failed insert ends the import. The message shows the
                                    ' offending line, and earlier rows remain stored.
                                    Exit Do
                                End Try

                            End If

                        End If

                    End If

                End If

            Loop Until line Is Nothing
        End If
        ' Reached after the end of the file, after the user declines a group, or after a database
        ' error. In each case it reports the number of rows inserted before the reader is closed.
        MsgBox("Total " & neuerDatensatz & " Rapporte eingelesen!", MsgBoxStyle.Information, "SIEMI 8.0")
        MyFile.Close()

    End Sub

End Class
