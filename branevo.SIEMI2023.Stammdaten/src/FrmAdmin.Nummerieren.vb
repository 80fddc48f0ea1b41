Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdmin

    ''' <summary>
    ''' "Allen Adressen eine AdressenId zuweisen (ab dieser Nummer)": numbers the company's
    ''' addresses in search-key order from TxtAdrSageId on (FAdressenId).
    ''' </summary>
    Private Sub BtnAdrId_Click(sender As Object, e As EventArgs) Handles BtnAdrId.Click
        Nummerieren("SELECT AdressenId FROM mAdressen WHERE FirmaId = @FirmaId ORDER BY Suchschluessel", CInt(TxtAdrSageId.Value), AddressOf UpdateAdressId, " Adressen nummeriert.")
    End Sub

    ''' <summary>
    ''' "Allen Projekten ein Personenkonto zuweisen (ab dieser Nummer)": numbers the company's
    ''' projects in code order from TxtPKNr on (PersonenKonto).
    ''' </summary>
    Private Sub BtnPKNr_Click(sender As Object, e As EventArgs) Handles BtnPKNr.Click
        Nummerieren("SELECT ProjekteId FROM mProjekte WHERE FirmaId = @FirmaId ORDER BY ProjekteCode", CInt(TxtPKNr.Value), AddressOf UpdatePersKonto, " Projekte nummeriert.")
    End Sub

    ''' <summary>Gives the rows that strSql lists the numbers from intNr on, in its order.</summary>
    Private Sub Nummerieren(strSql As String, intNr As Integer, schreiben As Action(Of Integer, Integer), strText As String)
        Dim lstIds As List(Of Integer) = IdsLesen(strSql)
        If intNr <= 0 Then
            MsgBox("Bitte die erste Nummer eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        For Each intId As Integer In lstIds
            schreiben(intId, intNr)
            intNr += 1
        Next
        TxtInfo2.Text = lstIds.Count & strText
    End Sub

    ''' <summary>
    ''' "manuelle Updateprüfung": runs the main window's update check (its tool bar button TblUpdate).
    ''' </summary>
    Private Sub BtnMUpd_Click(sender As Object, e As EventArgs) Handles BtnMUpd.Click
        If MdiParent Is Nothing Then Exit Sub
        For Each ts As ToolStrip In MdiParent.Controls.OfType(Of ToolStrip)()
            Dim found As ToolStripItem() = ts.Items.Find("TblUpdate", True)
            If found.Length > 0 Then
                found(0).PerformClick()
                Exit Sub
            End If
        Next
    End Sub

    Private Function IdsLesen(strSql As String) As List(Of Integer)
        Dim lstIds As New List(Of Integer)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        lstIds.Add(rdr.GetInt32(0))
                    End While
                End Using
            End Using
        End Using
        Return lstIds
    End Function

    ''' <summary>
    ''' "Transferflag Lohn": sets or clears the payroll export flag (mRapporte.LohnFlag) of the
    ''' reports in the period, for the chosen kinds as the payroll export picks them: hours or
    ''' expenses (service codes 400000 to 599999), of employees paid by the hour or by the month.
    ''' </summary>
    Private Sub BtnFlagEinAusLohn_Click(sender As Object, e As EventArgs) Handles BtnFlagEinAusLohn.Click
        Dim strZeitraum As String = Format(CDate(DtpVonDat.Value), "dd.MM.yyyy") & " bis " & Format(CDate(DtpBisDat.Value), "dd.MM.yyyy")
        Dim msg_string As String
        If RbDelFlagLohn.Checked Then
            msg_string = "Wollen Sie die Kennzeichnungen (Flags Lohn) der Rapporte vom " & strZeitraum & " zurücksetzen?"
        ElseIf RbSetFlagLohn.Checked Then
            msg_string = "Wollen Sie die Kennzeichnungen (Flags Lohn) der Rapporte vom " & strZeitraum & " setzen?"
        Else
            MsgBox("Keine Kennzeichnungen (Flags) verändert!", vbInformation, "SIEMI Information")
            Exit Sub
        End If
        If Not (CbStunden.Checked Or CbSpesen.Checked) Or Not (CbStundenloehne.Checked Or CbMonatsloehne.Checked) Then
            MsgBox("Bitte Stunden und/oder Spesen und die Lohnarten wählen!", vbInformation, "SIEMI Information")
            Exit Sub
        End If
        If MsgBox(msg_string, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub

        Dim strSql As String = "UPDATE mRapporte SET LohnFlag = @LohnFlag WHERE RapporteDatum >= @vonDat AND RapporteDatum <= @bisDat " &
            "AND MitarbeiterId IN (SELECT MitarbeiterId FROM mMitarbeiter WHERE FirmaId = @FirmaId AND ((@Std = 1 AND Stundenlohn = 1) OR (@Mon = 1 AND Monatslohn = 1))) " &
            "AND LeistungenId IN (SELECT LeistungenId FROM mLeistungen WHERE (@Spesen = 1 AND LeistungenCode >= 400000 AND LeistungenCode < 600000) " &
            "OR (@Stunden = 1 AND NOT (LeistungenCode >= 400000 AND LeistungenCode < 600000)))"
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                With cmd.Parameters
                    .Add("@LohnFlag", SqlDbType.Bit, 1, "LohnFlag").Value = RbSetFlagLohn.Checked
                    .Add("@vonDat", SqlDbType.DateTime, 8, "RapporteDatum").Value = CDate(DtpVonDat.Value).Date
                    .Add("@bisDat", SqlDbType.DateTime, 8, "RapporteDatum").Value = CDate(DtpBisDat.Value).Date
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@Std", SqlDbType.Int, 4, "Std").Value = If(CbStundenloehne.Checked, 1, 0)
                    .Add("@Mon", SqlDbType.Int, 4, "Mon").Value = If(CbMonatsloehne.Checked, 1, 0)
                    .Add("@Spesen", SqlDbType.Int, 4, "Spesen").Value = If(CbSpesen.Checked, 1, 0)
                    .Add("@Stunden", SqlDbType.Int, 4, "Stunden").Value = If(CbStunden.Checked, 1, 0)
                End With
                TxtInfo2.Text = cmd.ExecuteNonQuery() & " Rapporte: Kennzeichnung Lohn " & If(RbSetFlagLohn.Checked, "gesetzt", "zurückgesetzt") & "."
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Gelöschte Daten entfernen": removes for good the tasks that the task list only marks as
    ''' deleted (mPendenzenListe.Status '1', "nur gelöschte Pendenzen" in the task list evaluation);
    ''' attachments left without their task are then found by "Datenintegrität prüfen".
    ''' </summary>
    Private Sub BtnDelDef_Click(sender As Object, e As EventArgs) Handles BtnDelDef.Click
        If MsgBox("Sollen die gelöschten Pendenzen endgültig entfernt werden? Dieser Vorgang kann nicht mehr rückgängig gemacht werden!", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub
        Using cnn As New SqlConnection(myConnectionString), cmd As New SqlCommand("DELETE FROM mPendenzenListe WHERE Status = @Status", cnn)
            cmd.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "1"
            cnn.Open()
            TxtInfo.Text = cmd.ExecuteNonQuery() & " gelöschte Pendenzen entfernt." & vbCrLf
        End Using
    End Sub

    ''' <summary>
    ''' "PK einlesen" (Debitoren von Infoniqa ONE 50 einlesen): reads the debtors' personal accounts
    ''' of the accounting mandant (gMandantBuchhaltung, password TxtPW) and their addresses, as
    ''' PKerstellen writes them there, into the company's addresses and, unless "nur Adressen" is
    ''' ticked, each account's number into the project it is named after (mProjekte.PersonenKonto).
    ''' </summary>
    Private Sub BtnSageDebi_Click(sender As Object, e As EventArgs) Handles BtnSageDebi.Click
        Dim sesam As New SesamFibuSDK.OMandant
        If sesam.Login(2, gMandantBuchhaltung, TxtPW.Text.Trim) <> 0 Then
            MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If
        Dim sesampk As SesamFibuSDK.OPkSet = sesam.NeuPK
        Dim sesamadr As SesamFibuSDK.OAdres = sesam.NeuAdresse
        Dim intAdressen As Integer = 0
        Dim intProjekte As Integer = 0
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Dim intGefunden As Integer = sesampk.LesenErstes
            Do While intGefunden = 0
                If sesamadr.Lesen(sesampk.AdressID) = 0 Then
                    AdresseEinlesen(cnn, sesamadr)
                    intAdressen += 1
                End If
                If Not CbnurAdressen.Checked Then
                    Using cmd As New SqlCommand("UPDATE mProjekte SET PersonenKonto = @PersonenKonto WHERE FirmaId = @FirmaId AND ProjekteCode = @ProjekteCode", cnn)
                        cmd.Parameters.Add("@PersonenKonto", SqlDbType.Int, 4, "PersonenKonto").Value = sesampk.PkNr
                        cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        cmd.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = If(sesampk.Bezeichnung, "")
                        intProjekte += cmd.ExecuteNonQuery()
                    End Using
                End If
                intGefunden = sesampk.LesenNaechstes
            Loop
        End Using
        TxtInfo2.Text = intAdressen & " Adressen eingelesen" & If(CbnurAdressen.Checked, ".", ", " & intProjekte & " Projekten das Personenkonto zugewiesen.")
    End Sub

    ''' <summary>
    ''' Takes an accounting address into the company's address of the same number (FAdressenId), or
    ''' adds it with its search key, name and language when there is none.
    ''' </summary>
    Private Sub AdresseEinlesen(cnn As SqlConnection, adr As SesamFibuSDK.OAdres)
        Dim werte As New Dictionary(Of String, String) From {{"Anrede", adr.Anrede}, {"Briefanrede1", adr.Briefanrede}, {"Strasse", adr.Strasse},
            {"Land", adr.Land}, {"PLZ", adr.PLZ}, {"Ort", adr.Ort}, {"Tel1", adr.Telefon1}, {"Tel2", adr.Telefon2}, {"Tel3", adr.Telefon3}, {"Tel4", adr.Telefon4},
            {"Zusatz1", adr.Zusatz1}, {"Zusatz2", adr.Zusatz2}, {"Homepage", adr.Homepage}, {"Email1", adr.EMail}}
        Using cmd As New SqlCommand("UPDATE mAdressen SET " & String.Join(", ", werte.Keys.Select(Function(k) k & " = @" & k)) &
                                    " WHERE FirmaId = @FirmaId AND FAdressenId = @FAdressenId", cnn)
            For Each kv As KeyValuePair(Of String, String) In werte
                cmd.Parameters.AddWithValue("@" & kv.Key, If(kv.Value, ""))
            Next
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            cmd.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 16, "FAdressenId").Value = adr.ID
            If cmd.ExecuteNonQuery() > 0 Then Exit Sub
            cmd.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = If(adr.SortID, "")
            cmd.Parameters.Add("@Name", SqlDbType.VarChar, 81, "Name").Value = If(adr.Firma, "")
            ' The language's one-letter code (D, F, I, E) is the first letter of its name.
            cmd.Parameters.Add("@Sprache", SqlDbType.VarChar, 21, "Sprache").Value = If(adr.Sprache, "") & "%"
            cmd.CommandText = "INSERT INTO mAdressen (FirmaId, Status, FAdressenId, Suchschluessel, Name, SpracheId, " & String.Join(", ", werte.Keys) &
                ") VALUES (@FirmaId, '0', @FAdressenId, @Suchschluessel, @Name, (SELECT MIN(SpracheId) FROM mSprache WHERE SpracheName LIKE @Sprache), @" &
                String.Join(", @", werte.Keys) & ")"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
