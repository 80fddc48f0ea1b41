' Handles editing and saving of report entries on the overview form: the quit button discards the
' current entry, the save/new button either stores the entry or resets to an empty one, and the
' two helpers lock or unlock the input controls and show the day's booked total. Shared state is
' mainly gRapporteId (0 means a new entry, above 0 an existing one), strMode ("Neu" or "Edit"),
' the button caption "&Speichern"/"&Neu" that picks the path in BtnNeuSave_Click, and bolChange,
' which is saved, cleared and restored around programmatic control changes. The two Leave handlers
' recompute dependent fields when the currency or the service description is left.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmRapporteUebersicht
	Inherits System.Windows.Forms.Form

#Region "Contols"

#End Region

    ''' <summary>
    ''' Discards the current entry. gRapporteId is set to 0 before AnzeigeBearbeitenAnpassen runs,
    ''' so that method treats the form as a new entry and disables both attachment buttons.
    ''' </summary>
    Public Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        gRapporteId = 0
        Me.DataGridRapport.Selected.Rows.Clear()
        SeiteFrei()
        BtnNeuSave.Text = "&Speichern"
        Me.DatenAnzeigeLoeschen()
        Me.AnzeigeBearbeitenAnpassen()
        Me.AnzeigeTagessaldo()
        Me.DtpRapDat.Focus()
    End Sub

    ''' <summary>
    ''' The caption of BtnNeuSave selects the path. With "&amp;Speichern" the entry is validated and
    ''' saved. Any other caption, such as "&amp;Neu" set by AnzeigeBearbeitenAnpassen for locked
    ''' reports, resets the form to a blank new entry.
    ''' </summary>
    Private Sub BtnNeuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNeuSave.Click
        Dim intGridId As Integer
        ' The incoming change flag is kept here and written back at the end of the save branch,
        ' whether or not DatenSpeichern succeeds.
        Dim bolChangeLast As Boolean = bolChange
        If BtnNeuSave.Text = "&Speichern" Then

            ' The project must be an item of the list; typed text that matches no item leaves
            ' SelectedIndex at -1 and aborts before anything is saved.
            If Me.CmbProjekteCode.SelectedIndex < 0 Then
                MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
                Me.CmbProjekteCode.SelectAll()
                Exit Sub
            Else
                Dim strProNr As String
                Dim strLstCodeName As String
                Dim strKomment As String
                Dim strBem As String
                Dim dblAnzahl As Double
                Dim strRapZus As String

                bolChange = False

                Dim dtRapDat As Date = DtpRapDat.Value()
                ' Empty project text falls back to strProjektwahl; otherwise the text is
                ' normalised to the selected item's DisplayText. strProjektwahl is cleared right
                ' after, so the fallback is used only once.
                If Me.CmbProjekteCode.Text.Trim.Length = 0 Then
                    strProNr = Me.strProjektwahl
                    Me.CmbProjekteCode.Text = strProNr
                Else
                    Me.CmbProjekteCode.Text = Me.CmbProjekteCode.Items(Me.CmbProjekteCode.SelectedIndex).DisplayText
                    strProNr = Me.CmbProjekteCode.Text
                End If
                Me.strProjektwahl = ""

                ' Service, texts, quantity and report addition are captured before DatenSpeichern
                ' and DatenAnzeigeLoeschen clear the fields, so they can be put back below when
                ' the matching keep options are ticked.
                strLstCodeName = Me.CmbLeistungsCode.Text

                strKomment = Me.TxtKommentar.Text
                strBem = Me.TxtBemerkung.Text

                dblAnzahl = Me.UneAnzahl.Value
                strRapZus = Me.TxtRapZusatz.Text
                ' The grid and totals are refreshed only after a successful save; on failure the
                ' entered values stay in the controls.
                If DatenSpeichern() = True Then
                    Call AnzeigeTagessaldo()
                    ' gRapporteId is held in intGridId across the grid reload and field clearing
                    ' and then reassigned, so the id present after the save is available to the
                    ' branch below.
                    intGridId = gRapporteId
                    Call PopulateDataGrid()
                    Call DatenAnzeigeLoeschen()
                    gRapporteId = intGridId
                    ' A new entry, or an edit without the position holder, refills the form for a
                    ' follow-up entry. Otherwise the saved record is reloaded and kept selected.
                    If strMode = "Neu" Or Not gPositionshalter Then
                        ' Damit der Rapporttext und einige andere Eckdaten
                        ' noch zur Verfügung stehen --> IMMER
                        Me.DtpRapDat.Value = Me.dtRapDatLast
                        Call TagZuDatumAktualisieren()
                        Me.CmbProjekteCode.Text = strProNr
                        If strRapZus.Trim.Length > 0 Then
                            Me.TxtRapZusatz.Text = strRapZus
                        End If
                        Call SetProjekteNummerItem()
                        Me.UneRabatt.Value = Me.dblRabattLast
                        ' A result compared equal to "" leaves the report year at 0. Any other
                        ' result goes through CInt and is narrowed to Int16, so it must be a whole
                        ' number in Int16 range.
                        If FunkRapJahr(Me.CmbProjekteCode.Text) Is "" Then
                            gRapportJahrPro = 0
                        Else
                            gRapportJahrPro = CType(CInt(FunkRapJahr(Me.CmbProjekteCode.Text)), Int16)
                        End If
                        ' The restored project drives the reload: service list, standard rates,
                        ' then full or short project info depending on the menu option. BerechnenP
                        ' always runs, while BerechnenL runs only when a service code is present.
                        Call PopulateLeistungen()
                        Call ProjekteStdAns_Nr_Lesen(Me.CmbProjekteCode.Text.Trim())
                        If MnuProInfoAusEin.Checked = True Then
                            If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                                Call ProInfoEinlesen(Me.CmbProjekteCode.Text.Trim())
                            End If
                        Else
                            If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                                Call ProInfoKurzEinlesen(Me.CmbProjekteCode.Text.Trim())
                            End If
                        End If
                        Call BerechnenP()
                        If Me.CmbLeistungsCode.Text.Trim.Length > 0 Then
                            Call BerechnenL()
                        End If
                        Me.BtnNeuSave.Enabled = True
                        Me.BtnQuit.Enabled = True
                        ' Each keep option restores its own value. The quantities come from the
                        ' fields dblAnzahlLast and dblProAnzahlLast, not from the value captured
                        ' in this method.
                        If Me.CbLstFesthalten.Checked Then
                            Me.CmbLeistungsCode.Text = strLstCodeName
                        End If
                        If Me.CbAnzahlFesthalten.Checked = True Then
                            Me.UneAnzahl.Value = Me.dblAnzahlLast
                            Me.UneProAnzahl.Value = Me.dblProAnzahlLast
                        End If
                        If CbTextFest.Checked = True Then
                            Me.TxtKommentar.Text = strKomment
                        End If
                        If CbTextFestBem.Checked = True Then
                            Me.TxtBemerkung.Text = strBem
                        End If
                        ' Both ids are zeroed after the refill, so the prefilled fields belong to
                        ' no stored record.
                        gRapporteId = 0
                        intRapporteIdEdit = 0
                        ' The overview is free again; the next entry is still saved as a new one.
                        Call SeiteFrei()
                        Me.BtnNeuSave.Text = "&Speichern"
                        Me.BtnQuit.Enabled = True
                        AnzeigeTagessaldo()
                        Me.DtpRapDat.Focus()
                    Else
                        ' Edit path: the form is cleared and its control state reapplied, then the
                        ' saved id is set again right before ZeileMarkieren and DatenLesen, which
                        ' both use gRapporteId. Quit stays disabled while the record is shown.
                        Call SeiteFrei()
                        Call DatenAnzeigeLoeschen()
                        Call AnzeigeBearbeitenAnpassen()
                        gRapporteId = intGridId
                        Call ZeileMarkieren(gRapporteId)
                        Call DatenLesen()
                        Me.BtnNeuSave.Enabled = True
                        Me.BtnQuit.Enabled = False
                        Call AnzeigeTagessaldo()
                        Me.DtpRapDat.Focus()
                    End If

                End If

                bolChange = bolChangeLast
            End If
        Else ' Neu wird gerade hinzugefügt --> Reset!
            ' Reset path: with no project selected, the first list item is chosen (e.g. 3 items
            ' and index -1 gives index 0); an empty list shows the message and stops.
            If Me.CmbProjekteCode.SelectedIndex < 0 Then
                If Me.CmbProjekteCode.Items.Count > 0 Then
                    Me.CmbProjekteCode.SelectedIndex = 0
                Else
                    MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
                    Me.CmbProjekteCode.SelectAll()
                    Exit Sub
                End If
            End If
            ' The grid row is deselected and the id set to 0 before AnzeigeBearbeitenAnpassen, so
            ' it applies new-entry rules for the attachment buttons.
            ZeileDeMarkieren()
            gRapporteId = 0
            BtnNeuSave.Text = "&Speichern"
            Call DatenAnzeigeLoeschen()
            Call AnzeigeBearbeitenAnpassen()
            Call AnzeigeTagessaldo()
            Me.DtpRapDat.Focus()
        End If

        ' Projektinfo dann anzeigen, wenn auch gewünscht
        If Me.MnuProVorschau.Checked = True Then
            ' Runs after either path. The preview is looked up by the project id read from the
            ' current project code, and Me.Activate then returns activation to this form.
            Call LetzteProjektLeistungenAnzeigen(ProjekteIdLesen(Me.CmbProjekteCode.Text.Trim(), False))
            Me.Activate()
        End If

        ' Vsl. muss die rechte Systemlaufzeile neu gezeichnet werden
        Me.DataGridRapport.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Sets the report kind label, then the buttons and the enabled state of every input from the
    ''' billed, visa and expense flags, gStatus, strMode and gRapporteId. bolChange is cleared
    ''' during these changes and restored at the end.
    ''' </summary>
    Private Sub AnzeigeBearbeitenAnpassen()
        Dim bolChangeLast As Boolean = bolChange
        bolChange = False

        ' Only FakturenArt "8" and "9" get a banner; every other kind hides the label.
        If gFakturenArt = "8" Then
            LblRapportArt.Text = "*  A u f g a b e n e i n t r a g  *"
            LblRapportArt.Visible = True
        ElseIf gFakturenArt = "9" Then
            LblRapportArt.Text = "*  B u d g e t e i n t r a g  *"
            LblRapportArt.Visible = True
        Else
            LblRapportArt.Text = ""
            LblRapportArt.Visible = False
        End If

        ' The mode is cleared only when gStatus > 7, but the lock further down uses gStatus >= 7.
        ' Example: visa given and gStatus = 7 keeps strMode, so project info is still loaded, yet
        ' the controls are locked and the caption becomes "&Neu".
        If (Me.bolFakturiert = True Or (Me.bolVisum1abgegeben = True And gStatus > 7) Or (Me.bolSpesenAbgerechnet = True And gStatus > 7)) Then
            ' bei Validierten / fakturierten Rapporten gibt es nur
            ' die Möglichkeit "Neu" oder "Quit"
            Me.strMode = ""
        End If

        ' Edit requires an existing record (gRapporteId > 0), while "Neu" does not. The two
        ' branches differ only in the project preview, which "Neu" also shows.
        If gRapporteId > 0 And Me.strMode = "Edit" Then
            ' Modus "Edit"?
            Me.BtnNeuSave.Text = "&Speichern"
            Me.BtnNeuSave.Enabled = True
            Me.BtnQuit.Enabled = True
            If Me.MnuProInfoAusEin.Checked = True Then
                If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                    Call ProInfoEinlesen(Me.CmbProjekteCode.Text.Trim())
                End If
            Else
                If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                    Call ProInfoKurzEinlesen(Me.CmbProjekteCode.Text.Trim())
                End If
            End If

        ElseIf Me.strMode = "Neu" Then
            ' Modus "Neu"?
            Me.BtnNeuSave.Text = "&Speichern"
            Me.BtnNeuSave.Enabled = True
            Me.BtnQuit.Enabled = True
            If Me.MnuProInfoAusEin.Checked = True Then
                If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                    Call ProInfoEinlesen(Me.CmbProjekteCode.Text.Trim())
                End If
            Else
                If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
                    Call ProInfoKurzEinlesen(Me.CmbProjekteCode.Text.Trim())
                End If
            End If
            If Me.MnuProVorschau.Checked = True Then
                Call LetzteProjektLeistungenAnzeigen(ProjekteIdLesen(Me.CmbProjekteCode.Text.Trim(), False))
            End If
        End If

        ' nicht mehr änderbare Rapporte
        If (Me.bolFakturiert = True Or (Me.bolVisum1abgegeben = True And gStatus >= 7) Or (Me.bolSpesenAbgerechnet = True And gStatus >= 7)) Then
            ' Only one status label is set, in priority order: billed, then visa, then expenses
            ' settled.
            If Me.bolFakturiert = True Then
                Me.LblFakturiert.Visible = True
            ElseIf Me.bolVisum1abgegeben = True And gStatus >= 7 Then
                Me.LblVisum1abgegeben.Visible = True
            ElseIf Me.bolSpesenAbgerechnet = True And gStatus >= 7 Then
                Me.LblSpesenAbgerechnet.Visible = True
            End If
            ' The "&Neu" caption sends the next click of BtnNeuSave into its reset path. With Quit
            ' disabled, only starting a new entry is offered.
            Me.BtnNeuSave.Text = "&Neu"
            Me.BtnNeuSave.Enabled = True
            Me.BtnQuit.Enabled = False
            Me.BtnDelete.Enabled = False
            Me.DtpRapDat.Enabled = False
            Me.CmbProjekteCode.Enabled = False
            Me.CmbProjekteNummer.Enabled = False
            Me.CmbLeistungsCode.Enabled = False
            Me.CmbLeistungsbezeichnung.Enabled = False
            Me.CmbAnsatzNr.Enabled = False
            Me.UneAnsatzBetrag.Enabled = False
            Me.TxtRapZusatz.Enabled = False
            Me.UneAnzahl.Enabled = False
            Me.UneProAnzahl.Enabled = False
            Me.UneRabatt.Enabled = False
            Me.UneStunden.Enabled = False
            Me.UneMinuten.Enabled = False
            Me.TxtZeitVon.Enabled = False
            Me.BtnVonZeit.Enabled = False
            Me.TxtZeitBis.Enabled = False
            Me.BtnBisZeit.Enabled = False
            Me.UneAnzahlFW.Enabled = False
            Me.CmbWaehrung.Enabled = False

            Me.TxtKommentar.Enabled = False
            Me.TxtBemerkung.Enabled = False
            Me.BtnTextKons.Enabled = False
            Me.BtnValidieren.Enabled = False

            Me.BtnTextKonsBem.Enabled = False
            Me.BtnValidierenBem.Enabled = False

            Me.BtnAnhang.Enabled = True
            Me.BtnAnhangNeu.Enabled = True
            Me.BtnProSuchen.Enabled = False
        Else
            Me.LblFakturiert.Visible = False
            Me.LblVisum1abgegeben.Visible = False
            Me.LblSpesenAbgerechnet.Visible = False
            Me.BtnDelete.Enabled = True
            Me.DtpRapDat.Enabled = True
            Me.CmbProjekteCode.Enabled = True
            Me.CmbProjekteNummer.Enabled = True
            Me.CmbLeistungsCode.Enabled = True
            Me.CmbLeistungsbezeichnung.Enabled = True
            Me.CmbAnsatzNr.Enabled = True
            Me.UneAnsatzBetrag.Enabled = True
            Me.TxtRapZusatz.Enabled = True
            Me.UneAnzahl.Enabled = True
            Me.UneProAnzahl.Enabled = True
            Me.UneRabatt.Enabled = True
            Me.UneStunden.Enabled = True
            Me.UneMinuten.Enabled = True
            Me.TxtZeitVon.Enabled = True
            Me.BtnVonZeit.Enabled = True
            Me.TxtZeitBis.Enabled = True
            Me.BtnBisZeit.Enabled = True
            ' Foreign currency inputs start disabled even for editable reports; the block below
            ' enables them only for matching service codes.
            Me.UneAnzahlFW.Enabled = False
            Me.CmbWaehrung.Enabled = False

            Me.TxtKommentar.Enabled = True
            Me.TxtBemerkung.Enabled = True
            Me.BtnTextKons.Enabled = True
            Me.BtnValidieren.Enabled = True

            Me.BtnTextKonsBem.Enabled = True
            Me.BtnValidierenBem.Enabled = True

            Me.BtnProSuchen.Enabled = True
        End If

        ' Across both branches the attachment buttons end up enabled exactly when gRapporteId > 0,
        ' overriding the values set in the lock blocks above.
        If gRapporteId > 0 And Me.bolFakturiert = False Then
            ' Wenn vorhandene Rapporte angezeigt werden - OHNE Fremdwährung
            If Me.UneAnzahlFW.Visible Then
                Dim intLeistungId As Integer
                ' The service id is the first six characters of the code text, and only when the
                ' trimmed text is longer than 6. Example: "450100 Reise" gives 450100, which lies
                ' in 400000–699999 and enables the currency fields; shorter text gives 0 and
                ' disables them.
                If Me.CmbLeistungsCode.Text.Trim.Length > 6 Then
                    intLeistungId = CType(Microsoft.VisualBasic.Left(Me.CmbLeistungsCode.Text, 6), Integer)
                Else
                    intLeistungId = 0
                End If
                If (intLeistungId >= 400000 And intLeistungId < 700000) Then
                    Me.UneAnzahlFW.Enabled = True
                    Me.CmbWaehrung.Enabled = True
                Else
                    Me.UneAnzahlFW.Enabled = False
                    Me.CmbWaehrung.Enabled = False
                End If
            End If
            Me.BtnAnhang.Enabled() = True
            Me.BtnAnhangNeu.Enabled() = True
        Else
            ' Wenn vorhandene Rapporte angezeigt werden - mit Fremdwährung
            If gRapporteId > 0 Then
                Me.BtnAnhang.Enabled() = True
                Me.BtnAnhangNeu.Enabled() = True
            Else
                Me.BtnAnhang.Enabled() = False
                Me.BtnAnhangNeu.Enabled() = False
            End If
        End If

        bolChange = bolChangeLast
    End Sub

    ''' <summary>
    ''' Sums the quantities booked by this employee on the selected date, restricted to the current
    ''' invoice kind and to service codes 100000–399999 or 900000–999999. It shows the total rounded
    ''' to two decimals and passes it to ZeitVonBisLesen.
    ''' </summary>
    Private Sub AnzeigeTagessaldo()
        'Tagessaldo der erfassten Rapporte 
        Dim strSql As String
        Dim dblSummeAnzahl As Double = 0
        Dim dtDatum As Date
        Dim sqlDataReader As Data.SqlClient.SqlDataReader

        Dim intHours As Integer
        Dim intMinutes As Integer

        dtDatum = Me.DtpRapDat.Value
        ' A date outside gdtpLeer to 01.01.2099 shows 0 and returns before the query, so
        ' ZeitVonBisLesen is not called in that case.
        If (dtDatum < gdtpLeer) Or (dtDatum > CType("01.01.2099", Date)) Then
            Me.TxtSaldo.Text = FncSetFormatControl(0) & " Std."
            MsgBox("Rapportdatum nicht zugelassen!", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
            Me.DtpRapDat.Focus()
            Exit Sub
        End If

        strSql = "SELECT Sum(Anzahl)AS SumAnzahl from mRapporte "
        strSql += " inner join mLeistungen on mRapporte.LeistungenId=mLeistungen.LeistungenId"
        strSql += " where mRapporte.MitarbeiterId = @MitarbeiterId "
        strSql += " and mRapporte.RapporteDatum = @RapporteDatum "
        ' Kinds "0" and "1" are summed together. Any other kind filters on its exact value, and
        ' the @FakturenArt parameter is added only in that case to match the SQL text.
        If gFakturenArt = "0" Or gFakturenArt = "1" Then
            strSql += " and (mRapporte.FakturenArt = 0 or mRapporte.FakturenArt = 1)"
        Else
            strSql += " and mRapporte.FakturenArt = @FakturenArt "
        End If
        ' Service codes 400000–899999 never count toward the daily total.
        strSql += " and ((mLeistungen.LeistungenCode between 100000 and 399999) or (mLeistungen.LeistungenCode between 900000 and 999999))"

        Dim sqlConnection1 As New Data.SqlClient.SqlConnection
        Dim sqlCommand1 As New Data.SqlClient.SqlCommand
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        Try

            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = strSql

            sqlCommand1.Parameters.Add("@MitarbeiterId", Data.SqlDbType.Int, 4, "MitarbeiterId").Value = Me.intMitarbeiterId
            sqlCommand1.Parameters.Add("@RapporteDatum", Data.SqlDbType.DateTime, 8, " RapporteDatum").Value = dtDatum
            If Not (gFakturenArt = "0" Or gFakturenArt = "1") Then
                sqlCommand1.Parameters.Add("@FakturenArt", Data.SqlDbType.VarChar, 1, "FakturenArt").Value = gFakturenArt
            End If


            ' SUM yields one row; when no report matches it is NULL, and the total stays 0.
            ' Rounding example: 7.456 × 100 = 745.6, rounded to 746, divided by 100 gives 7.46.
            sqlDataReader = sqlCommand1.ExecuteReader
            While sqlDataReader.Read()
                If Not sqlDataReader.IsDBNull(0) Then
                    dblSummeAnzahl = sqlDataReader.GetDouble(0)
                    dblSummeAnzahl = Math.Round(dblSummeAnzahl * 100) / 100
                End If
            End While
            sqlDataReader.Close()
        Catch err As SqlClient.SqlException
            ' On a SQL error only a message is shown; the total remains 0 and is still displayed
            ' and passed on below.
            MsgBox("Fehler bei der Berechnung des Tagestotales: " & err.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
        End Try
        sqlConnection1.Close()
        sqlConnection1.Dispose()

        ' With hours-and-minutes display the fraction becomes minutes. Example: 7.46 gives 7h and
        ' 0.46 × 60 = 27.6, rounded to 28'; 7.75 gives 7h 45'.
        If gZeitStdMin Then
            intHours = CType(Math.Floor(dblSummeAnzahl), Integer)
            intMinutes = CType(Math.Round(((dblSummeAnzahl - intHours) * 60), 0), Integer)
            Me.TxtSaldo.Text = FncSetFormatControl(dblSummeAnzahl) & " Std. (" & intHours & "h " & intMinutes & "')"
        Else
            Me.TxtSaldo.Text = FncSetFormatControl(dblSummeAnzahl) & " Std."
        End If

        Call ZeitVonBisLesen(dblSummeAnzahl)
    End Sub

    Private Sub PanelUebersicht_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelUebersicht.SizeChanged
    End Sub

    ''' <summary>
    ''' Converts the foreign-currency quantity into the base currency by dividing by the currency
    ''' factor, rounded to two decimals. Example: 150 with factor 1.5 gives 100. A factor of 0 or
    ''' less leaves UneAnzahl unchanged, and empty currency text just selects the first entry.
    ''' </summary>
    Private Sub CmbWaehrung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbWaehrung.Leave
        If Me.CmbWaehrung.Text.Trim.Length > 0 Then
            If Me.CmbWaehrung.SelectedIndex < 0 Then
                Me.CmbWaehrung.SelectedIndex = 0
            End If
            Dim dblFaktor As Double
            dblFaktor = CType(WaehrungFaktorLesen(Me.CmbWaehrung.Text), Double)
            If dblFaktor > 0 Then
                Try
                    Dim dblAnzahl As Double = CType(Me.UneAnzahlFW.Text, Double) / dblFaktor
                    dblAnzahl = Math.Round(dblAnzahl * 100, 0) / 100
                    Me.UneAnzahl.Value = dblAnzahl
                Catch err As DataException
                    MsgBox("Fehler beim Berechnen von Anzahl in Leitwährung: " & err.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
                End Try
            End If
        Else
            Me.CmbWaehrung.SelectedIndex() = 0
        End If
        ' The tab index of the control just left is recorded, read late-bound from sender.
        Me.intLastField = CType(sender.tabindex, Int16)
    End Sub

    ''' <summary>
    ''' On leaving the service description, a valid entry fills the code, rates, unit and amount,
    ''' enables currency inputs for codes 400000–699999, and sets gLstCode. Empty comment or zero
    ''' quantity then get defaults for that service. An invalid entry keeps focus here with its text
    ''' selected.
    ''' </summary>
    Private Sub CmbLeistungsbezeichnung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLeistungsbezeichnung.Leave
        Dim intLeistungId As Integer
        If Me.CmbLeistungsbezeichnung.Text.Trim.Length > 0 And Me.CmbLeistungsbezeichnung.Items.Count > 0 Then
            If LeistungenCodeOK("", Me.CmbLeistungsbezeichnung.Text) Then

                Me.CmbLeistungsCode.Text = LeistungenCodeBezLesen(Me.CmbLeistungsbezeichnung.Text.Trim)
                Call LeistungenAnsaetzeLesen(Microsoft.VisualBasic.Left(Me.CmbLeistungsCode.Text, 6))
                Me.LblEinheit.Text = LeistungenEinheitLesen(CInt(Microsoft.VisualBasic.Left(Me.CmbLeistungsCode.Text, 6)))
                Call BerechnenL()
                If Me.UneAnzahlFW.Visible Then
                    intLeistungId = CType(Microsoft.VisualBasic.Left(Me.CmbLeistungsCode.Text, 6), Integer)
                    If (intLeistungId >= 400000 And intLeistungId < 700000) Then
                        Me.UneAnzahlFW.Enabled() = True
                        Me.CmbWaehrung.Enabled() = True
                    Else
                        Me.UneAnzahlFW.Enabled() = False
                        Me.CmbWaehrung.Enabled() = False
                    End If
                End If
                If Me.CmbLeistungsCode.Text.Trim.Length > 5 Then
                    ' gLstCode takes the first six characters when the code text has at least six;
                    ' otherwise it is "0", and the defaults below are read for "0".
                    gLstCode = Microsoft.VisualBasic.Mid(Me.CmbLeistungsCode.Text, 1, 6)
                Else
                    gLstCode = "0"
                End If
                ' Kommentar (Arbeitsausführung) aus Leistungen lesen, falls noch nicht vorhanden!
                If Me.TxtKommentar.Text.Trim.Length = 0 Then
                    Me.TxtKommentar.Text() = FunkLstKommentar(gLstCode)
                End If
                ' Für die jeweilige Leistung zu leistende Menge aus Leistungen lesen,
                ' falls noch keine Anzahl vorhanden ist
                If Me.UneAnzahl.Value = 0 Then
                    Me.UneAnzahl.Value() = FunkAnzahl(gLstCode)
                End If
            Else
                MsgBox("Bitte eine gültige Leistung wählen!", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
                Me.CmbLeistungsbezeichnung.SelectAll()
                Me.CmbLeistungsbezeichnung.Focus()
            End If
        Else
            ' Text typed while the description list is empty asks for a project first and clears
            ' both service combos; empty text does nothing.
            If Me.CmbLeistungsbezeichnung.Text.Trim.Length > 0 Then
                MsgBox("Bitte zuerst " & gProjektBezeichnungEZ & " wählen!", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "SIEMI")
                Me.CmbLeistungsbezeichnung.Text = ""
                Me.CmbLeistungsCode.Text = ""
                Me.CmbLeistungsCode.SelectedIndex = -1
                Me.CmbLeistungsbezeichnung.SelectedIndex = -1
            End If
        End If
        ' The description combo's tab index is set back to 7 each time it is left.
        Me.CmbLeistungsbezeichnung.TabIndex = CType(7, Int16)
        Me.intLastField = CType(sender.tabindex, Int16)
    End Sub

End Class 'FrmRapporteUebersicht
