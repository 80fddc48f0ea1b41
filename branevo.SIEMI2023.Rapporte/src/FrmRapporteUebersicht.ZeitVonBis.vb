' Reads and saves up to four from/to time pairs for one employee and one report date in table
' mRapporteZeit, and looks up the newest report row id for a report number and employee.
' ZeitvonBisSpeichern first finds the existing row id for intMitarbeiterId and the date in
' DtpRapDat. It then updates, inserts or deletes that row depending on what the eight time boxes
' hold. ZeitVonBisLesen clears the same eight boxes, fills them from the matching row and then
' calls ZeitVonBisSaldo. The methods share the form fields SqlString, myConnectionString and
' intMitarbeiterId, and each opens and closes its own connection.
Imports Infragistics.Win.Misc
Imports branevo.SIEMI2023.Common


Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Writes the eight time boxes back to mRapporteZeit: an existing row is updated, a missing one
    ''' is inserted, and an existing one is deleted when all boxes count as empty. Failures are
    ''' reported by message box and not raised to the caller.
    ''' </summary>
    Private Sub ZeitvonBisSpeichern()
        '----------------------------------------------------------------
        'Zeit- VonBis- speichern in TabelleRapporte mit RapporteDate
        '----------------------------------------------------------------

        Dim datJetzt As String = CStr(Date.Now)
        ' Text form of the picker value, used only as @Datum for the INSERT; the lookup and the
        ' read pass DtpRapDat.Value itself.
        Dim datRapportierung As String
        Dim cnn As New SqlClient.SqlConnection
        Dim cmdRead As New SqlClient.SqlCommand
        Dim cmdWrite As New SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim i As Integer

        datRapportierung = CStr(DtpRapDat.Value)

        '================================================================
        'Testen, ob der Datensatz TaRapporteZeit existiert, verwenden
        '================================================================

        cnn.ConnectionString = myConnectionString
        cnn.Open()

        SqlString = "SELECT RapporteZeitId from mRapporteZeit where MitarbeiterId = @MitarbeiterId "
        SqlString += " AND Datum = @Datum "

        ' A value of 0 means "no row found" and steers the code below toward insert or do nothing.
        i = 0
        Try


            cmdRead.Connection = cnn
            cmdRead.CommandText = SqlString

            cmdRead.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            ' The lookup matches Datum against the picker value sent as SmallDateTime; the same
            ' key is used when reading in ZeitVonBisLesen.
            cmdRead.Parameters.Add("@Datum", SqlDbType.SmallDateTime, 4, "Datum").Value = DtpRapDat.Value

            rdr = cmdRead.ExecuteReader()

            If rdr.HasRows Then
                While rdr.Read()
                    ' If several rows match, the last one read wins. If the read throws, nothing
                    ' is saved.
                    i = CInt(rdr.GetValue(0))
                End While
            End If

            ' The reader has to be closed before cmdWrite runs on the same connection, since a
            ' SqlConnection allows only one open reader unless multiple active result sets are
            ' enabled.
            cmdRead.Dispose()
            rdr.Close()
        Catch ex As SqlClient.SqlException
            ' On a lookup error the connection is closed and the method returns, so nothing is
            ' written.
            MsgBox("Fehler beim Lesen der Tageseziten: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            cnn.Close()
            cnn.Dispose()
            Exit Sub
        End Try

        ' A box counts as filled only when its trimmed text is longer than one character. A box
        ' holding just ":" has length 1 and counts as empty, so eight such boxes lead to the
        ' delete branch. Or evaluates all eight tests, not short-circuited.
        If (TxtZeit1v.Text.Trim.Length > 1) Or (TxtZeit1b.Text.Trim.Length > 1) Or
           (TxtZeit2v.Text.Trim.Length > 1) Or (TxtZeit2b.Text.Trim.Length > 1) Or
           (TxtZeit3v.Text.Trim.Length > 1) Or (TxtZeit3b.Text.Trim.Length > 1) Or
           (TxtZeit4v.Text.Trim.Length > 1) Or (TxtZeit4b.Text.Trim.Length > 1) Then

            'Update update der Tabelle mRapporteZeit

            Try
                ' i holds the RapporteZeitId from the lookup, so a positive value means the row
                ' already exists.
                If i > 0 Then
                    'Datensatz existiert, aktualisieren
                    SqlString = "UPDATE mRapporteZeit Set "

                    ' A box that is exactly ":" is written as Null. Its parameter is added only
                    ' when the placeholder is used, so the parameter list always matches the SQL
                    ' text.
                    If TxtZeit1v.Text = ":" Then
                        SqlString += " von1 = Null,"
                    Else
                        SqlString += " von1 = @von1,"
                        cmdWrite.Parameters.Add("@von1", SqlDbType.VarChar, 8, "von1").Value = TxtZeit1v.Text
                    End If

                    If TxtZeit1b.Text = ":" Then
                        SqlString += " bis1 = Null,"
                    Else
                        SqlString += " bis1 = @bis1,"
                        cmdWrite.Parameters.Add("@bis1", SqlDbType.VarChar, 8, "bis1").Value = TxtZeit1b.Text
                    End If

                    If TxtZeit2v.Text = ":" Then
                        SqlString += " von2 = Null,"
                    Else
                        SqlString += " von2 = @von2,"
                        cmdWrite.Parameters.Add("@von2", SqlDbType.VarChar, 8, "von2").Value = TxtZeit2v.Text
                    End If

                    If TxtZeit2b.Text = ":" Then
                        SqlString += " bis2 = Null,"
                    Else
                        SqlString += " bis2 = @bis2,"
                        cmdWrite.Parameters.Add("@bis2", SqlDbType.VarChar, 8, "bis2").Value = TxtZeit2b.Text
                    End If

                    If TxtZeit3v.Text = ":" Then
                        SqlString += " von3 = Null,"
                    Else
                        SqlString += " von3 = @von3,"
                        cmdWrite.Parameters.Add("@von3", SqlDbType.VarChar, 8, "von3").Value = TxtZeit3v.Text
                    End If

                    If TxtZeit3b.Text = ":" Then
                        SqlString += " bis3 = Null,"
                    Else
                        SqlString += " bis3 = @bis3,"
                        cmdWrite.Parameters.Add("@bis3", SqlDbType.VarChar, 8, "bis3").Value = TxtZeit3b.Text
                    End If

                    If TxtZeit4v.Text = ":" Then
                        SqlString += " von4 = Null,"
                    Else
                        SqlString += " von4 = @von4,"
                        cmdWrite.Parameters.Add("@von4", SqlDbType.VarChar, 8, "von4").Value = TxtZeit4v.Text
                    End If

                    If TxtZeit4b.Text = ":" Then
                        SqlString += " bis4 = Null,"
                    Else
                        SqlString += " bis4 = @bis4,"
                        cmdWrite.Parameters.Add("@bis4", SqlDbType.VarChar, 8, "bis4").Value = TxtZeit4b.Text
                    End If

                    ' Every column fragment above ends in a comma. UpdatedDate is appended last
                    ' without one, so the SET list stays valid whatever mix of Null and parameter
                    ' values was chosen.
                    SqlString += " UpdatedBy = @UpdatedBy,"
                    cmdWrite.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    SqlString += " UpdatedDate = @UpdatedDate"
                    ' datJetzt is the time taken when the method started, held as text.
                    cmdWrite.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datJetzt
                    ' The row id found by the lookup is appended as literal text rather than as a
                    ' parameter.
                    SqlString += " WHERE RapporteZeitId = " & i

                    ' This inner Catch handles a failing ExecuteNonQuery itself, so such an error
                    ' does not reach the outer Catch.
                    Try
                        cmdWrite.Connection = cnn
                        cmdWrite.CommandText = SqlString
                        cmdWrite.ExecuteNonQuery()
                    Catch ex As SqlClient.SqlException
                        MsgBox("Fehler beim Speichern der Tageszeiten!" & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try

                Else
                    'Datensatz neu zufügen
                    SqlString = "INSERT INTO mRapporteZeit (MitarbeiterId, Datum, von1, bis1, von2, bis2, von3, bis3, von4, bis4, UpdatedBy, UpdatedDate) "
                    ' The INSERT always names all twelve columns, so every placeholder needs a
                    ' parameter in each case below.
                    SqlString += " VALUES (@MitarbeiterId, @Datum, @von1, @bis1, @von2, @bis2, @von3, @bis3, @von4, @bis4, @UpdatedBy, @UpdatedDate)"

                    cmdWrite.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    cmdWrite.Parameters.Add("@Datum", SqlDbType.SmallDateTime, 4, "Datum").Value = datRapportierung

                    ' In the insert branch a box holding exactly ":" is stored as an empty string,
                    ' whereas the update branch writes Null.
                    If TxtZeit1v.Text = ":" Then
                        cmdWrite.Parameters.Add("@von1", SqlDbType.VarChar, 8, "von1").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@von1", SqlDbType.VarChar, 8, "von1").Value = TxtZeit1v.Text
                    End If

                    If TxtZeit1b.Text = ":" Then
                        cmdWrite.Parameters.Add("@bis1", SqlDbType.VarChar, 8, "bis1").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@bis1", SqlDbType.VarChar, 8, "bis1").Value = TxtZeit1b.Text
                    End If

                    If TxtZeit2v.Text = ":" Then
                        cmdWrite.Parameters.Add("@von2", SqlDbType.VarChar, 8, "von2").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@von2", SqlDbType.VarChar, 8, "von2").Value = TxtZeit2v.Text
                    End If

                    If TxtZeit2b.Text = ":" Then
                        cmdWrite.Parameters.Add("@bis2", SqlDbType.VarChar, 8, "bis2").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@bis2", SqlDbType.VarChar, 8, "bis2").Value = TxtZeit2b.Text
                    End If

                    If TxtZeit3v.Text = ":" Then
                        cmdWrite.Parameters.Add("@von3", SqlDbType.VarChar, 8, "von3").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@von3", SqlDbType.VarChar, 8, "von3").Value = TxtZeit3v.Text
                    End If

                    If TxtZeit3b.Text = ":" Then
                        cmdWrite.Parameters.Add("@bis3", SqlDbType.VarChar, 8, "bis3").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@bis3", SqlDbType.VarChar, 8, "bis3").Value = TxtZeit3b.Text
                    End If

                    If TxtZeit4v.Text = ":" Then
                        cmdWrite.Parameters.Add("@von4", SqlDbType.VarChar, 8, "von4").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@von4", SqlDbType.VarChar, 8, "von4").Value = TxtZeit4v.Text
                    End If

                    If TxtZeit4b.Text = ":" Then
                        cmdWrite.Parameters.Add("@bis4", SqlDbType.VarChar, 8, "bis4").Value = ""
                    Else
                        cmdWrite.Parameters.Add("@bis4", SqlDbType.VarChar, 8, "bis4").Value = TxtZeit4b.Text
                    End If

                    ' Audit columns are set the same way as in the update: the current user id and
                    ' the method's start time.
                    cmdWrite.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cmdWrite.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datJetzt

                    Try
                        cmdWrite.Connection = cnn
                        cmdWrite.CommandText = SqlString
                        cmdWrite.ExecuteNonQuery()
                    Catch ex As SqlClient.SqlException
                        MsgBox("Fehler beim Speichern der Tageszeiten!" & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try
                End If

            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Speichern der Tageszeiten: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

        Else
            'die Zeiten wurden gelöscht
            If i > 0 Then
                'löschen
                SqlString = "Delete from mRapporteZeit where RapporteZeitId = @RapporteZeitId "
                ' Deleting happens only when a row was found. If no row exists and all boxes are
                ' empty, the method just closes the connection.
                Try
                    cmdWrite.Connection = cnn
                    cmdWrite.CommandText = SqlString
                    cmdWrite.Parameters.Add("@RapporteZeitId", SqlDbType.Int, 4, "RapporteZeitId").Value = i
                    cmdWrite.ExecuteNonQuery()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Löschen der Tageseziten vom " & CStr(DtpRapDat.Value) & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                ' cmdWrite is disposed only on this path; the insert and update paths leave it to
                ' be collected.
                cmdWrite.Dispose()
            End If
        End If
        ' Reached on every path except the early return after a lookup error, so the connection is
        ' always closed at the end.
        cnn.Close()
        cnn.Dispose()

    End Sub

    ''' <summary>
    ''' Loads the time pairs for intMitarbeiterId and the date in DtpRapDat into the eight boxes.
    ''' dblRapportiert is not used here and is only handed on to ZeitVonBisSaldo.
    ''' </summary>
    Private Sub ZeitVonBisLesen(ByVal dblRapportiert As Double)
        '---------------------------------------------------------------------
        'Zeit- VonBis- beim Laden der Form und bei der Auswahl einer Zeile
        'der GridView- RapporteView aus tabelleRapporte lesen
        '---------------------------------------------------------------------

        Dim rdr As SqlClient.SqlDataReader
        Dim CnRead As New SqlClient.SqlConnection
        Dim CmdRead As New SqlClient.SqlCommand

        ' Clearing first makes a date without a stored row, or with Null columns, show empty boxes
        ' instead of the previous selection's times.
        TxtZeit1v.Text = ""
        TxtZeit1b.Text = ""
        TxtZeit2v.Text = ""
        TxtZeit2b.Text = ""
        TxtZeit3v.Text = ""
        TxtZeit3b.Text = ""
        TxtZeit4v.Text = ""
        TxtZeit4b.Text = ""


        CnRead.ConnectionString = myConnectionString
        CnRead.Open()

        SqlString = "SELECT RapporteZeitId, von1, bis1, von2, bis2, von3, bis3, von4, bis4  from mRapporteZeit where MitarbeiterId = @MitarbeiterId "
        SqlString += " AND Datum = @Datum "

        Try

            Try
                CmdRead.Connection = CnRead
                CmdRead.CommandText = SqlString
                CmdRead.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                ' Here @Datum is sent as DateTime with size 8, while the save method sends
                ' SmallDateTime.
                CmdRead.Parameters.Add("@Datum", SqlDbType.DateTime, 8, "Datum").Value = DtpRapDat.Value
                rdr = CmdRead.ExecuteReader()

                If rdr.HasRows Then
                    ' If several rows match, each non-null column is overwritten by the later row,
                    ' so the boxes can mix values from different rows.
                    While rdr.Read()
                        ' GetString expects a text column; a Null column is skipped and its box
                        ' stays empty.
                        If Not rdr.IsDBNull(1) Then TxtZeit1v.Text = rdr.GetString(1)
                        If Not rdr.IsDBNull(2) Then TxtZeit1b.Text = rdr.GetString(2)
                        If Not rdr.IsDBNull(3) Then TxtZeit2v.Text = rdr.GetString(3)
                        If Not rdr.IsDBNull(4) Then TxtZeit2b.Text = rdr.GetString(4)
                        If Not rdr.IsDBNull(5) Then TxtZeit3v.Text = rdr.GetString(5)
                        If Not rdr.IsDBNull(6) Then TxtZeit3b.Text = rdr.GetString(6)
                        If Not rdr.IsDBNull(7) Then TxtZeit4v.Text = rdr.GetString(7)
                        If Not rdr.IsDBNull(8) Then TxtZeit4b.Text = rdr.GetString(8)
                    End While
                End If

                ' The reader is closed only when no exception occurs; on an error only the message
                ' is shown.
                CmdRead.Dispose()
                rdr.Close()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Lesen der Tageseziten: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Lesen der Tageszeiten: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        CnRead.Close()
        CnRead.Dispose()

        ' The balance is recalculated even after a read error, using whatever the boxes then hold.
        ZeitVonBisSaldo(dblRapportiert)

    End Sub

    ''' <summary>
    ''' Returns the highest RapporteId among rows with the given report number and employee, or 0
    ''' when there is none. The intMitarbeiterId parameter hides the form field of the same name
    ''' inside this function.
    ''' </summary>
    Private Function LetzteErfassteZeilenId(ByVal strRapporteNummer As String, ByVal intMitarbeiterId As Integer) As Integer
        '----------------------------------------------------------------------------------------------------------
        'die Funktion liest die letzte Zeile der Rapporte aus und gibt die RapporteId als Ergebnis zurück
        '----------------------------------------------------------------------------------------------------------
        Dim lngRapportId As Integer = 0
        Dim sStr As String
        Dim rdr As SqlClient.SqlDataReader

        ' Sorting by RapporteId descending makes the first non-null row read the most recently
        ' inserted one, assuming ids grow with each insert.
        sStr = "SELECT mRapporte.RapporteId FROM mRapporte " &
            " WHERE mRapporte.RapporteNummer = @RapporteNummer AND " &
            " mRapporte.MitarbeiterId = @MitarbeiterId " &
            " order by mRapporte.RapporteId DESC "

        Dim CnRead As New SqlClient.SqlConnection With {
            .ConnectionString = myConnectionString
        }

        CnRead.Open()
        Dim CmdRead As New SqlClient.SqlCommand With {
            .Connection = CnRead,
            .CommandText = sStr
        }
        CmdRead.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = strRapporteNummer
        CmdRead.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
        ' Open and ExecuteReader run outside the Try, so an SqlException from them goes to the
        ' caller instead of a message box.
        rdr = CmdRead.ExecuteReader()
        Try
            ' The loop stops at the first non-null id. Rows whose id is Null are skipped.
            While rdr.Read()
                If Not rdr.IsDBNull(0) Then
                    lngRapportId = CInt(rdr.GetValue(0))
                    Exit While
                End If
            End While
            rdr.Close()
            CmdRead.Dispose()
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Lesen der letzten RapporteId: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")

        End Try
        ' The connection is closed here whether or not reading failed, and the last value held in
        ' lngRapportId is returned.
        CnRead.Close()
        CnRead.Dispose()
        Return lngRapportId
    End Function

End Class
