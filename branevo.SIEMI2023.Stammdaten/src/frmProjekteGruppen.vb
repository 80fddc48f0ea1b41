' Edits one project group record: a two-digit position from 01 to 40 plus one uppercase letter,
' stored together as the three-character Code in mProjekteGruppen for the current firm. The caller
' sets strCode and calls DatenLesen to load an existing group, or leaves the id at zero to create
' one, then shows the form as a dialog. Saving first runs DatenUeberpruefung and rejects a code
' already used in the firm. When an existing code changes, every mProjekte row of the firm is
' scanned and its ProjekteGruppen string is rewritten through ProjekteGruppenUpdate before the
' group row itself is updated.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmProjekteGruppen
    ''' <summary>
    ''' Code of the group to load, set by the caller before DatenLesen; after a successful insert it
    ''' holds the new code so the caller can read it once the dialog closes.
    ''' </summary>
    Public strCode As String
    ''' <summary>
    ''' Primary key of the loaded group; zero (no row found or never loaded) makes the save button
    ''' insert a new record instead of updating.
    ''' </summary>
    Private intProjekteGruppenId As Integer
    ''' <summary>
    ''' Code as loaded, kept so the save can detect a change of position or letter and find the old
    ''' letter in each project's group string.
    ''' </summary>
    Private strAltCode As String

    ''' <summary>
    ''' Sets the form and the disabled position box to the shared background colour, whose four
    ''' array entries feed Color.FromArgb as alpha, red, green and blue.
    ''' </summary>
    Private Sub FrmProjekteGruppen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        TxtStelle.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        Me.Text = gProjektBezeichnungEW & "gruppe bearbeiten"
    End Sub
    ''' <summary>
    ''' Only the three text boxes are cleared; the loaded id and the remembered old code keep their
    ''' values.
    ''' </summary>
    Public Sub DatenLoeschen()
        TxtStelle.Text = ""
        TxtCode.Text = ""
        TxtBeschreibung.Text = ""
    End Sub
    ''' <summary>
    ''' Loads the group whose code equals strCode for the current firm and splits that code into
    ''' position and letter for the two text boxes.
    ''' </summary>
    Public Sub DatenLesen()
        Dim sqlDataReader1 As SqlDataReader
        Dim sqlCommand1 As SqlCommand
        Dim sqlConnection1 As SqlConnection
        Dim strSelect1 As String

        ' Captured before the query so it holds the requested code even if no row matches and the
        ' fields stay empty.
        strAltCode = strCode

        strSelect1 = "Select ProjekteGruppenId, Code, Beschreibung " &
                     "From mProjekteGruppen " &
                     "Where "

        ' The firm id is concatenated into the SQL, while the code goes in as a parameter.
        strSelect1 = strSelect1 & " FirmaID = " & gFirma
        strSelect1 = strSelect1 & " AND Code = @Code"

        sqlDataReader1 = Nothing
        sqlCommand1 = New SqlCommand
        sqlConnection1 = New SqlConnection
        Dim sqlDataAdapter1 As New SqlDataAdapter

        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        sqlCommand1.Connection = sqlConnection1
        sqlCommand1.CommandText = strSelect1
        ' A Nothing code is sent as an empty string, which leaves the lookup with no match.
        sqlCommand1.Parameters.AddWithValue("@Code", If(strCode, ""))
        sqlDataReader1 = sqlCommand1.ExecuteReader()

        Try
            ' If several rows matched, the last one read fills the fields; with no row, the id and
            ' text boxes keep their previous values.
            Do While sqlDataReader1.Read
                If sqlDataReader1.IsDBNull(0) Then
                    intProjekteGruppenId = 0
                Else
                    intProjekteGruppenId = sqlDataReader1.GetInt32(0)
                End If

                If sqlDataReader1.IsDBNull(1) Then
                    TxtStelle.Text = ""
                    TxtCode.Text = ""
                Else
                    ' The stored code is split by character position, e.g. "07B" gives position
                    ' "07" and letter "B".
                    TxtStelle.Text = Strings.Left(sqlDataReader1.GetString(1), 2)
                    TxtCode.Text = Mid(sqlDataReader1.GetString(1), 3, 1)
                End If

                If sqlDataReader1.IsDBNull(2) Then
                    TxtBeschreibung.Text = ""
                Else
                    TxtBeschreibung.Text = sqlDataReader1.GetString(2)
                End If
            Loop

            sqlDataReader1.Close()
            sqlConnection1.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub BtnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSpeichern.Click
        ' The current time is kept as a string and later sent inside quotes in the update or as a
        ' SmallDateTime parameter in the insert.
        Dim dtDatum As String = Date.Now
        Dim sqlConnection1 As SqlConnection
        Dim sqlCommand1 As SqlCommand
        Dim sqlCommand2 As SqlCommand
        Dim strSelect1 As String
        Dim strUpdate1 As String
        Dim sqlDataAdapter1 As SqlDataAdapter
        Dim sqlDataReaderAdresse As SqlDataReader
        Dim intPGI As Integer
        Dim intStelle As Integer = 0
        Dim intAltStelle As Integer = 0
        Dim strKopfU As String = ""
        Dim strFussU As String = ""
        Dim strKopfN As String = ""
        Dim strFussN As String = ""
        Dim strAdrCode As String = ""

        Dim strNeuerCode As String = ""

        ' The confirmation text is built up front but shown only when an existing group changes
        ' its code.
        Dim strMsg As String = "Wollen Sie wirklich die " & gProjektBezeichnungEW & "gruppe bei allen " & gProjektBezeichnungMZ & "n anpassen,"
        strMsg = strMsg & vbCr & "welche aktuell die alte " & gProjektBezeichnungEW & "gruppe zugewiesen haben?"
        strMsg = strMsg & vbCr
        strMsg = strMsg & vbCr & "Der Vorgang kann nicht rückgängig gemacht werden!"
        strMsg = strMsg & vbCr
        strMsg = strMsg & vbCr & "Falls für " & gProjektBezeichnungMZ & " bereits eine andere " & gProjektBezeichnungEW & "gruppe mit der gleichen STELLE (Zahl) zugeordnet ist,"
        strMsg = strMsg & vbCr & "wird diese " & gProjektBezeichnungEW & "gruppen-Zuordnung gelöscht und durch die angepasste " & gProjektBezeichnungEW & "gruppe ersetzt!"

        ' Validation also pads a one-digit position with a leading zero, so the codes compared and
        ' saved below have three characters.
        If DatenUeberpruefung() Then
            ' A loaded id means the existing group is changed; zero leads to the insert branch
            ' further down.
            If intProjekteGruppenId > 0 Then
                'Update eines vorhandenen Datensatzes!

                ' 1. Überprüfung, ob Code in dieser Firma schon vergeben wurde

                strSelect1 = "SELECT ProjekteGruppenId, Code "
                strSelect1 = strSelect1 & "from mProjekteGruppen "
                strSelect1 = strSelect1 & "where Code = @Code"
                ' The group's own row is excluded so saving an unchanged code does not count as a
                ' duplicate.
                strSelect1 = strSelect1 & " and ProjekteGruppenId <> " & intProjekteGruppenId
                strSelect1 = strSelect1 & " and FirmaId = " & gFirma
                sqlConnection1 = New SqlConnection
                sqlCommand1 = New SqlCommand
                sqlCommand2 = New SqlCommand

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                sqlCommand2.Connection = sqlConnection1
                sqlCommand2.CommandText = strSelect1
                sqlCommand2.Parameters.AddWithValue("@Code", TxtStelle.Text.Trim & TxtCode.Text.Trim.ToUpper)
                ' ExecuteScalar returns the first column of the first match, the id of another
                ' group with the same code; a value greater than zero stops the save.
                If sqlCommand2.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Code bereits vorhanden!", MsgBoxStyle.Exclamation)
                    sqlConnection1.Close()
                    Exit Sub
                End If
                ' The question comes only when position or letter changed. Answering No skips both
                ' the project rewrite and the group update, yet the dialog still closes with OK.
                If strAltCode.Trim = TxtStelle.Text.Trim & TxtCode.Text.ToUpper.Trim OrElse MsgBox(strMsg, MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.Yes Then
                    ' Projects are rewritten only when the code really changed; a description-only
                    ' edit goes straight to the group update.
                    If strAltCode.Trim <> TxtStelle.Text.Trim & TxtCode.Text.ToUpper.Trim Then
                        ' 2. Als nächstes: Wenn der Code für mProjekteGruppen geändert wurde, muss der GanznummernSatz in mProjekte
                        '    entsprechend umbenannt werden! Die Projekteliste muss dazu nach der aktuellen Projektgruppenliste sortiert
                        '    sein!
                        Cursor.Current = Cursors.AppStarting
                        sqlDataAdapter1 = New SqlDataAdapter

                        ' Positions as integers: new "12" gives 12 and old code "05A" gives 5;
                        ' these are 1-based character indexes into each project's group string.
                        intStelle = CInt(TxtStelle.Text.Trim)
                        intAltStelle = CInt(Strings.Left(strAltCode, 2))

                        'Jetzt wird das jeweils angepasste Feld von 40 Feldern erzeugt:
                        strSelect1 = "Select ProjekteId, ProjekteGruppen "
                        strSelect1 = strSelect1 & "from mProjekte "
                        ' All projects of the firm are read; ProjekteGruppen holds one character
                        ' per position, so the letter at position n says which group of that
                        ' position the project belongs to.
                        strSelect1 = strSelect1 & "where FirmaId = " & gFirma

                        sqlCommand1.Connection = sqlConnection1
                        sqlCommand1.CommandText = strSelect1
                        ' The reader keeps this connection busy, so each project write is done by
                        ' ProjekteGruppenUpdate on a connection of its own.
                        sqlDataReaderAdresse = sqlCommand1.ExecuteReader()

                        Try
                            Do While sqlDataReaderAdresse.Read

                                If sqlDataReaderAdresse.IsDBNull(0) Then
                                    intPGI = 0
                                Else
                                    intPGI = sqlDataReaderAdresse.GetInt32(0)
                                End If
                                If sqlDataReaderAdresse.IsDBNull(1) Then
                                    ' A project without a group string is treated as the value
                                    ' LeereProjektgruppe returns and is then checked like any
                                    ' other.
                                    strAdrCode = LeereProjektgruppe()
                                Else
                                    strAdrCode = sqlDataReaderAdresse.GetString(1)
                                End If

                                ' Only projects carrying the old letter at the old position are
                                ' touched, e.g. old code "05A" matches a string whose fifth
                                ' character is "A".
                                If Mid(strAdrCode, intAltStelle, 1) <> Strings.Right(strAltCode.Trim, 1) Then
                                    ' in diesem Projekt ist der GanznummernSatz an dieser Position jetzt NICHT positioniert. Also kann man entspannt zur nächsten Ganzen Nummer übergehen...
                                Else
                                    ' Jetzt also pro Projekt die neue Ganzennummer eintragen:
                                    ' ###########################################################
                                    If intStelle = intAltStelle Then
                                        ' 1. Fall: Die Stelle, an der der Buchstabencode ersetzt wurde, ist die gleiche.
                                        ' Dann wird geprüft, ob an dieser Satzposition überhaubt eine Eintragung laut bisherigem Code vorgenommen wurde:
                                        If intAltStelle = 1 Then
                                            'Vorkopf gibt es nicht, also keine Aufteilung:
                                            strKopfU = ""
                                        Else
                                            ' Same position, new letter: head before the position,
                                            ' new letter, tail after it, e.g. position 5 on a
                                            ' 40-character string gives 4 + 1 + 35 characters.
                                            strKopfU = Strings.Left(strAdrCode, intAltStelle - 1)
                                        End If
                                        strFussN = TxtCode.Text.ToUpper.Trim
                                        If intAltStelle = 60 Then
                                            strFussU = ""
                                        Else
                                            strFussU = Strings.Right(strAdrCode, 40 - intAltStelle)
                                        End If
                                        ' Only the single character at the position changes; the
                                        ' string length stays the same.
                                        strNeuerCode = strKopfU & strFussN & strFussU

                                    Else
                                        ' 2. Fall: Die Position der Ganzennummer hat sich verändert.
                                        If intAltStelle = 1 Then
                                            ' 2.a) Der Vorkopf kann noch NICHT eingetragen sein (Die Ganze Nr. befand sich vorher an der Position 1)
                                            ' Dann wird geprüft, ob sie im Bestandssatz enthalten ist. Falls ja, wird Sie mit dem Punkt ersetzt
                                            strFussU = Strings.Right(strAdrCode, 40 - intAltStelle)
                                            ' Old position 1: the first character is replaced by a
                                            ' dot and the remaining 39 characters are kept.
                                            strKopfN = "."
                                            strNeuerCode = strKopfN & strFussU
                                        ElseIf intAltStelle = 40 Then
                                            ' 2.b) Der Nachkopf kann noch NICHT eingetragen sein (Die Ganze Nr. befand sich vorher an der Position 40).
                                            ' Dann wird geprüft, ob sie im Bestandssatz enthalten ist. Falls ja, wird Sie mit dem Punkt ersetzt
                                            strKopfU = Strings.Left(strAdrCode, intAltStelle - 1)
                                            strFussN = "."
                                            ' Old position 40: the first 39 characters are kept
                                            ' and the last one becomes a dot.
                                            strNeuerCode = strKopfU & strFussN
                                        Else
                                            ' 2.c) Die Ganze Nr. kann weder vorher am Anfang noch am Ende gestanden haben, also ist SIE irgendwo im Bestand mittendrin enthalten.
                                            ' Dann wird die Ganze Nr. genau entlang der Bruchstelle von Kopf und Fuß gesucht (siehe oben). Falls dort enthalten, wird Sie durch den Punkt ersetzt
                                            strKopfU = Strings.Left(strAdrCode, intAltStelle - 1)
                                            ' Old position in the middle is replaced by a dot,
                                            ' e.g. old 5: 4 head characters, ".", 35 tail
                                            ' characters; afterwards the new letter is placed at
                                            ' the new position the same way, e.g. new 2: 1 head
                                            ' character, the letter, 38 tail characters.
                                            strFussU = "."
                                            strFussN = Strings.Right(strAdrCode, 40 - intAltStelle)
                                            strNeuerCode = strKopfU & strFussU & strFussN
                                        End If

                                        ' Jetzt wird der neue Code an der neuen Stelle eingesetzt:
                                        If intStelle = 1 Then
                                            ' 1. Fall: Neuer Code soll am Anfang des Bestandes platziert werden
                                            'Alles nach Stelle 1 wird übernommen:
                                            strFussU = Strings.Right(strNeuerCode, 40 - intStelle)
                                            'Dann kommt der neue Code:
                                            strKopfU = TxtCode.Text.ToUpper.Trim
                                            ' New position 1: the new letter goes in front of the
                                            ' last 39 characters of the already-dotted string.
                                            strNeuerCode = strKopfU & strFussU
                                        ElseIf intStelle = 40 Then
                                            ' 2. Fall: Neuer Code soll am Ende des Bestandes platziert werden:
                                            'Anfang vor der aktuellen Stelle wird übernommen
                                            strKopfU = Strings.Left(strNeuerCode, intStelle - 1)
                                            'Am Ende kommt nur der neue Code:
                                            strFussU = TxtCode.Text.ToUpper.Trim
                                            ' New position 40: the first 39 characters of the
                                            ' dotted string are kept and the letter is appended.
                                            strNeuerCode = strKopfU & strFussU
                                        Else
                                            ' 3. Fall: Neuer Code soll irgendwo zwischendrin platziert werden
                                            ' Es wird die Stelle abgegrenzt und der Inhalt dazwischen durch den neuen Code ersetzt:
                                            strKopfU = Strings.Left(strNeuerCode, intStelle - 1)
                                            'Jetzt wird der neue Code eingetragen:
                                            strFussU = TxtCode.Text.ToUpper.Trim
                                            'Jetzt fehlt der Rest des Bestandes nach der gesetzten Stelle:
                                            strFussN = Strings.Right(strNeuerCode, 40 - intStelle)
                                            'Jetzt wird alles zusammengekittet...
                                            strNeuerCode = strKopfU & strFussU & strFussN
                                        End If
                                    End If
                                    ' Writes the rebuilt string for this one project; failures
                                    ' there show a message but the loop goes on with the next
                                    ' project.
                                    ProjekteGruppenUpdate(intPGI, strNeuerCode)
                                    ' #############################################################
                                End If
                            Loop
                            ' An error while reading or rebuilding shows a message and ends the
                            ' scan; the group update below still runs.
                            sqlDataReaderAdresse.Close()

                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If
                    ' Update der aktuellen Projektgruppe in mProjekteGruppen
                    sqlConnection1.Close()
                    ' The reader's connection is closed first and then reopened for the group
                    ' update, reusing the same command object.
                    strUpdate1 = "UPDATE mProjekteGruppen " &
                                  "Set FirmaId = " & gFirma & ","
                    strUpdate1 = strUpdate1 &
                                  " Code = @Code,"
                    If TxtStelle.Text.Trim.Length = 1 Then
                        ' A one-character position is padded so the stored code keeps its
                        ' two-digit position plus letter form.
                        sqlCommand1.Parameters.AddWithValue("@Code", "0" & TxtStelle.Text.Trim & TxtCode.Text.ToUpper.Trim)
                    Else
                        sqlCommand1.Parameters.AddWithValue("@Code", TxtStelle.Text.Trim & TxtCode.Text.ToUpper.Trim)
                    End If
                    strUpdate1 = strUpdate1 &
                                  " Beschreibung = @Beschreibung,"
                    sqlCommand1.Parameters.AddWithValue("@Beschreibung", TxtBeschreibung.Text.Trim)
                    strUpdate1 = strUpdate1 &
                                  " UpdatedBy = " & "'" & gUserId & "',"
                    strUpdate1 = strUpdate1 &
                                  " UpdatedDate = " & "'" & dtDatum & "'"
                    strUpdate1 = strUpdate1 &
                                  " WHERE ProjekteGruppenId = " & intProjekteGruppenId

                    sqlConnection1.ConnectionString = myConnectionString
                    sqlConnection1.Open()
                    Try
                        sqlCommand1.Connection = sqlConnection1
                        sqlCommand1.CommandText = strUpdate1
                        ' If this update fails, a message is shown and the sub exits, so the
                        ' dialog stays open.
                        sqlCommand1.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        sqlConnection1.Close()
                        Exit Sub
                    End Try
                End If

                ' Reached when the update ran or was declined; a failed update stays in the dialog.
                sqlConnection1.Close()
                ' Closing with OK tells the caller to refresh; in this branch strCode is left at
                ' its old value.
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                'Neuen Datensatz speichern!
                strSelect1 = "SELECT ProjekteGruppenId, Code "
                strSelect1 = strSelect1 & "from mProjekteGruppen "
                strSelect1 = strSelect1 & "where Code = @Code"
                strSelect1 = strSelect1 & " and FirmaId = " & gFirma
                sqlConnection1 = New SqlConnection
                sqlCommand1 = New SqlCommand
                sqlCommand2 = New SqlCommand

                sqlConnection1.ConnectionString = myConnectionString
                sqlConnection1.Open()

                sqlCommand2.Connection = sqlConnection1
                sqlCommand2.CommandText = strSelect1
                sqlCommand2.Parameters.AddWithValue("@Code", TxtStelle.Text.Trim & TxtCode.Text.Trim.ToUpper)
                ' A returned id means the code is already used in this firm, so nothing is
                ' inserted.
                If sqlCommand2.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Code bereits vorhanden!", MsgBoxStyle.Exclamation)
                    sqlConnection1.Close()
                    Exit Sub
                End If

                strUpdate1 = "INSERT INTO mProjekteGruppen (FirmaId, Code, Beschreibung, "
                strUpdate1 = strUpdate1 & " UpdatedBy, UpdatedDate) "
                strUpdate1 = strUpdate1 & " VALUES (@FirmaID, @Code, @Beschreibung, @UpdatedBy, @UpdatedDate)"

                ' Unlike the update, all values go in as typed parameters; Code is limited to
                ' three characters and Beschreibung to 50.
                sqlCommand1.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma

                If TxtStelle.Text.Trim.Length = 1 Then
                    ' The letter and the description pass through FncText before saving; the
                    ' duplicate check above used the raw letter.
                    sqlCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = "0" & TxtStelle.Text.Trim & FncText(TxtCode.Text.Trim.ToUpper)
                Else
                    sqlCommand1.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = TxtStelle.Text.Trim & FncText(TxtCode.Text.Trim.ToUpper)
                End If

                sqlCommand1.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 50, "Beschreibung").Value = FncText(TxtBeschreibung.Text.Trim)
                sqlCommand1.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                ' The string timestamp is converted to SmallDateTime when the parameter is sent.
                sqlCommand1.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = dtDatum

                Try
                    sqlCommand1.Connection = sqlConnection1
                    sqlCommand1.CommandText = strUpdate1
                    sqlCommand1.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    Exit Sub
                End Try

                sqlConnection1.Close()

                ' Lets the caller read the new code after the dialog closes.
                strCode = TxtStelle.Text.Trim & TxtCode.Text.Trim.ToUpper
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes one project's rebuilt group string plus user and time, on its own connection so it
    ''' can run while the caller's reader is open.
    ''' </summary>
    Private Sub ProjekteGruppenUpdate(ByVal intProjekteId As Integer, ByVal strAdrCode As String)
        Dim sqlConnection1 As SqlConnection
        Dim sqlCommand1 As SqlCommand
        Dim sqlCommand2 As SqlCommand
        Dim strUpdate As String
        Dim dtDatum As String = Date.Now

        sqlConnection1 = New SqlConnection
        sqlCommand1 = New SqlCommand
        sqlCommand2 = New SqlCommand
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()
        strUpdate = "UPDATE mProjekte " &
                            "Set ProjekteGruppen = @ProjekteGruppen,"
        strUpdate = strUpdate &
                        " UpdatedBy = " & gUserId & ","
        strUpdate = strUpdate &
                        " UpdatedDate = " & "'" & dtDatum & "'"
        strUpdate = strUpdate &
                        " Where ProjekteId = " & intProjekteId & " AND FirmaId = " & gFirma

        Try
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = strUpdate
            ' A Nothing string is written as an empty string.
            sqlCommand1.Parameters.AddWithValue("@ProjekteGruppen", If(strAdrCode, ""))
            sqlCommand1.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        ' The connection is closed whether or not the update failed.
        sqlConnection1.Close()
    End Sub
    ''' <summary>
    ''' Returns True only for a numeric position from 1 to 40 and a non-empty letter; on failure it
    ''' shows a message and puts the focus back on the position box.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim blnReturn As Boolean = True

        ' An empty position is not numeric and is rejected here, so the empty test below mainly
        ' catches a missing letter.
        If IsNumeric(TxtStelle.Text.Trim) Then
            If TxtStelle.Text.Length = 1 Then
                ' A single digit is padded, e.g. "7" becomes "07", which keeps the two-character
                ' position of the code.
                TxtStelle.Text = 0 & TxtStelle.Text
            End If
            If TxtStelle.Text.Trim.Length = 0 Or TxtCode.Text.Trim.Length = 0 Then
                MsgBox("Bitte Stelle und Code erfassen!", MsgBoxStyle.Critical)
                blnReturn = False
            ElseIf CInt(TxtStelle.Text.Trim) < 1 Then
                MsgBox("Stelle muss zwischen 1 und 40 liegen!", MsgBoxStyle.Critical)
                blnReturn = False
            ElseIf CInt(TxtStelle.Text) >= 41 Then
                MsgBox("Stelle muss zwischen 1 und 40 liegen!", MsgBoxStyle.Critical)
                blnReturn = False
            End If
        Else
            MsgBox("Für Stelle muss eine Zahl zwischen 1 und 40 eingegeben werden!", MsgBoxStyle.Exclamation, "SIEMI")
            blnReturn = False
        End If
        ' The whole position text is selected so the user can type over it right away.
        If blnReturn = False Then
            TxtStelle.SelectAll()
            TxtStelle.Focus()
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' Pads a single typed character with a leading zero, like the Leave handler, but without a
    ''' numeric check.
    ''' </summary>
    Private Sub TxtStelle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If TxtStelle.Text.Length = 1 Then
            TxtStelle.Text = 0 & TxtStelle.Text
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult to Abort closes a modal dialog and tells the caller nothing was saved.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Pads a single numeric digit with a leading zero when the user leaves the box, e.g. "3"
    ''' becomes "03".
    ''' </summary>
    Private Sub TxtStelle_Leave(sender As Object, e As EventArgs) Handles TxtStelle.Leave
        If IsNumeric(TxtStelle.Text.Trim) Then
            If TxtStelle.Text.Length = 1 Then
                TxtStelle.Text = 0 & TxtStelle.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the help topic named after the form, e.g. "FrmProjekteGruppenbearbeiten.htm", in the
    ''' shared help file.
    ''' </summary>
    Private Sub FrmProjekteGruppen_HelpRequested(sender As System.Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim strHelpString As String = ""

        strHelpString = Me.Name & "bearbeiten.htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHelpString)

    End Sub
End Class
