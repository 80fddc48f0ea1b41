' Saves the company settings from the edit form and supports the postal-code and town fields.
' DatenSpeichern copies the form controls into shared global settings and checks that the lead
' currency code is not already a second currency. It then updates the company row and the lead
' currency row over one connection and refreshes the globals. BtnFirmaAendern_Click calls
' DatenUeberpruefung first, then DatenSpeichern, and then opens the name and license dialog filled
' with this form's values. PLZ fills the town from dPost for the entered postal code. TxtOrt_Leave
' checks the postal-code and town pair against dPost and calls Ort when the pair has no match or a
' field is empty.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFirmaBearbeiten
    Inherits Form


#Region "Subs "

    ''' <summary>
    ''' The globals are set before any database work. So they keep the new form values even when the
    ''' method returns early at the currency check or an update fails.
    ''' </summary>
    Private Sub DatenSpeichern()
        'Daten abspeichern
        Dim strUpdatedDate As String = CStr(Now)
        ' Stored in the company row as SIEMI_Linie and copied into gSIEMI_Linie only at the very
        ' end of the method.
        Dim intSaveSIEMI_Linie As Short = CShort(uosLinie.ValueList.SelectedIndex)
        Dim datSaveSIEMI_Sperrbis As Date = CDate(dtpSperrenBis.Value)
        Dim dateSaveBeginnGeschaeftsJahr As Date = CDate(dtpGJ.Value)
        Dim strSQLFirma As String
        Dim strWaehrung As String

        ' Index 1 gives 1 and index 2 gives 2. Any other index, including no selection, falls back
        ' to 0.
        If rbRapportZusatz.Items.ValueList.SelectedIndex = 1 Then
            gRapportJahr = 1
        ElseIf rbRapportZusatz.Items.ValueList.SelectedIndex = 2 Then
            gRapportJahr = 2
        Else
            gRapportJahr = 0
        End If

        ' Indexes 1 to 3 pass through unchanged, for example index 3 gives 3. Anything else
        ' becomes 0.
        If rbRapNrVorschlag.Items.ValueList.SelectedIndex = 1 Then
            gRapNrVorschlag = 1
        ElseIf rbRapNrVorschlag.Items.ValueList.SelectedIndex = 2 Then
            gRapNrVorschlag = 2
        ElseIf rbRapNrVorschlag.Items.ValueList.SelectedIndex = 3 Then
            gRapNrVorschlag = 3
        Else
            gRapNrVorschlag = 0
        End If

        ' Only index 1 gives 1, so every other choice is saved as 0 in FibuOderDebi.
        If rbDebiOderFibu.Items.ValueList.SelectedIndex = 1 Then
            gDebiOderFibu = 1
        Else
            gDebiOderFibu = 0
        End If

        If cbVisum1.Checked = False Then
            gVisum1 = False
        Else
            gVisum1 = True
        End If

        If cbVisum2.Checked = False Then
            gVisum2 = False
        Else
            gVisum2 = True
        End If

        ' A blank or whitespace-only entry leaves the global at "Rapportjahr". The @RapportZusatz
        ' parameter below still takes the trimmed text box through FncText, not this default.
        If txtRapportZusatz.Text.Trim.Length > 0 Then
            gRapportZusatz = txtRapportZusatz.Text
        Else
            gRapportZusatz = "Rapportjahr"
        End If

        If cbRapProAnzahl.Checked = True Then
            gRapProAnzahl = True
        Else
            gRapProAnzahl = False
        End If

        If cbRapRabatt.Checked = True Then
            gRapRabatt = True
        Else
            gRapRabatt = False
        End If

        If cbBudgetProjektdauer.Checked = True Then
            gBudgetProjektdauer = True
        Else
            gBudgetProjektdauer = False
        End If

        If cbProjektNrAktiv.Checked = True Then
            gProjektNrAktiv = True
        Else
            gProjektNrAktiv = False
        End If

        If CbFileStream.Checked = True Then
            gBelegeFileStream = True
        Else
            gBelegeFileStream = False
        End If

        ' A checked Teams box becomes TelArt 1, otherwise 0.
        If CbTeams.Checked = True Then
            gTelefonart = 1
        Else
            gTelefonart = 0
        End If

        If CBfreieRgNr.Checked = True Then
            gFreeNr = True
        Else
            gFreeNr = False
        End If

        ' When gSchnittstelleFix is 1, any interface above 2 is reset to 0 before saving, for
        ' example gSchnittstelle 3 becomes 0. The same reset value is later passed to
        ' SchnittstelleAnzeigen.
        If gSchnittstelleFix = 1 And gSchnittstelle > 2 Then
            MsgBox("Für optionale Schnittstellen nehmen Sie bitte Kontakt mit dem Hersteller auf. Die Schnittstelle wird auf <keine/andere> zurückgestellt!", vbInformation, gSoftware)
            gSchnittstelle = 0
        End If

        '++++   Waehrung die Leitwaehrung nicht nochmals speichern  ++++
        strWaehrung = "Select WaehrungId from mWaehrung Where Code = @Code1 and WaehrungFlag <> 1 "

        ' A single connection carries the currency lookup and both updates. It is closed at the
        ' early exit or at the end of the method. dbCommandXX is reused for both updates.
        Dim dbConnectionXX As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim dbCommandXX As SqlClient.SqlCommand
        Dim dbCommandXX1 As SqlClient.SqlCommand
        dbCommandXX = New SqlClient.SqlCommand
        dbCommandXX1 = New SqlClient.SqlCommand

        dbConnectionXX.ConnectionString = myConnectionString
        dbConnectionXX.Open()
        dbCommandXX1.Connection = dbConnectionXX

        dbCommandXX1.CommandText = strWaehrung
        dbCommandXX1.Parameters.Add("@Code1", SqlDbType.VarChar, 10, "Code").Value = txtWaehrung.Text.Trim

        ' ExecuteScalar returns the id from the first matching row. An id above zero means the
        ' code already exists as a currency other than the lead one (WaehrungFlag <> 1). The
        ' method then stops before any update and closes the connection itself.
        If dbCommandXX1.ExecuteScalar > 0 Then
            ' Repaints the form before the modal message box appears.
            Refresh()
            MsgBox("Leitwährung bereits als Währung vorhanden!", vbCritical)
            dbCommandXX1.Dispose()
            dbConnectionXX.Close()
            Exit Sub
        End If

        dbCommandXX1.Dispose()

        ' The company row is written only when gVersionDB is "2023". In any other case only the
        ' lead currency update below runs.
        If gVersionDB = "2023" Then

            strSQLFirma = "UPDATE mFirma2012 Set Strasse = @Strasse, "
            strSQLFirma = strSQLFirma & " Hausnummer = @Hausnummer, "
            strSQLFirma = strSQLFirma & " Land = @Land, "
            strSQLFirma = strSQLFirma & " PLZ = @PLZ, "
            strSQLFirma = strSQLFirma & " Ort = @Ort, "
            strSQLFirma = strSQLFirma & " UID = @UID, "
            strSQLFirma = strSQLFirma & " Waehrung = @Waehrung, "
            strSQLFirma = strSQLFirma & " SiemiSperrenBis = @SiemiSperrenBis, "
            strSQLFirma = strSQLFirma & " BeginnGeschaeftsjahr = @BeginnGeschaeftsjahr, "
            strSQLFirma = strSQLFirma & " ProjektBezeichnungMZ = @ProjektBezeichnungMZ, "
            strSQLFirma = strSQLFirma & " ProjektBezeichnungEZ = @ProjektBezeichnungEZ,"
            strSQLFirma = strSQLFirma & " ProjektBezeichnungEW = @ProjektBezeichnungEW, "
            strSQLFirma = strSQLFirma & " RapportJahr = @RapportJahr, "
            strSQLFirma = strSQLFirma & " Rapportzusatz = @RapportZusatz, "
            strSQLFirma = strSQLFirma & " RapNrVorschlag =  @RapNrVorschlag, "
            strSQLFirma = strSQLFirma & " FibuOderDebi = @FibuOderDebi, "
            strSQLFirma = strSQLFirma & " Visum1 = @Visum1, "
            strSQLFirma = strSQLFirma & " Visum2 = @Visum2, "
            strSQLFirma = strSQLFirma & " RapProAnzahl = @RapProAnzahl, "
            strSQLFirma = strSQLFirma & " RapRabatt = @RapRabatt, "
            strSQLFirma = strSQLFirma & " BudgetProjektdauer = @BudgetProjektdauer, "
            strSQLFirma = strSQLFirma & " ProjektNrAktiv = @ProjektNrAktiv, "
            strSQLFirma = strSQLFirma & " PfadDokumente = @PfadDokumente, "
            strSQLFirma = strSQLFirma & " MandantBuchhaltung = @MandantBuchhaltung, "
            strSQLFirma = strSQLFirma & " ProjekteSperrenMitOffenenLeistungen = @ProjekteSperrenMitOffenenLeistungen,"
            strSQLFirma = strSQLFirma & " LohnartenSchluessel_h = @LohnartenSchluessel_h, "
            strSQLFirma = strSQLFirma & " LohnartenSchluessel_m = @LohnartenSchluessel_m, "
            strSQLFirma = strSQLFirma & " SIEMI_Linie = @SIEMI_Linie, "
            strSQLFirma = strSQLFirma & " Schnittstelle = @Schnittstelle, "
            strSQLFirma = strSQLFirma & " FileStream = @FileStream, "
            strSQLFirma = strSQLFirma & " TelArt = @TelArt, "
            strSQLFirma = strSQLFirma & " UpdatedBy = @Updatedby, "
            strSQLFirma = strSQLFirma & " UpdatedDate = @UpdatedDate, "
            ' Status is set to the literal '0' on every save, not taken from a parameter.
            strSQLFirma = strSQLFirma & " Status = '0', "
            strSQLFirma = strSQLFirma & " FreeNr = @FreeNr "

            ' Restricts the update to the current company gFirma and to the row version 2023. If
            ' no row matches, nothing changes and no error is raised.
            strSQLFirma = strSQLFirma & " Where FirmaId = @FirmaId and Version = 2023"

            ' SqlServer:
            Try
                dbCommandXX.Connection = dbConnectionXX
                dbCommandXX.CommandText = strSQLFirma

                ' SqlClient binds parameters by name, so the order of these Add calls does not
                ' have to follow the column order in the SQL text.
                dbCommandXX.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(TxtStrasse.Text.Trim)
                dbCommandXX.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = FncText(TxtHausnummer.Text.Trim)
                dbCommandXX.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = FncText(txtLand.Text.Trim)
                dbCommandXX.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim)
                dbCommandXX.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim)
                dbCommandXX.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = TxtUID.Text.Trim
                dbCommandXX.Parameters.Add("@Waehrung", SqlDbType.VarChar, 10, "Waehrung").Value = FncText(txtWaehrung.Text.Trim)
                dbCommandXX.Parameters.Add("@SiemiSperrenBis", SqlDbType.DateTime, 8, "SiemiSperrenBis").Value = datSaveSIEMI_Sperrbis
                dbCommandXX.Parameters.Add("@BeginnGeschaeftsJahr", SqlDbType.DateTime, 8, "BeginnGeschaeftsJahr").Value = dateSaveBeginnGeschaeftsJahr
                dbCommandXX.Parameters.Add("@ProjektBezeichnungMZ", SqlDbType.VarChar, 10, "ProjektBezeichnungMZ").Value = FncText(txtProBezMZ.Text.Trim)
                dbCommandXX.Parameters.Add("@ProjektBezeichnungEZ", SqlDbType.VarChar, 10, "ProjektBezeichnungEZ").Value = FncText(txtProBezEZ.Text.Trim)
                dbCommandXX.Parameters.Add("@ProjektBezeichnungEW", SqlDbType.VarChar, 10, "ProjektBezeichnungEW").Value = FncText(txtProBezEW.Text.Trim)
                ' gRapportJahr is at most 2, so the single-character VarChar column always holds
                ' it.
                dbCommandXX.Parameters.Add("@RapportJahr", SqlDbType.VarChar, 1, "RapportJahr").Value = gRapportJahr
                dbCommandXX.Parameters.Add("@RapportZusatz", SqlDbType.VarChar, 14, "RapportZusatz").Value = FncText(txtRapportZusatz.Text.Trim)
                dbCommandXX.Parameters.Add("@RapNrVorschlag", SqlDbType.VarChar, 1, "RapNrVorschlag").Value = gRapNrVorschlag
                ' The Bit parameters take the 0/1 integers or the Boolean globals set above.
                dbCommandXX.Parameters.Add("@FibuOderDebi", SqlDbType.Bit, 8, "FibuOderDebi").Value = gDebiOderFibu
                dbCommandXX.Parameters.Add("@Visum1", SqlDbType.Bit, 8, "Visum1").Value = gVisum1
                dbCommandXX.Parameters.Add("@Visum2", SqlDbType.Bit, 8, "Visum2").Value = gVisum2
                dbCommandXX.Parameters.Add("@RapProAnzahl", SqlDbType.Bit, 8, "RapProAnzahl").Value = gRapProAnzahl
                dbCommandXX.Parameters.Add("@RapRabatt", SqlDbType.Bit, 8, "RapRabatt").Value = gRapRabatt
                dbCommandXX.Parameters.Add("@BudgetProjektdauer", SqlDbType.Bit, 8, "BudgetProjektdauer").Value = gBudgetProjektdauer
                dbCommandXX.Parameters.Add("@ProjektNrAktiv", SqlDbType.Bit, 8, "ProjektNrAktiv").Value = gProjektNrAktiv
                dbCommandXX.Parameters.Add("@PfadDokumente", SqlDbType.VarChar, 200, "PfadDokumente").Value = txtOrdner.Text.Trim
                dbCommandXX.Parameters.Add("@MandantBuchhaltung", SqlDbType.VarChar, 100, "MandantBuchhaltung").Value = txtMandantBuchhaltung.Text.Trim

                ' The checkbox state is converted explicitly to 1 or 0 for the Bit column.
                If cbProjekteSperren.Checked Then
                    dbCommandXX.Parameters.Add("@ProjekteSperrenMitOffenenLeistungen", SqlDbType.Bit, 8, "ProjekteSperrenMitOffenenLeistungen").Value = 1
                Else
                    dbCommandXX.Parameters.Add("@ProjekteSperrenMitOffenenLeistungen", SqlDbType.Bit, 8, "ProjekteSperrenMitOffenenLeistungen").Value = 0
                End If

                dbCommandXX.Parameters.Add("@LohnartenSchluessel_h", SqlDbType.Int, 4, "LohnartenSchluessel_h").Value = uneLohnarten_h.Value
                dbCommandXX.Parameters.Add("@LohnartenSchluessel_m", SqlDbType.Int, 4, "LohnartenSchluessel_m").Value = uneLohnarten_m.Value
                dbCommandXX.Parameters.Add("@SIEMI_Linie", SqlDbType.Int, 4, "SIEMI_Linie").Value = intSaveSIEMI_Linie
                dbCommandXX.Parameters.Add("@Schnittstelle", SqlDbType.Int, 4, "Schnittstelle").Value = gSchnittstelle
                dbCommandXX.Parameters.Add("@FileStream", SqlDbType.Bit, 8, "FileStream").Value = gBelegeFileStream
                dbCommandXX.Parameters.Add("@FreeNr", SqlDbType.Bit, 8, "FreeNr").Value = gFreeNr
                dbCommandXX.Parameters.Add("@TelArt", SqlDbType.Int, 4, "TelArt").Value = gTelefonart
                dbCommandXX.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                ' The timestamp text from Now is sent through a DateTime parameter and converted
                ' when the command runs.
                dbCommandXX.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
                dbCommandXX.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                dbCommandXX.ExecuteNonQuery()
                dbCommandXX.Dispose()

                ' These globals are refreshed only after ExecuteNonQuery succeeds. An SqlException
                ' skips them and leaves their previous values.
                gBeginnGeschaeftsJahr = CDate(dtpGJ.Value)
                gSIEMISperrenBis = CDate(dtpSperrenBis.Value)
                gUIDNummer = TxtUID.Text

            Catch SQLException As SqlClient.SqlException
                ' Only SqlException is caught. The method shows the message and still goes on to
                ' the currency update.
                MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & SQLException.Message, vbCritical, "SIEMI Fehlermeldung")

            End Try

        End If


        ' strSQL is the same variable that PLZ and TxtOrt_Leave also use for their queries.
        strSQL = "Update mWaehrung Set Code = @WCode,"
        strSQL = strSQL & " UpdatedBy = @Updatedby3 ,"
        strSQL = strSQL & " UpdatedDate = @UpdatedDate3 "
        ' Targets only the lead currency (WaehrungFlag 1) of the current company. This is the same
        ' row the duplicate check above excluded.
        strSQL = strSQL & " Where(WaehrungFlag = 1 And FirmaID = @FirmaId3)"

        Try
            dbCommandXX.Connection = dbConnectionXX
            dbCommandXX.CommandText = strSQL

            ' The parameter names end in 3 so they stay distinct from the company-update
            ' parameters. Those were added earlier to the same command object.
            dbCommandXX.Parameters.Add("@WCode", SqlDbType.VarChar, 10, "Code").Value = txtWaehrung.Text.Trim
            dbCommandXX.Parameters.Add("@Updatedby3", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            dbCommandXX.Parameters.Add("@UpdatedDate3", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
            dbCommandXX.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            dbCommandXX.ExecuteNonQuery()
            dbCommandXX.Dispose()

            ' gLeitWaehrung takes the untrimmed text box and is set only when the currency update
            ' succeeded.
            gLeitWaehrung = txtWaehrung.Text

        Catch SQLException As SqlClient.SqlException
            MsgBox("Änderungen konnten nicht in Währung gespeichert werden: " & SQLException.Message, vbCritical, "SIEMI Fehlermeldung")

        End Try

        ' The main path global is updated whether or not the database updates succeeded.
        gstrHauptPfad = txtOrdner.Text

        If cbFristen.Checked = True Then
            gFristenkontrolle = True

        Else
            gFristenkontrolle = False
        End If

        ' Spezialformulare  - Nur SQL-Server 
        If cbSpez.Checked = True Then
            ' -1 matches the numeric value of True in VB.
            gSpezialformulare = -1
        Else
            gSpezialformulare = 0
        End If

        ' The line global is set last. The connection is closed before SchnittstelleAnzeigen runs
        ' with the possibly reset interface value.
        gSIEMI_Linie = intSaveSIEMI_Linie
        dbConnectionXX.Close()
        SchnittstelleAnzeigen(gSchnittstelle)

    End Sub

    ''' <summary>
    ''' The checks run in order and only the first failing one shows a message. An empty town, the
    ''' placeholder company name or a visible UID warning label makes the method return False.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean

        DatenUeberpruefung = True

        If TxtOrt.Text.Trim.Length = 0 Then
            MsgBox("Bitte Ort für Firma erfassen!", vbCritical)
            DatenUeberpruefung = False
        ElseIf txtFirmaName.Text.ToUpper.Trim = "UNREGISTRIETE VERSION" Then
            MsgBox("Bitte Firmenname und Lizenz eingeben!", vbCritical)
            DatenUeberpruefung = False
        ElseIf LbUID.Visible Then
            MsgBox("Bitte eine gültige UID Nummer eingeben!", vbCritical)
            DatenUeberpruefung = False
        End If

        Return DatenUeberpruefung

    End Function


#End Region

    ''' <summary>
    ''' Saving happens only after validation passes. The name and license dialog is then opened with
    ''' the current form values.
    ''' </summary>
    Private Sub BtnFirmaAendern_Click(sender As Object, e As EventArgs) Handles btnFirmaAendern.Click
        Dim FrmFirmenNameBearbeitung As FrmFirmaBearbeitenName

        ' The AppStarting cursor is shown during validation and saving, and reset before the
        ' dialog opens.
        Cursor.Current = Cursors.AppStarting

        If DatenUeberpruefung() = True Then
            DatenSpeichern()
            FrmFirmenNameBearbeitung = New FrmFirmaBearbeitenName
            ' CInt throws when txtMaxUsers holds non-numeric text.
            FrmFirmenNameBearbeitung.UneAnzahl.Value = CInt(txtMaxUsers.Text)
            FrmFirmenNameBearbeitung.TxtFirma.Text = txtFirmaName.Text
            FrmFirmenNameBearbeitung.UneGRNA.Value = uneGRNA.Value
            FrmFirmenNameBearbeitung.UneGRJU.Value = uneGRJU.Value
            FrmFirmenNameBearbeitung.UnePlaetzeNA.Value = unePlaetzeNA.Value
            FrmFirmenNameBearbeitung.UnePlaetzeJU.Value = unePlaetzeJU.Value
            FrmFirmenNameBearbeitung.CbFristen.Checked = cbFristen.Checked
            FrmFirmenNameBearbeitung.CbSpez.Checked = cbSpez.Checked
            FrmFirmenNameBearbeitung.CbVST.Checked = cbVST.Checked
            ' The Taxware checkbox feeds the dialog's CbOption4.
            FrmFirmenNameBearbeitung.CbOption4.Checked = cbTaxware.Checked
            FrmFirmenNameBearbeitung.UosLinie.ValueList.SelectedIndex = uosLinie.ValueList.SelectedIndex

            Cursor.Current = Cursors.Default

            If FrmFirmenNameBearbeitung.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Setting DialogResult to None keeps this form from closing if it is shown as a
                ' dialog.
                DialogResult = DialogResult.None
                ' Rereads the stored data so the form shows what the dialog saved, then refreshes
                ' the global company name.
                DatenLesen()
                gFirmaName = txtFirmaName.Text.Trim
                ' The panel is shown when either of the two values is above zero, for example 0
                ' and 3.
                If uneGRJU.Value > 0 Or uneGRNA.Value > 0 Then
                    PanelTAXSOFT.Visible = True
                Else
                    PanelTAXSOFT.Visible = False
                End If
                ' Reminds the user with strMeldungFileStream whenever FileStream storage is
                ' switched off.
                If gBelegeFileStream = False Then MsgBox(strMeldungFileStream, vbInformation, gSoftware)
            End If
            ' The dialog is disposed whether it returned OK or not.
            FrmFirmenNameBearbeitung.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Writes only the first non-null town found for the postal code into TxtOrt. If there is no
    ''' match, the town stays unchanged.
    ''' </summary>
    Private Sub PLZ()
        'Orstname anhand Postleizahl identifizieren, falls in Tabelle dPost vorhanden
        Dim dbConnection As SqlClient.SqlConnection
        Dim dbCommand As SqlClient.SqlCommand
        Dim strOrt As String
        Dim intAnzahl As Integer

        ' A blank postal code skips the lookup entirely.
        If TxtPLZ.Text.Trim <> "" Then

            dbConnection = New SqlClient.SqlConnection
            dbCommand = New SqlClient.SqlCommand

            strSQL = "SELECT Ort from dPost "
            strSQL = strSQL & "WHERE PLZ = @PLZ "

            dbConnection.ConnectionString = myConnectionString
            dbConnection.Open()

            dbCommand.Connection = dbConnection
            dbCommand.CommandText = strSQL
            dbCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim)

            Try
                With dbCommand.ExecuteReader
                    Do While .Read

                        If .IsDBNull(0) = False Then
                            ' intAnzahl stays 0 until the first non-null town is written. Later
                            ' rows are still read but ignored.
                            If intAnzahl = 0 Then
                                strOrt = .GetString(0)
                                TxtOrt.Text = strOrt
                                intAnzahl = intAnzahl + 1
                            End If

                        End If

                    Loop
                    .Close()
                End With

                dbConnection.Close()

            Catch ex As SqlClient.SqlException
                ' On a database error the message is shown and the connection is closed here,
                ' because the normal Close above is skipped.
                MsgBox(ex.Message, vbCritical, "SIEMI")
                dbConnection.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' With both fields filled, this checks whether the postal-code and town pair exists in dPost.
    ''' Otherwise it goes straight to Ort.
    ''' </summary>
    Private Sub TxtOrt_Leave(sender As Object, e As EventArgs)

        If TxtOrt.Text.Trim <> "" And TxtPLZ.Text.Trim <> "" Then

            strSQL = "SELECT * from dPost "
            strSQL = strSQL & "WHERE PLZ = @PLZ "
            strSQL = strSQL & " AND Ort = @Ort "

            Dim Adapter As SqlClient.SqlDataAdapter
            Dim Dbconn As New SqlClient.SqlConnection

            Adapter = New SqlClient.SqlDataAdapter
            Dbconn.ConnectionString = myConnectionString
            Dbconn.Open()
            Dim cmd0 As New SqlClient.SqlCommand
            cmd0.Connection = Dbconn
            cmd0.CommandText = strSQL
            cmd0.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim)
            cmd0.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim)

            ' ExecuteScalar returns the first column of the first matching row, and a value above
            ' zero counts as a match. If there is no match, Ort is called after the connection is
            ' closed.
            If cmd0.ExecuteScalar > 0 Then
                Dbconn.Close()
            Else
                Dbconn.Close()
                Ort()
            End If

        Else

            Ort()

        End If

    End Sub

End Class
