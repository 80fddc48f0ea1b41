' Prepares the report edit form and saves its display preferences. The Load handler reads eight
' preferences from the current user's registry and applies them to menu check marks and tab order.
' It then fills the rate number, project and currency lists, reads the selected report through
' DatenLesen and enables inputs according to its invoice state and service code. DatenLesen keeps
' the loaded project, service, rate number and rate amount in "Last" fields, and the Load handler
' copies them into the combo boxes only after the lists are filled. The Closing handler writes the
' same eight preferences back under gPfadReg, and DatenAnzeigeLoeschen resets the inputs to a
' blank entry.
Imports combit.ListLabel31
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' bolChange is False while controls are set from code and becomes True only at the very end.
    ''' </summary>
    Private Sub FrmRapporteBearbeiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Zero attaches the German dictionary through UltraSpellChecker_deutsch and, further down,
        ' shows BtnValidieren. Any other value gives the comment and remark boxes settings built
        ' with False and hides that button.
        If gWoerterbuchAus = 0 Then
            UltraSpellChecker_deutsch(UltraSpellChecker)
        Else
            UltraSpellChecker.SetSpellCheckerSettings(TxtKommentar, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(False))
            UltraSpellChecker.SetSpellCheckerSettings(TxtBemerkung, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(False))
        End If


        ' These are local copies, so switching to the VV name and path below does not change the
        ' globals.
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        ' This handler covers only the reading of the preferences below. A runtime error there
        ' jumps to FehlerLabel, resets the preferences to False and continues from that point.
        On Error GoTo FehlerLabel

        ' If FuncRegistry reports False for the SIEMI2023 entry, the preferences are looked up
        ' under the VV software name and registry path instead.
        If Not FuncRegistry("CurrentUser", "RapportUebersicht", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        ' When this check fails, the Else branch sets all eight preferences to False. The Closing
        ' handler always writes to gPfadReg, so preferences read from the VV path are saved under
        ' the current path on close.
        If FuncRegistry("CurrentUser", "RapportUebersicht", "Left", strSoftware) Then
            Dim rkRegistry As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "RapportUebersicht", True)
            ' Each value comes back as the Closing handler stored it. If the key cannot be opened,
            ' or a value does not convert, the error handler jumps to FehlerLabel and every
            ' preference becomes False.
            gZeitAusEin = rkRegistry.GetValue("ZeitAusEin")
            gZeitStdMin = rkRegistry.GetValue("ZeitStdMin")
            gFWAusEin = rkRegistry.GetValue("FWAusEin")
            gProInfoAusEin = rkRegistry.GetValue("ProjektInfoAusEin")
            gTabProNr = rkRegistry.GetValue("TabulatorProNr")
            gTabAnsNr = rkRegistry.GetValue("TabulatorAnsNr")
            gTabAnsBet = rkRegistry.GetValue("TabulatorAnsBet")
            gTabLstBez = rkRegistry.GetValue("TabulatorLstBez")
            rkRegistry.Close()
        Else
' This label is reached in two ways: through the Else branch, and through a jump from any error
' raised in the block above.
FehlerLabel:
            gZeitAusEin = False
            gZeitStdMin = False
            gFWAusEin = False
            gProInfoAusEin = False
            gTabProNr = False
            gTabAnsNr = False
            gTabAnsBet = False
            gTabLstBez = False
        End If
        ' From this point on, runtime errors are no longer redirected to FehlerLabel.
        On Error GoTo 0

        bolChange = False
        bolStop = False
        LblRapportArt.Text = ""
        LblRapportArt.Visible = False
        LblProjekt.Text = gProjektBezeichnungEZ
        LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."
        ToolTip1.SetToolTip(BtnProSuchen, gProjektBezeichnungEZ & " suchen")

        ' The status strip is split 1/6, 4/6 and 1/6 of the form width, minus margins. For
        ' example, a width of 900 gives widths of 145, 580 and 145.
        ToolStripStatusLabel1.Width = Me.Width() / 6 - 5
        ToolStripStatusLabel2.Width = (Me.Width() / 6) * 4 - 20
        ToolStripStatusLabel3.Width = Me.Width() / 6 - 5

        ' The array order is alpha, red, green, blue, matching the arguments of Color.FromArgb.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        If gWoerterbuchAus = 0 Then
            BtnValidieren.Visible = True
        Else
            BtnValidieren.Visible = False
        End If

        ' The four menu check marks mirror the preferences just read, so the Closing handler saves
        ' whatever state the menus end with.
        If gZeitAusEin = True Then
            MnuZeitAusEin.Checked = True
        Else
            MnuZeitAusEin.Checked = False
        End If

        If gZeitStdMin = True Then
            MnuZeitStdMin.Checked = True
        Else
            MnuZeitStdMin.Checked = False
        End If


        If gFWAusEin = True Then
            MnuFWAusEin.Checked = True
        Else
            MnuFWAusEin.Checked = False
        End If

        If gProInfoAusEin = True Then
            MnuProInfoAusEin.Checked = True
        Else
            MnuProInfoAusEin.Checked = False
        End If

        ' An active tab preference gives the control a low index (2, 3, 5 or 6) inside the normal
        ' tab sequence. Otherwise 100 is added, for example 5 becomes 105, which moves the control
        ' behind all other fields.
        If gTabProNr Then
            CmbProjekteNummer.TabIndex = 2
            MnuTabProNr.Checked = True
        Else
            CmbProjekteNummer.TabIndex = 102
            MnuTabProNr.Checked = False
        End If
        If gTabLstBez Then
            CmbLeistungsbezeichnung.TabIndex = 3
            MnuTabLstBez.Checked = True
        Else
            CmbLeistungsbezeichnung.TabIndex = 103
            MnuTabLstBez.Checked = False
        End If
        If gTabAnsNr Then
            CmbAnsatzNr.TabIndex = 5
            MnuTabAnsNr.Checked = True
        Else
            CmbAnsatzNr.TabIndex = 105
            MnuTabAnsNr.Checked = False
        End If
        If gTabAnsBet Then
            UneAnsatzBetrag.TabIndex = 6
            MnuTabAnsBet.Checked = True
        Else
            UneAnsatzBetrag.TabIndex = 106
            MnuTabAnsBet.Checked = False
        End If

        ' The lists must be filled before the loaded values are placed in them. The project lists
        ' are filled here, and the service list after the project text has been set.
        bolChange = False
        PopulateAnsatzNr()
        PopulateProjekte()
        PopulateWaehrung()

        ' The employee is read even when gRapporteIdF is zero, and StdAnsMitLesen uses that
        ' employee name.
        Dim strMitarbeiter As String = RapportMitarbeiterLesen(gRapporteIdF)
        StdAnsMitLesen(strMitarbeiter)
        intMitarbeiterId = MitarbeiterIdLesen(strMitarbeiter)
        ' Only a positive id loads an existing report. Otherwise bolStop is set and the inputs
        ' keep their designer defaults.
        If gRapporteIdF > 0 Then
            DatenLesen()
            ' strProjektLast comes from DatenLesen. It is applied only when PopulateProjekte
            ' produced entries, and SetProjekteNummerItem then aligns the number combo with it.
            If CmbProjekteCode.Items.Count > 0 Then
                CmbProjekteCode.Text = strProjektLast
                SetProjekteNummerItem()
            End If
            ' PopulateLeistungen runs after the project code is set. The loaded service, rate
            ' number and amount are applied only if it produced entries.
            PopulateLeistungen()
            If CmbLeistungsCode.Items.Count > 0 Then
                CmbLeistungsCode.Text = strLeistungLast
                CmbAnsatzNr.Text = intStdAnsatzNrLast
                UneAnsatzBetrag.Value = dblStdAnsatzLast
            End If

            ' DatenLesen sets bolFakturiert. An invoiced report sets bolStop, and its controls are
            ' not enabled below.
            If Not bolFakturiert Then
                ToolStripStatusLabel1.Text = "Ändern"
                ToolStripStatusLabel2.Text = ""
                ToolStripStatusLabel3.Text = ""
                ' The Checked menu state chooses between full and short project information for
                ' the current project code.
                If MnuProInfoAusEin.Checked Then
                    If CmbProjekteCode.Text.Trim.Length > 0 Then
                        ProInfoEinlesen(CmbProjekteCode.Text.Trim)
                    End If
                Else
                    If CmbProjekteCode.Text.Trim.Length > 0 Then
                        ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
                    End If
                End If
            Else
                bolStop = True
            End If
        Else
            bolStop = True
        End If

        ' For a report that is not invoiced, the inputs are enabled and Save starts disabled. The
        ' foreign-amount and currency fields stay disabled here and are re-enabled below only for
        ' matching service codes.
        If Not bolFakturiert Then
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""
            ToolStripStatusLabel3.Text = ""
            BtnSpeichern.Enabled = False
            DtpRapDat.Enabled = True
            CmbProjekteCode.Enabled = True
            CmbProjekteNummer.Enabled = True
            CmbLeistungsCode.Enabled = True
            CmbLeistungsbezeichnung.Enabled = True
            CmbAnsatzNr.Enabled = True
            UneAnsatzBetrag.Enabled = True
            TxtRapJahr.Enabled = True
            UneAnzahl.Enabled = True
            UneStunden.Enabled = True
            UneMinuten.Enabled = True
            TxtZeitVon.Enabled = True
            BtnVonZeit.Enabled = True
            TxtZeitBis.Enabled = True
            BtnBisZeit.Enabled = True
            UneAnzahlFW.Enabled = False
            CmbWaehrung.Enabled = False
            TxtKommentar.Enabled = True
            TxtBemerkung.Enabled = True
            BtnTextKons.Enabled = True
            BtnValidieren.Enabled = True
        End If

        intMitarbeiterId = MitarbeiterIdLesen(strMitarbeiter)

        ' Calls the date handler directly, so its logic runs for the date set by DatenLesen.
        DtpRapDat_ValueChanged(sender, e)

        If Not bolFakturiert Then
            DtpRapDat.Focus()
        End If

        ' Worked cases for the service-code ranges: 450000 enables the foreign amount and currency
        ' and disables the time inputs; 950000 disables the foreign fields and enables the time
        ' inputs; 750000 disables both groups. These rules apply only to an existing report whose
        ' foreign-amount field is visible.
        If gRapporteIdF > 0 Then
            If UneAnzahlFW.Visible = True Then
                If CmbLeistungsCode.Text.Trim.Length > 0 Then
                    ' The service text is built in DatenLesen as code & " - " & name, so its first
                    ' six characters are the code, e.g. "400100 - ..." gives 400100. A non-numeric
                    ' prefix raises a cast error.
                    Dim intCode As Integer = Strings.Left(CmbLeistungsCode.Text, 6)
                    If Not bolFakturiert Then
                        If intCode >= 400000 And intCode < 700000 Then
                            UneAnzahlFW.Enabled = True
                            CmbWaehrung.Enabled = True
                        Else
                            UneAnzahlFW.Enabled = False
                            CmbWaehrung.Enabled = False
                        End If
                        If intCode < 400000 Or intCode >= 900000 Then
                            TxtZeitVon.Enabled = True
                            BtnVonZeit.Enabled = True
                            TxtZeitBis.Enabled = True
                            BtnBisZeit.Enabled = True
                            UneStunden.Enabled = True
                            UneMinuten.Enabled = True
                        Else
                            TxtZeitVon.Enabled = False
                            BtnVonZeit.Enabled = False
                            TxtZeitBis.Enabled = False
                            BtnBisZeit.Enabled = False
                            UneStunden.Enabled = False
                            UneMinuten.Enabled = False
                        End If
                    End If
                End If
            End If
        End If

        ' This setting overrides the project number tab index set earlier from gTabProNr. It also
        ' decides which of the two project labels gets the highlight color.
        If gProjektNrAktiv Then
            CmbProjekteNummer.TabIndex = 2
            LblProjektNr.Visible = True
            CmbProjekteNummer.Visible = True
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbProjekteNummer.TabIndex = 102
            LblProjektNr.Visible = False
            CmbProjekteNummer.Visible = False
            LblProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        ' dtRapDatLast is reset to today, replacing the date DatenLesen stored, so
        ' DatenAnzeigeLoeschen later starts from today.
        BtnSpeichern.Enabled = False
        bolChange = True
        dtRapDatLast = Date.Today
        AnzeigeAnpassen()
        bolChange = True
    End Sub

    ''' <summary>
    ''' Writes the same eight preferences that the Load handler reads. OpenSubKey does not create
    ''' the key, so it has to exist under gPfadReg already.
    ''' </summary>
    Private Sub FrmRapporteBearbeiten_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim rkRegistry As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapportUebersicht", True)
        rkRegistry.SetValue("ZeitAusEin", gZeitAusEin)
        rkRegistry.SetValue("ZeitStdMin", gZeitStdMin)
        rkRegistry.SetValue("FWAusEin", gFWAusEin)
        rkRegistry.SetValue("ProjektInfoAusEin", gProInfoAusEin)
        rkRegistry.SetValue("TabulatorProNr", gTabProNr)
        rkRegistry.SetValue("TabulatorAnsNr", gTabAnsNr)
        rkRegistry.SetValue("TabulatorAnsBet", gTabAnsBet)
        rkRegistry.SetValue("TabulatorLstBez", gTabLstBez)
        rkRegistry.Close()
    End Sub

    ''' <summary>
    ''' Resets the inputs for a new entry. The date goes back to dtRapDatLast and the start time to
    ''' the current time of day. The service lists are emptied, so they must be filled again before
    ''' a service can be chosen.
    ''' </summary>
    Public Sub DatenAnzeigeLoeschen()
        bolChange = False
        DtpRapDat.Value = dtRapDatLast
        CmbProjekteCode.SelectedIndex = -1

        CmbAnsatzNr.Text = "1"
        UneAnsatzBetrag.Value = 0
        CmbLeistungsCode.Text = ""
        CmbLeistungsbezeichnung.Text = ""
        TxtRapJahr.Text = ""
        UneAnzahl.Text = 0
        UneMinuten.Value = 0
        UneStunden.Value = 0
        UneAnzahlFW.Value = 0
        CmbWaehrung.Text = ""
        TxtZeitVon.Text = TimeOfDay
        TxtZeitBis.Text = ""
        TxtKommentar.Text = ""
        TxtBemerkung.Text = ""
        LblProInfo.Text = ""
        LblBemerkungen.Text = ""
        LblBemerkungen.Visible = False
        CmbLeistungsCode.Items.Clear()
        CmbLeistungsbezeichnung.Items.Clear()
        bolChange = True
    End Sub

    ''' <summary>
    ''' Reads the report gRapporteIdF into the controls and the "Last" fields. It also sets
    ''' gFakturenArt and bolFakturiert, which the Load handler uses to enable or lock the form.
    ''' </summary>
    Public Sub DatenLesen()

        Cursor.Current = Cursors.AppStarting

        Dim strFakturenArt As String = ""

        'Befehl
        Dim strSQL As String = ""

        ' The column ordinals below depend on this order. Column 18 repeats AnsatzNummer from
        ' column 1. Because all joins are inner, a report without a matching project, employee or
        ' service returns no row: the controls stay unchanged and bolFakturiert becomes False.
        strSQL = "SELECT mRapporte.RapporteDatum, mRapporte.AnsatzNummer, mRapporte.Jahr, mRapporte.Anzahl, mRapporte.ZeitIn, mRapporte.ZeitOut, " _
                & "mRapporte.FakturenArt, mProjekte.ProjekteCode, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, " _
                & "mRapporte.Kommentar, mRapporte.AnsatzBetrag, " _
                & "mRapporte.WaehrungId, mRapporte.AnzahlFW, mRapporte.ProAnzahl, mRapporte.Rabatt, mRapporte.Bemerkung, " _
                & " mRapporte.AnsatzNummer  " _
                & "FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " _
                & "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " _
                & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
                & "WHERE mRapporte.RapporteId = @RapporteId "

        Dim strLeistungs As String
        Dim intFWId As Integer

        'Verbindung öffnen
        Dim conMitarbeiter As New SqlConnection()
        conMitarbeiter.ConnectionString = myConnectionString
        conMitarbeiter.Open()

        'Daten Lesen

        'Befehle
        Dim cmdRappDaten As New SqlCommand
        'Reader
        Dim dtrRappDaten As SqlDataReader

        'Command Objekt
        cmdRappDaten.Connection = conMitarbeiter
        cmdRappDaten.CommandText = strSQL

        'Parameter
        cmdRappDaten.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = gRapporteIdF

        ' ExecuteReader sits outside the Try, so an SqlException it raises is not handled by the
        ' Catch below.
        dtrRappDaten = cmdRappDaten.ExecuteReader()

        'Zelle füllen

        Try
            While dtrRappDaten.Read()
                If dtrRappDaten.IsDBNull(0) Then
                    DtpRapDat.Value = Date.Today
                Else
                    DtpRapDat.Value = dtrRappDaten.GetDateTime(0)
                End If
                dtRapDatLast = DtpRapDat.Value

                If dtrRappDaten.IsDBNull(1) Then
                    CmbAnsatzNr.Text = "1"
                Else
                    CmbAnsatzNr.Text = dtrRappDaten.GetInt32(1)
                End If

                ' The rate number is taken from the combo text, so a null column gives 1 here.
                intStdAnsatzNrLast = CmbAnsatzNr.Text

                If dtrRappDaten.IsDBNull(2) Then
                    TxtRapJahr.Text = ""
                Else
                    TxtRapJahr.Text = dtrRappDaten.GetString(2)
                End If

                If dtrRappDaten.IsDBNull(3) Then
                    UneAnzahl.Text = FncSetFormatControl("0.00")
                    UneStunden.Text = "0"
                    UneMinuten.Text = "0"
                Else
                    UneAnzahl.Text = FncSetFormatControl(dtrRappDaten.GetDouble(3))
                    strAnzahlLast = UneAnzahl.Text
                    ' Hours and minutes are split only when the Std/Min menu is checked and the
                    ' service code is null or outside 400000 to 899999. For example, 2.75 gives 2
                    ' hours and Round(0.75 × 60) = 45 minutes. strAnzahlLast is set only when
                    ' Anzahl is not null.
                    If (dtrRappDaten.IsDBNull(8) OrElse dtrRappDaten.GetInt32(8) < 400000 OrElse dtrRappDaten.GetInt32(8) >= 900000) AndAlso MnuZeitStdMin.Checked Then
                        UneStunden.Text = Math.Floor(dtrRappDaten.GetDouble(3))
                        UneMinuten.Text = Math.Round((dtrRappDaten.GetDouble(3) - CInt(UneStunden.Text)) * 60, 0)
                    End If
                End If

                If dtrRappDaten.IsDBNull(4) Then
                    TxtZeitVon.Text = ""
                Else
                    TxtZeitVon.Text = dtrRappDaten.GetString(4)
                End If

                If dtrRappDaten.IsDBNull(5) Then
                    TxtZeitBis.Text = ""
                Else
                    TxtZeitBis.Text = dtrRappDaten.GetString(5)
                End If

                If dtrRappDaten.IsDBNull(6) Then
                    strFakturenArt = ""
                Else
                    strFakturenArt = dtrRappDaten.GetString(6)
                End If
                ' gFakturenArt keeps only the first character of the invoice type.
                gFakturenArt = CChar(strFakturenArt)

                If dtrRappDaten.IsDBNull(7) Then
                    strProjektLast = ""
                Else
                    strProjektLast = dtrRappDaten.GetString(7)
                End If

                ' The service text becomes code, " - ", then name, for example "400100 - "
                ' followed by the name. A null code gives "000000" with the name appended
                ' directly.
                If dtrRappDaten.IsDBNull(8) Then
                    strLeistungs = "000000"
                Else
                    strLeistungs = dtrRappDaten.GetInt32(8) & " - "
                End If
                If Not dtrRappDaten.IsDBNull(9) Then
                    strLeistungs &= dtrRappDaten.GetString(9)
                End If
                strLeistungLast = strLeistungs

                If dtrRappDaten.IsDBNull(10) Then
                    LblEinheit.Text = ""
                Else
                    LblEinheit.Text = dtrRappDaten.GetString(10)
                End If

                If dtrRappDaten.IsDBNull(11) Then
                    TxtKommentar.Text = ""
                Else
                    TxtKommentar.Text = dtrRappDaten.GetString(11).Trim
                    If TxtKommentar.Text.Trim.Length > 0 Then
                        strKommentarLast = TxtKommentar.Text.Trim
                    End If
                End If

                If dtrRappDaten.IsDBNull(12) = True Then
                    UneAnsatzBetrag.Value = 0
                Else
                    UneAnsatzBetrag.Value = dtrRappDaten.GetDouble(12)
                End If
                dblStdAnsatzLast = UneAnsatzBetrag.Value

                If dtrRappDaten.IsDBNull(13) = True Then
                    intFWId = 0
                Else
                    intFWId = dtrRappDaten.GetInt32(13)
                End If

                If dtrRappDaten.IsDBNull(14) = True Then
                    UneAnzahlFW.Value = 0
                Else
                    UneAnzahlFW.Value = dtrRappDaten.GetDouble(14)
                End If

                If dtrRappDaten.IsDBNull(15) Then
                    UneProAnzahl.Value = 1
                Else
                    UneProAnzahl.Value = dtrRappDaten.GetDouble(15)
                End If

                If dtrRappDaten.IsDBNull(16) Then
                    UneRabatt.Value = 0
                Else
                    UneRabatt.Value = dtrRappDaten.GetDouble(16)
                End If

                If dtrRappDaten.IsDBNull(17) Then
                    TxtBemerkung.Text = ""
                Else
                    TxtBemerkung.Text = dtrRappDaten.GetString(17).Trim
                    If TxtBemerkung.Text.Trim.Length > 0 Then
                        strBemerkungLast = TxtBemerkung.Text.Trim
                    End If
                End If


                If dtrRappDaten.IsDBNull(18) Then
                    intStdAnsProNr = 0
                Else
                    intStdAnsProNr = dtrRappDaten.GetValue(18)
                End If

                ' The currency name is looked up only for ids above 1, so ids 0 and 1 leave the
                ' currency blank.
                If intFWId > 1 Then
                    CmbWaehrung.Text = WaehrungLesen(intFWId)
                Else
                    CmbWaehrung.Text = ""
                End If

            End While
            dtrRappDaten.Close()

            ' The report counts as invoiced only when the invoice type read is exactly "1".
            If strFakturenArt = "1" Then
                bolFakturiert = True
            Else
                bolFakturiert = False
            End If
        Catch objException As System.Data.SqlClient.SqlException
            MsgBox("Daten Lesen: " & objException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        cmdRappDaten.Dispose()
        conMitarbeiter.Close()


    End Sub

    ''' <summary>
    ''' Fills two parallel project lists. Each entry is added with ProjekteId as its first argument
    ''' and the code or number as its display text. A project with a null code gets no code entry
    ''' but still gets a blank number entry, so the two lists can differ in length.
    ''' </summary>
    Private Sub PopulateProjekte()
        CmbProjekteCode.Items.Clear()
        CmbProjekteNummer.Items.Clear()

        'Variables
        Dim strolecConnectString As String ' Database connection string
        Dim strSQL As String
        Dim sqlConn As New SqlConnection()
        Dim sqlCmdLeistungen As New SqlCommand

        ' Only projects of the current company gFirma are listed, sorted by code.
        strSQL = "SELECT ProjekteCode,ProjekteNummer,ProjekteId from mProjekte where FirmaId = @FirmaId "
        strSQL = strSQL & " order by ProjekteCode asc"

        'System DB   
        strolecConnectString = myConnectionString
        sqlConn.ConnectionString = strolecConnectString

        'Open connection
        sqlConn.Open()
        Try

            sqlCmdLeistungen.Connection = sqlConn
            sqlCmdLeistungen.CommandText = strSQL
            'Parameters
            sqlCmdLeistungen.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim dtPresentationReader As SqlDataReader = sqlCmdLeistungen.ExecuteReader()
            CmbProjekteCode.Items.Clear()
            CmbProjekteNummer.Items.Clear()
            While dtPresentationReader.Read()
                If Not dtPresentationReader.IsDBNull(0) Then
                    CmbProjekteCode.Items.Add(dtPresentationReader.GetValue(2), dtPresentationReader.GetString(0))
                End If
                If dtPresentationReader.IsDBNull(1) Then
                    CmbProjekteNummer.Items.Add(dtPresentationReader.GetValue(2), "")
                Else
                    CmbProjekteNummer.Items.Add(dtPresentationReader.GetValue(2), dtPresentationReader.GetString(1))
                End If
            End While
            dtPresentationReader.Close()
        Catch objException As System.Data.SqlClient.SqlException
            MsgBox(objException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlCmdLeistungen.Dispose()
        sqlConn.Close()
    End Sub


    ''' <summary>
    ''' Fills the currency list with a blank first entry, followed by the codes of the company's
    ''' currencies whose WaehrungFlag is 0. Null codes are skipped, and entries are plain text
    ''' without an id, unlike the project lists.
    ''' </summary>
    Private Sub PopulateWaehrung()
        CmbWaehrung.Items.Clear()
        CmbWaehrung.Items.Add("")
        'Variables
        Dim strolecConnectString As String ' Database connection string
        Dim strSQL As String
        Dim sqlConn As New SqlConnection()
        Dim sqlCmdLeistungen As New SqlCommand

        strSQL = "SELECT WaehrungId,Code,WaehrungFlag,Faktor from mWaehrung where FirmaId = @FirmaId "
        strSQL = strSQL & " AND WaehrungFlag = 0"
        'System DB   
        strolecConnectString = myConnectionString
        sqlConn.ConnectionString = strolecConnectString

        'Open connection
        sqlConn.Open()
        Try

            sqlCmdLeistungen.Connection = sqlConn
            sqlCmdLeistungen.CommandText = strSQL
            'Parameters
            sqlCmdLeistungen.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim dtPresentationReader As SqlDataReader = sqlCmdLeistungen.ExecuteReader()

            While dtPresentationReader.Read()
                If Not dtPresentationReader.IsDBNull(1) Then
                    CmbWaehrung.Items.Add(dtPresentationReader.GetString(1))
                End If
            End While
            dtPresentationReader.Close()
        Catch objException As System.Data.SqlClient.SqlException
            MsgBox(objException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlCmdLeistungen.Dispose()
        sqlConn.Close()
    End Sub

End Class
